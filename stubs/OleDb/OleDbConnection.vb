' Stand-in for System.Data.OleDb.OleDbConnection (SQL Server through SQLNCLI11): reads the
' connection string as SQL Server does and opens a MariaDB session in sql_mode MSSQL.
Imports System.Text.RegularExpressions
Imports MySqlConnector

Namespace System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Friend ReadOnly Connection As MySqlConnection
        Friend ReadOnly Database As String

        ''' <summary>
        ''' Data Source is host[,port][\instance] (port 1433 when none); the stand-in is one server,
        ''' so the instance name selects nothing.
        ''' </summary>
        Public Sub New(ByVal connectionString As String)
            Dim builder As New MySqlConnectionStringBuilder() With {.Port = 1433, .AllowUserVariables = True}
            For Each pair As String In connectionString.Split(";"c)
                Dim equals As Integer = pair.IndexOf("="c)
                If equals < 0 Then Continue For
                Dim value As String = pair.Substring(equals + 1)
                Select Case pair.Substring(0, equals).Trim().ToLowerInvariant()
                    Case "data source"
                        Dim host As String = Regex.Replace(value, "\\[^,]*", "")
                        Dim comma As Integer = host.IndexOf(","c)
                        If comma >= 0 Then
                            builder.Port = CUInt(host.Substring(comma + 1).Trim())
                            host = host.Substring(0, comma)
                        End If
                        builder.Server = host.Trim()
                    Case "initial catalog"
                        builder.Database = value
                    Case "user id"
                        builder.UserID = value
                    Case "password"
                        builder.Password = value
                End Select
            Next
            Database = builder.Database
            Connection = New MySqlConnection(builder.ConnectionString)
        End Sub

        Public Sub Open()
            Connection.Open()
            ' NO_AUTO_CREATE_USER makes a grant to a login that does not exist fail, as SQL Server's
            ' CREATE USER ... FOR LOGIN does.
            Using command As New MySqlCommand("SET SESSION sql_mode = 'MSSQL,NO_AUTO_CREATE_USER'", Connection)
                command.ExecuteNonQuery()
            End Using
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Connection.Dispose()
        End Sub

    End Class

End Namespace
