Imports System.Data.OleDb
Imports System.IO

''' <summary>
''' The deployed copy of the site the page runs in (RUN_DIR/site), and the SQL Server stand-in
''' reached as sa through the OleDb stand-in.
''' </summary>
Public Module Site

    ''' <summary>The checkout the tests were built in (tests/bin/Debug/net48 lies four levels below it).</summary>
    Private ReadOnly Repository As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))

    Public ReadOnly Property Root As String
        Get
            Return Path.Combine(If(Environment.GetEnvironmentVariable("RUN_DIR"), Path.Combine(Repository, ".run")), "site")
        End Get
    End Property

    Public Function SiteFile(ByVal name As String) As String
        Return Path.Combine(Root, name)
    End Function

    ''' <summary>Puts the wizard at a stage and role, restores web.config and empties the install log.</summary>
    Public Sub Reset(ByVal Optional stage As String = "Database Settings", ByVal Optional role As String = "Primary")
        File.WriteAllText(SiteFile("App_Data/SetupStage.txt"), stage)
        File.WriteAllText(SiteFile("App_Data/HighAvailability.txt"), role)
        File.Delete(SiteFile("App_Data/InstallLog.txt"))
        File.Copy(Path.Combine(Repository, "site", "web.config"), SiteFile("web.config"), True)
    End Sub

    ''' <summary>Makes a deployed file unwritable, even for root (chattr +i), or writable again.</summary>
    Public Sub Lock(ByVal name As String, ByVal locked As Boolean)
        Using chattr As Process = Process.Start("chattr", If(locked, "+i ", "-i ") & SiteFile(name))
            chattr.WaitForExit()
            Assert.Equal(0, chattr.ExitCode)
        End Using
    End Sub

    Public ReadOnly Property SaPassword As String
        Get
            Return Environment.GetEnvironmentVariable("SQL_SA_PASSWORD")
        End Get
    End Property

    Public Function Connect(ByVal database As String, ByVal Optional login As String = "sa", ByVal Optional password As String = Nothing) As OleDbConnection
        Dim connection As New OleDbConnection("Provider=SQLNCLI11;Data Source=localhost;Initial Catalog=" & database &
                                              ";User ID=" & login & ";Password=" & If(password, SaPassword))
        connection.Open()
        Return connection
    End Function

    Public Sub Execute(ByVal database As String, ByVal sql As String)
        Using connection As OleDbConnection = Connect(database), command As New OleDbCommand(sql, connection)
            command.ExecuteNonQuery()
        End Using
    End Sub

    Public Function HasRows(ByVal connection As OleDbConnection, ByVal sql As String) As Boolean
        Using command As New OleDbCommand(sql, connection), reader As OleDbDataReader = command.ExecuteReader()
            Return reader.HasRows
        End Using
    End Function

    Public Function DatabaseExists(ByVal name As String) As Boolean
        Try
            Connect(name).Dispose()
            Return True
        Catch unknown As Exception When unknown.Message.StartsWith("Unknown database")
            Return False
        End Try
    End Function

End Module
