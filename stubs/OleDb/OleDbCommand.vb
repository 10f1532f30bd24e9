' Stand-in for System.Data.OleDb.OleDbCommand (SQL Server through SQLNCLI11): turns the T-SQL
' that MariaDB has no form for into the MariaDB statement that does that work and needs the same
' right, and runs it.
Imports System.Text.RegularExpressions
Imports MySqlConnector

Namespace System.Data.OleDb

    Public Class OleDbCommand
        Implements IDisposable

        Private ReadOnly Command As MySqlCommand

        ' Each pattern and what it becomes; USE and ALTER ROLE are handled in Translate, since they
        ' depend on the database in use at that point of the script.
        Private Shared ReadOnly Rewrites As String(,) = {
            {"(\]\s*)\[(bigint|int|smallint|tinyint|bit|nvarchar|varchar|nchar|char|datetime|text)\]", "$1$2"},
            {"ALTER\s+DATABASE\s+(\[[^\]]+\])\s+SET\s+RECOVERY\s+(\w+)", "ALTER DATABASE $1 COMMENT 'RECOVERY $2'"},
            {"\s+(TEXTIMAGE_)?ON\s+\[PRIMARY\]", ""},
            {"CREATE\s+LOGIN\s+(\[[^\]]+\])\s+WITH\s+PASSWORD\s*=\s*('(?:[^']|'')*')", "CREATE USER $1 IDENTIFIED BY $2"},
            {"CREATE\s+USER\s+\[[^\]]+\]\s+FOR\s+LOGIN\s+(\[[^\]]+\])", "GRANT USAGE ON *.* TO $1"}}

        Private Shared ReadOnly DatabaseStatements As New Regex(
            "\bUSE\s+(\[[^\]]+\])(\s*;)?|\bALTER\s+ROLE\s+\[db_owner\]\s+ADD\s+MEMBER\s+(\[[^\]]+\])", RegexOptions.IgnoreCase)

        Public Sub New(ByVal commandText As String, ByVal connection As OleDbConnection)
            Command = New MySqlCommand(Translate(commandText, connection.Database), connection.Connection)
        End Sub

        Friend Shared Function Translate(ByVal script As String, ByVal database As String) As String
            For index As Integer = 0 To Rewrites.GetUpperBound(0)
                script = Regex.Replace(script, Rewrites(index, 0), Rewrites(index, 1), RegexOptions.IgnoreCase)
            Next
            Dim current As String = "[" & database & "]"
            Return DatabaseStatements.Replace(script,
                Function(found As Match) As String
                    If found.Groups(3).Success Then Return "GRANT ALL PRIVILEGES ON " & current & ".* TO " & found.Groups(3).Value
                    current = found.Groups(1).Value
                    Return "USE " & current & ";"
                End Function)
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return Command.ExecuteNonQuery()
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(Command.ExecuteReader())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Command.Dispose()
        End Sub

    End Class

End Namespace
