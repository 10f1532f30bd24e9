Imports System.IO

''' <summary>Opening the page, and its head script.</summary>
Public Class OpenPageTests

    ''' <summary>
    ''' Overwriting the account script before opening checks that page load copies the master_files
    ''' version back over it.
    ''' </summary>
    <Fact>
    Public Sub OpensTheFormWithNextDisabledAndRestoresTheAccountScript()
        Site.Reset()
        File.WriteAllText(SiteFile("setup/scripts/create_sql_account.sql"), "altered")
        Dim browser As New Browser()
        browser.Open()

        ' The disabled anchor has no href; Element captures the opening tag plus the text up to
        ' the next tag.
        Assert.Equal("<a id=""NextButton"" class=""aspNetDisabled stLink2_Disabled"">Next", browser.Element("NextButton"))
        Dim script As String = browser.Html.Substring(browser.Html.IndexOf("function testDatabaseSettings()"))
        Assert.StartsWith("function testDatabaseSettings() {" & vbCrLf & vbCrLf & "        var multiPage = $find(""RadMultiPage1"");", script)
        Assert.Contains("function showHideConnectionProblems()", script)
        ' Adding 10 skips the nine characters of toggle(); and the LF after it. The script must
        ' therefore close with that call, a brace and LF-only breaks, unlike the CrLf at its
        ' start.
        Assert.StartsWith("    }" & vbLf & vbLf & "</script>", script.Substring(script.IndexOf("toggle();") + 10))
        Assert.Contains("<div id=""ConnectionFailureReasons"" style=""display: none;"">", browser.Html)
        Assert.Equal(File.ReadAllText(SiteFile("setup/scripts/master_files/create_sql_account.sql")),
                     File.ReadAllText(SiteFile("setup/scripts/create_sql_account.sql")))
        Dim log As String = File.ReadAllText(SiteFile("App_Data/InstallLog.txt"))
        Assert.Contains("Database Settings page starting to load.", log)
        Assert.Contains("Database Settings page finished loading.", log)
    End Sub

    ''' <summary>
    ''' Any stage other than Database Settings goes to setupstage.aspx; a passive node at this stage
    ''' goes to the high-availability page.
    ''' </summary>
    <Theory>
    <InlineData("System Settings", "Primary", "/setup/setupstage.aspx")>
    <InlineData("Database Settings", "Passive", "/setup/databasesettings_ha.aspx")>
    Public Sub RedirectsAnotherStageAndAPassiveNode(ByVal stage As String, ByVal role As String, ByVal target As String)
        Site.Reset(stage, role)
        Dim browser As New Browser()
        browser.Open()
        Assert.Equal(target, browser.Location)
    End Sub

End Class
