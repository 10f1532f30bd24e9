''' <summary>Test Connection on both tabs, and the error paths it checks.</summary>
Public Class TestConnectionTests

    Public Const BlankDatabase As String = "blank_db"
    Public Const BlankLogin As String = "blank_owner"
    Public Const BlankPassword As String = "Blank-Owner-1"

    ''' <summary>Opens the page and runs Test Connection on the create tab with these fields typed.</summary>
    Public Shared Function TestCreateTab(ByVal server As String, ByVal password As String, ByVal Optional instance As String = "") As Browser
        Site.Reset()
        Dim browser As New Browser()
        browser.Open()
        browser.PostBack("TestConnectionButton", "", New Dictionary(Of String, String) From {
            {"DatabaseServerName", server}, {"InstanceName", instance}, {"SQLLoginName", "sa"}, {"Password", password}})
        Return browser
    End Function

    ''' <summary>
    ''' Makes a blank database and a login owning it, as the page's note asks a user to do, then
    ''' runs Test Connection on the blank-database tab.
    ''' </summary>
    Public Shared Function TestBlankTab(ByVal location As String) As Browser
        Site.Execute("master", "DROP DATABASE IF EXISTS [" & BlankDatabase & "]; DROP USER IF EXISTS [" & BlankLogin & "]")
        Site.Execute("master", "CREATE DATABASE [" & BlankDatabase & "]; CREATE LOGIN [" & BlankLogin & "] WITH PASSWORD = '" & BlankPassword & "'")
        Site.Execute(BlankDatabase, "CREATE USER [" & BlankLogin & "] FOR LOGIN [" & BlankLogin & "]; ALTER ROLE [db_owner] ADD MEMBER [" & BlankLogin & "]")
        Site.Reset()
        Dim browser As New Browser()
        browser.Open()
        browser.PostBack("RadTabStrip1", "1")
        browser.PostBack("TestConnectionButton", "", New Dictionary(Of String, String) From {
            {"DBLocation", location}, {"DatabaseServerName2", "localhost"}, {"InstanceName2", "SQLEXPRESS"},
            {"DatabaseName", BlankDatabase}, {"SQLLoginName2", BlankLogin}, {"Password2", BlankPassword}})
        Return browser
    End Function

    Public Shared Sub AssertConnectionOkay(ByVal browser As Browser)
        Assert.Equal("Connection Okay", browser.Status)
        Assert.Contains("href=""javascript:__doPostBack(&#39;NextButton&#39;,&#39;&#39;)""", browser.Element("NextButton"))
        Assert.Contains("onclick=""DisableNextButton(); return false;""", browser.Element("NextButton"))
        Assert.Contains("class=""aspNetDisabled stLink2_Disabled""", browser.Element("TestConnectionButton"))
    End Sub

    <Theory>
    <InlineData("localhost", "")>
    <InlineData("localhost,1433", "SQL2019")>
    Public Sub CreateTabChecksTheRightToCreateADatabase(ByVal server As String, ByVal instance As String)
        Dim browser As Browser = TestCreateTab(server, SaPassword, instance)
        AssertConnectionOkay(browser)
        Assert.False(Site.DatabaseExists("passwordstate_permtest"))
    End Sub

    <Fact>
    Public Sub BlankDatabaseTabChecksTheRightToCreateATable()
        Dim browser As Browser = TestBlankTab("0")
        AssertConnectionOkay(browser)
        Using connection = Site.Connect(BlankDatabase)
            Dim missing = Assert.ThrowsAny(Of Exception)(Function() Site.HasRows(connection, "SELECT 1 FROM [tmpTable]"))
            Assert.Contains("doesn't exist", missing.Message)
        End Using
    End Sub

    <Fact>
    Public Sub EachFailureEndsInItsOwnMessage()
        Const Failed As String = "window.alert(""An error has occurred testing the login credentials you specified."

        Dim browser As Browser = TestCreateTab("", SaPassword)
        Assert.Equal("Please specify a server host name", browser.Status)

        browser = TestCreateTab("no-such-host.invalid", SaPassword)
        Assert.Equal("Could not query the server's IP Address. Please check the server name again.", browser.Status)
        Assert.Contains(Failed, browser.Html)

        browser = TestCreateTab("localhost", SaPassword & "-wrong")
        Assert.Equal("Connection error to the database - please see help instructions above.", browser.Status)
        Assert.Contains(Failed, browser.Html)
        Assert.Contains("Access denied for user", browser.Element("DebugLog"))

        browser = TestCreateTab("localhost", "pass<word")
        Assert.Equal("Not tested", browser.Status)
        Assert.Contains("window.alert(""It appears your Password contains special characters", browser.Html)
    End Sub

End Class
