Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>Next on both tabs installs the database and moves the wizard on.</summary>
Public Class NextTests

    ''' <summary>
    ''' Creates the database from scratch with an account whose password the page generates. That
    ''' password must end up the same in the account script, web.config and the real login.
    ''' </summary>
    <Fact>
    Public Sub NextOnCreateNewDatabaseInstallsWithAGeneratedAccount()
        ' Dropping both first makes the install create them; IF EXISTS lets this run on a server
        ' that has neither.
        Site.Execute("master", "DROP DATABASE IF EXISTS [passwordstate]; DROP USER IF EXISTS [passwordstate_user]")
        Dim browser As Browser = TestConnectionTests.TestCreateTab("localhost", SaPassword)
        TestConnectionTests.AssertConnectionOkay(browser)
        ' No typed fields are needed: the form fields rendered by the successful connection test
        ' are posted back as they stand.
        browser.PostBack("NextButton")

        ' Browser does not follow redirects, so a 302 leaves Location set and keeps the previous
        ' Html.
        Assert.Equal("/setup/systemsettings.aspx", browser.Location)
        Assert.Equal("System Settings", File.ReadAllText(SiteFile("App_Data/SetupStage.txt")))
        Dim account As String = File.ReadAllText(SiteFile("setup/scripts/create_sql_account.sql"))
        ' Exactly 20 characters match the fixed length of 20 that the page asks Generate for. The
        ' special set holds no quote, so the quoted pattern can contain the whole password.
        Dim password As String = Regex.Match(account, "CREATE LOGIN \[passwordstate_user\] WITH PASSWORD = '([^']{20})'").Groups(1).Value
        Assert.NotEqual("", password)
        ' The closing quote in the expected text ends the connectionString attribute, so a longer
        ' or padded password would fail here.
        Assert.Contains("Data Source=localhost;Initial Catalog=passwordstate;Persist Security Info=True;User ID=passwordstate_user;Password=" & password & """",
                        File.ReadAllText(SiteFile("web.config")))
        ' Connect throws if the login or password is wrong, so reaching the queries already proves
        ' the account works.
        Using connection = Site.Connect("passwordstate", "passwordstate_user", password)
            ' DBLocation is 0 here and 1 after the Azure install below.
            Assert.True(Site.HasRows(connection, "SELECT 1 FROM [SystemSettings] WHERE [BuildNo] = 8000 AND [DBLocation] = 0"))
            Assert.True(Site.HasRows(connection, "SELECT 1 FROM [WordList] WHERE [Word] = 'kettle'"))
        End Using
    End Sub

    <Fact>
    Public Sub NextOnABlankAzureDatabaseInstallsThereWithTheTypedLogin()
        Dim browser As Browser = TestConnectionTests.TestBlankTab("1")
        TestConnectionTests.AssertConnectionOkay(browser)
        browser.PostBack("NextButton")

        Assert.Equal("/setup/systemsettings.aspx", browser.Location)
        Assert.Equal("System Settings", File.ReadAllText(SiteFile("App_Data/SetupStage.txt")))
        Assert.Contains("Data Source=localhost\SQLEXPRESS;Initial Catalog=" & TestConnectionTests.BlankDatabase & ";Persist Security Info=True;User ID=" &
                        TestConnectionTests.BlankLogin & ";Password=" & TestConnectionTests.BlankPassword & """", File.ReadAllText(SiteFile("web.config")))
        ' The typed login, not a generated one, must be able to read the installed tables.
        Using connection = Site.Connect(TestConnectionTests.BlankDatabase, TestConnectionTests.BlankLogin, TestConnectionTests.BlankPassword)
            Assert.True(Site.HasRows(connection, "SELECT 1 FROM [SystemSettings] WHERE [BuildNo] = 8000 AND [DBLocation] = 1"))
            Assert.True(Site.HasRows(connection, "SELECT 1 FROM [WordList] WHERE [Word] = 'apple'"))
        End Using
    End Sub

    <Fact>
    Public Sub NextStopsWhileWebConfigCannotBeWritten()
        Site.Execute("master", "DROP DATABASE IF EXISTS [passwordstate]; DROP USER IF EXISTS [passwordstate_user]")
        Dim browser As Browser = TestConnectionTests.TestCreateTab("localhost", SaPassword)
        NextWithWebConfigLocked(browser)
        ' A failed web.config write must leave no database behind.
        Assert.False(Site.DatabaseExists("passwordstate"))

        ' Next again, once web.config can be written, puts one password into the account and web.config.
        browser.PostBack("NextButton")
        Assert.Equal("/setup/systemsettings.aspx", browser.Location)
        ' The password is taken from web.config this time, so the login check below ties the
        ' retried account to what web.config holds.
        Dim password As String = Regex.Match(File.ReadAllText(SiteFile("web.config")), "User ID=passwordstate_user;Password=([^""]{20})""").Groups(1).Value
        ' Connect throws on a bad password, so opening and disposing is the whole assertion.
        Site.Connect("passwordstate", "passwordstate_user", password).Dispose()

        ' The same failure on the blank-database tab must leave that database without tables.
        browser = TestConnectionTests.TestBlankTab("0")
        NextWithWebConfigLocked(browser)
        Using connection = Site.Connect(TestConnectionTests.BlankDatabase)
            ' The query throws because SystemSettings was never created.
            Assert.ThrowsAny(Of Exception)(Function() Site.HasRows(connection, "SELECT 1 FROM [SystemSettings]"))
        End Using
    End Sub

    ''' <summary>Clicks Next while web.config is unwritable, and checks that the wizard stays at this stage.</summary>
    Private Shared Sub NextWithWebConfigLocked(ByVal browser As Browser)
        ' Finally unlocks even when PostBack fails an assertion; otherwise web.config would stay
        ' immutable for every later test.
        Site.Lock("web.config", True)
        Try
            browser.PostBack("NextButton")
        Finally
            Site.Lock("web.config", False)
        End Try
        ' A null Location means the page answered 200 instead of redirecting onward.
        Assert.Null(browser.Location)
        ' The error reaches the user as a window.alert startup script.
        Assert.Contains("window.alert(""An error has occurred", browser.Html)
        Assert.Equal("Database Settings", File.ReadAllText(SiteFile("App_Data/SetupStage.txt")))
    End Sub

End Class
