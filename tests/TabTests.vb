Imports System.IO

''' <summary>The tab strip drives the multipage; the stand-in's alerts.</summary>
Public Class TabTests

    <Fact>
    Public Sub TheBlankDatabaseTabShowsItsViewAndTakesTheNextTest()
        Site.Reset()
        Dim browser As New Browser()
        browser.Open()
        browser.PostBack("RadTabStrip1", "1", New Dictionary(Of String, String) From {{"DatabaseServerName", "typed-host"}})

        Assert.Contains("style=""display:none;""", browser.Element("CreateNewDatabase"))
        Assert.DoesNotContain("display:none", browser.Element("ConnectToExistingDatabase"))
        Assert.Contains("value=""typed-host""", browser.Element("DatabaseServerName"))
        Assert.Contains("return 1;", browser.Html)

        browser.PostBack("TestConnectionButton", "", New Dictionary(Of String, String) From {{"DatabaseServerName2", ""}})
        Assert.Equal("Please specify a server host name", browser.Status)
        Assert.Contains("Started Database 'Test Connection' on 'Connect to Existing Database' tab.", File.ReadAllText(SiteFile("App_Data/InstallLog.txt")))
    End Sub

    <Fact>
    Public Sub ASemicolonGivesThePageAlert()
        Site.Reset()
        Dim browser As New Browser()
        browser.Open()
        browser.PostBack("TestConnectionButton", "", New Dictionary(Of String, String) From {{"DatabaseServerName", "db;01"}})
        Assert.Contains("window.alert(""Please do not use semicolons in any of the fields on this screen as it interferes with database connection strings."");", browser.Html)
        Assert.Equal("Not tested", browser.Status)
    End Sub

End Class
