' Stand-in for System.Data.OleDb.OleDbDataReader: the rows a MariaDB query returned.
Imports MySqlConnector

Namespace System.Data.OleDb

    ''' <summary>
    ''' Unlike OleDbDataReader, this stub has no Read, only HasRows.
    ''' </summary>
    Public Class OleDbDataReader
        Implements IDisposable

        Private ReadOnly Reader As MySqlDataReader

        Friend Sub New(ByVal reader As MySqlDataReader)
            Me.Reader = reader
        End Sub

        Public ReadOnly Property HasRows As Boolean
            Get
                Return Reader.HasRows
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
            Reader.Dispose()
        End Sub

    End Class

End Namespace
