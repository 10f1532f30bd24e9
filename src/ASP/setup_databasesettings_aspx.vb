Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP

    ''' <summary>
    ''' Builds the whole database settings page in code. Each build method creates one control or
    ''' literal. When the control has an ID, the method also fills the matching field declared on
    ''' the base page, then attaches the control's children in render order. __BuildControlTree
    ''' joins the pieces, FrameworkInitialize runs it, and the inherited code-behind then works with
    ''' the fields these methods assigned.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class setup_databasesettings_aspx
        Inherits Global.setup_databasesettings

        ''' <summary>
        ''' Shared flag read by every constructor. While it is False, the constructor loads the
        ''' string resource and builds the dependency list. Once it is True, those steps are skipped
        ''' for later instances in the same application domain.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Holds what ReadStringResource returned. FrameworkInitialize hands it to
        ''' SetStringResourcePointer, and WriteUTF8ResourceString in __RenderRadCodeBlock1 reads
        ''' script text from it by offset and length.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Holds the wrapped form of the two virtual paths built in the constructor, so each
        ''' request registers the same dependencies without wrapping them again.
        ''' </summary>
        Private Shared __fileDependencies As Object

        ''' <summary>
        ''' Runs for each new page instance before any of its lifecycle methods. That is why the
        ''' shared resource and dependency list it prepares are already present when
        ''' FrameworkInitialize reads them.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Sub New()
            ' The base page's constructor runs first, so its own setup is complete before the path
            ' and the timeout below are assigned.
            MyBase.New()
            ' Gives this page instance its application-relative virtual path, which the framework
            ' associates with the page from here on.
            Me.AppRelativeVirtualPath = "~/setup/databasesettings.aspx"
            ' The string resource and the dependency list are Shared, so they are loaded once per
            ' application domain and reused by every page instance. __initialized is set only
            ' after both values exist.
            If Not __initialized Then
                ' The resource holds the text that WriteUTF8ResourceString later copies into the
                ' head script, so it has to be loaded before any instance renders.
                __stringResource = Me.ReadStringResource()
                ' Visual Basic array bounds are inclusive, so New String(1) {} creates two slots:
                ' index 0 for the markup file and index 1 for its code file.
                Dim dependencies As String() = New String(1) {}
                dependencies(0) = "~/setup/databasesettings.aspx"
                dependencies(1) = "~/setup/databasesettings.aspx.vb"
                ' The two raw paths are wrapped once here. AddWrappedFileDependencies takes the
                ' wrapped object, not the string array.
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' 30,000,000 seconds is about 347 days (30,000,000 / 86,400), so a long database
            ' creation request is not cut off by the script timeout. ASP.NET applies ScriptTimeout
            ' only when debug compilation is off.
            Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False means handlers such as Page_Load are not bound by name, so the base
        ''' class has to attach its own event handlers.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Builds the first output of the page: blank lines, the HTML5 doctype and the opening html
        ''' tag. The matching close tag comes from __BuildControl__control60, the last child added
        ''' by __BuildControlTree.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html>" & vbCrLf & vbCrLf &
                "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf)
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the stylesheet link for the head. HtmlLink exposes only Href as a property here,
        ''' so rel and type are written as raw attributes and appear in the tag exactly as given.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As HtmlLink
            Dim ctrl As New HtmlLink()
            ' The ~ path is resolved against the application root when the link renders.
            ctrl.Href = "~/App_Themes/stylesheet-8000.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the jQuery script tag. Head1 adds it before the RadCodeBlock, so the library is
        ''' requested ahead of the page's own inline script.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As LiteralControl
            ' This script path is root-absolute, unlike the ~ paths, so it is not adjusted for an
            ' application virtual directory.
            Dim ctrl As New LiteralControl(vbCrLf &
                "<script src=""/App_JScript/jquery-3.4.1.min.js"" type=""text/javascript""></script>" & vbCrLf &
                "    ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Supplies the literal text that __BuildControl__control5 places inside the title element.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As LiteralControl
            Dim ctrl As New LiteralControl("Passwordstate")
            Return ctrl
        End Function

        ''' <summary>
        ''' Wraps the title text in an HtmlTitle server control rather than plain markup, so the
        ''' head holds a real title control that server code can reach.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As HtmlTitle
            Dim ctrl As New HtmlTitle()
            Dim title As LiteralControl = __BuildControl__control6()
            Dim parser As IParserAccessor = ctrl
            ' Adding the literal through IParserAccessor makes it a child control, the same way
            ' children parsed from markup are attached.
            parser.AddParsedSubObject(title)
            Return ctrl
        End Function

        ''' <summary>
        ''' Creates an empty Literal placed in the head between the title and the style block. It
        ''' writes nothing until its Text is set, which gives the code-behind a place to inject
        ''' extra head markup.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControllitHead() As Literal
            Dim ctrl As New Literal()
            ' Fills the litHead field that the base page declares, so the code-behind can reach
            ' the control. Every named control below is wired up the same way.
            litHead = ctrl
            ctrl.ID = "litHead"
            Return ctrl
        End Function

        ''' <summary>
        ''' Inline style block for the input tables. The .style1 class fixes the label column of
        ''' both tables at 176 pixels, so the labels line up the same way on the create and connect
        ''' tabs.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & vbCrLf &
                "<style type=""text/css"">" & vbCrLf &
                vbCrLf &
                "    .style1" & vbCrLf &
                "    {" & vbCrLf &
                "        width: 176px;" & vbCrLf &
                "    }" & vbCrLf &
                vbCrLf &
                "    </style>" & vbCrLf)
            Return ctrl
        End Function

        ''' <summary>
        ''' Creates the code block that carries the page's inline script in the head.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlRadCodeBlock1() As Telerik.Web.UI.RadCodeBlock
            Dim ctrl As New Telerik.Web.UI.RadCodeBlock()
            RadCodeBlock1 = ctrl
            ctrl.ID = "RadCodeBlock1"
            ' The script is written by a render delegate rather than by child literals, so
            ' RadMultiPage1.ClientID is read at render time, once control IDs are final. Keeping
            ' the code block inside a RadCodeBlock lets Telerik AJAX still change the head's
            ' controls.
            ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __RenderRadCodeBlock1))
            Return ctrl
        End Function

        ''' <summary>
        ''' Render delegate for RadCodeBlock1. It writes a fixed opening part of the script, then
        ''' the multipage's client ID, then the rest from the string resource, producing one
        ''' continuous script block. The parameterContainer argument is not read here.
        ''' </summary>
        Private Sub __RenderRadCodeBlock1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            ' The script written here is run by ASP.NET AJAX as pageLoad on the first load and
            ' again after every partial postback. Each time it calls goNav on the parent window,
            ' so the page has to be shown inside a frame whose parent defines goNav.
            __w.Write(vbCrLf &
                "<script type=""text/javascript"">" & vbCrLf &
                vbCrLf &
                "    function pageLoad() {" & vbCrLf &
                "        parent.goNav('Database Settings');" & vbCrLf &
                "    }" & vbCrLf &
                vbCrLf &
                "    function testDatabaseSettings() {" & vbCrLf &
                vbCrLf &
                "        var multiPage = $find(""")
            ' The text written just before this ends inside $find(" with an open JavaScript
            ' string, and the resource text written next carries on from it. These three writes
            ' must stay in this order.
            __w.Write(RadMultiPage1.ClientID)
            ' Writes 846 bytes starting at offset 0 of the string resource registered in
            ' FrameworkInitialize. The offset and length must match that resource exactly.
            Me.WriteUTF8ResourceString(__w, 0, 846, True)
        End Sub

        ''' <summary>
        ''' Builds the head element. Its children render in the order added: stylesheet link, jQuery
        ''' script, title, the litHead placeholder, the style block, and finally the code block. The
        ''' inline script therefore comes after jQuery has been requested.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlHead1() As HtmlHead
            ' The tag name passed to the constructor is the element HtmlHead renders.
            Dim ctrl As New HtmlHead("head")
            Head1 = ctrl
            ctrl.ID = "Head1"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control3())
            parser.AddParsedSubObject(__BuildControl__control4())
            parser.AddParsedSubObject(__BuildControl__control5())
            parser.AddParsedSubObject(__BuildControllitHead())
            parser.AddParsedSubObject(__BuildControl__control7())
            ' The RadCodeBlock is added last, so its script sits at the end of the head, below
            ' everything else Head1 holds.
            parser.AddParsedSubObject(__BuildControlRadCodeBlock1())
            Return ctrl
        End Function

        ''' <summary>
        ''' Opens the body with the helpBody class. The body and html tags are closed by
        ''' __BuildControl__control60 after the form.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "<body class=""helpBody"">" & vbCrLf & "    ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Whitespace only. It is placed before the script manager inside the form, so the rendered
        ''' markup keeps the page's line layout.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "     ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Creates the script manager that ASP.NET AJAX needs for partial postbacks. It also
        ''' provides the client functions, such as $find, that the head script calls.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlRadScriptManager1() As Telerik.Web.UI.RadScriptManager
            Dim ctrl As New Telerik.Web.UI.RadScriptManager()
            RadScriptManager1 = ctrl
            ctrl.ID = "RadScriptManager1"
            ' 3600 seconds allows one hour for a partial postback, well above the minute the page
            ' warns that database creation can take.
            ctrl.AsyncPostBackTimeout = 3600
            Return ctrl
        End Function

        ''' <summary>
        ''' Whitespace between the script manager and the AJAX manager.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "    ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Creates the AJAX manager, which sits directly after the script manager in the form.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlRadAjaxManager1() As Telerik.Web.UI.RadAjaxManager
            Dim ctrl As New Telerik.Web.UI.RadAjaxManager()
            RadAjaxManager1 = ctrl
            ' The stylesheet theme is applied before the property assignments that follow, so any
            ' value set explicitly here overrides the theme's value. Every control below follows
            ' the same order.
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadAjaxManager1"
            ' The same one-hour limit, set on the AJAX manager as a plain attribute rather than as
            ' a typed property.
            CType(ctrl, IAttributeAccessor).SetAttribute("AsyncPostBackTimeout", "3600")
            Return ctrl
        End Function

        ''' <summary>
        ''' Opens the outerPageContainer div. It stays open across MainPanel and is closed by
        ''' __BuildControl__control59.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control11() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                "     <div id=""outerPageContainer"" class=""outerPageContainer"">" & vbCrLf &
                "        ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Opens innerPageContainer, paddingContainer and the title div. The title div closes in
        ''' __BuildControl__control13, right after Image1; the other two close in
        ''' __BuildControl__control58.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control12() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                "            <div id=""innerPageContainer"" class=""innerPageContainer"" style=""overflow: visible;"">" & vbCrLf &
                "                <div id=""paddingContainer"" class=""paddingContainer"">" & vbCrLf &
                "         <div class=""title"">")
            Return ctrl
        End Function

        ''' <summary>
        ''' Icon at the start of the page title line, aligned on the text baseline so it sits level
        ''' with the title words.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlImage1() As Image
            Dim ctrl As New Image()
            Image1 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Image1"
            ctrl.ImageUrl = "~/images/black-database-16.png"
            ctrl.ImageAlign = ImageAlign.Baseline
            Return ctrl
        End Function

        ''' <summary>
        ''' Intro text listing the two conditions for creating the database. It ends mid-sentence
        ''' with "click here for help - ", so LinkButton1, added straight after it in MainPanel,
        ''' finishes the sentence as the link.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control13() As LiteralControl
            Dim ctrl As New LiteralControl("&nbsp;Database Settings</div> " & vbCrLf &
                "    <div class=""line"" style=""width: 225px;""></div>  " & vbCrLf &
                "        <!-- Beginning of Content Area -->" & vbCrLf &
                "        " & vbCrLf &
                "        In order to create the Passwordstate database, the following conditions must be met:" & vbCrLf &
                "        <br /><br /> " & vbCrLf &
                vbCrLf &
                "        <strong>Condition 1</strong>: Your SQL Server must be configured for <strong>mixed-mode authentication</strong>" & vbCrLf &
                "        <br />" & vbCrLf &
                "        <strong>Condition 2</strong>: You must supply an SQL Account (below) with sufficient privileges to create the Passwordstate database - at a minimum the 'dbcreator' and 'securityadmin' SQL Server roles" & vbCrLf &
                "        " & vbCrLf &
                "        <br /><br />" & vbCrLf &
                vbCrLf &
                "        If you are having problems connecting to the database, click here for help - ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Link text for LinkButton1, attached as its child.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control14() As LiteralControl
            Dim ctrl As New LiteralControl("Possible Connection Failure Reasons.")
            Return ctrl
        End Function

        ''' <summary>
        ''' Creates the link that shows or hides the ConnectionFailureReasons div. The click calls
        ''' showHideConnectionProblems, a client function the page must provide when the link is
        ''' clicked.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlLinkButton1() As LinkButton
            Dim ctrl As New LinkButton()
            LinkButton1 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "LinkButton1"
            ctrl.CssClass = "stLink2"
            ' Validation is switched off, so clicking the link is not held back by validators
            ' anywhere on the page.
            ctrl.CausesValidation = False
            ' Returning false cancels the postback, so showing and hiding the failure reasons
            ' happens only in the browser.
            ctrl.OnClientClick = "showHideConnectionProblems(); return false;"
            ' The caption literal becomes the link's only child and is rendered as the link text.
            Dim caption As LiteralControl = __BuildControl__control14()
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(caption)
            Return ctrl
        End Function

        ''' <summary>
        ''' Whitespace between LinkButton1 and the failure reasons div.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "        ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Content of the hidden failure reasons block: a heading followed by numbered hints. Each
        ''' of the first four hints sits in a div fixed at 20 pixels high, while the last has no
        ''' fixed height, so its longer text can wrap over several lines.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control16() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                "        <br />" & vbCrLf &
                "        <strong>Possible Connection Failure Reasons</strong>" & vbCrLf &
                "            <br />" & vbCrLf &
                "            <div style=""height: 20px;"">1. You have misspelt the Database Server Name, or the name cannot be resolved using a DNS lookup<br /></div>" & vbCrLf &
                "            <div style=""height: 20px;"">2. If required, specify a SQL Instance Name - by default, full versions of SQL don't necessarily need an instance name, and the default for SQL Server Express is SQLEXPRESS<br /></div>" & vbCrLf &
                "            <div style=""height: 20px;"">3. Your SQL Server is running on a non-standard port. If so, change the Database Server Name to be in the format hostname,portnumber<br /></div>" & vbCrLf &
                "            <div style=""height: 20px;"">4. The SQL Account you specified has insufficient privileges to create a database - at a minimum you need the 'dbcreator' and 'securityadmin' SQL Server roles<br /></div>" & vbCrLf &
                "            <div>4. If you're using SQLExpress on a different server to where you installed Passwordstate, you may need to check if the TCP/IP Protocol is enabled (use SQL Server Configuration Manager -> SQL Server Network Configuration), and also the Windows Service 'SQL Server Browser' is set to 'Automatic' Startup Type and has been started. You will need to restart SQL Server Express after changing these settings.</div>" & vbCrLf &
                "        ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Creates the div that holds the failure reasons. It is a server control with an ID, so
        ''' both server code and client script can find it.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlConnectionFailureReasons() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            ConnectionFailureReasons = ctrl
            ctrl.ID = "ConnectionFailureReasons"
            ' The failure reasons start hidden and appear only when LinkButton1's client script
            ' toggles them.
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: none;")
            ' The whole list of reasons is one literal child, so it is shown or hidden as a single
            ' unit.
            Dim content As LiteralControl = __BuildControl__control16()
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(content)
            Return ctrl
        End Function

        ''' <summary>
        ''' Note that creating the database can take up to a minute. It sits between the failure
        ''' reasons and the tab strip.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control17() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                vbCrLf &
                "        <br /><br />" & vbCrLf &
                vbCrLf &
                "        <strong>Please Note:</strong> Creating the database, and populating the tables with data, can take up to a minute to complete." & vbCrLf &
                "        <br /><br />" & vbCrLf &
                vbCrLf &
                "        ")
            Return ctrl
        End Function

        ''' <summary>
        ''' First tab, index 0, which is paired with the CreateNewDatabase page view.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control19() As Telerik.Web.UI.RadTab
            Dim ctrl As New Telerik.Web.UI.RadTab()
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.Text = "Create New Database"
            Return ctrl
        End Function

        ''' <summary>
        ''' Second tab, index 1, which is paired with the ConnectToExistingDatabase page view.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control20() As Telerik.Web.UI.RadTab
            Dim ctrl As New Telerik.Web.UI.RadTab()
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.Text = "Connect to Blank Database"
            Return ctrl
        End Function

        ''' <summary>
        ''' Third tab, index 2, which is paired with the DatabaseCreationLog page view.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control21() As Telerik.Web.UI.RadTab
            Dim ctrl As New Telerik.Web.UI.RadTab()
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.Text = "Database Creation Log"
            Return ctrl
        End Function

        ''' <summary>
        ''' Adds the three tabs in a fixed order, so the indices come out as 0 for create, 1 for
        ''' connect and 2 for the log.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control18(ByVal __ctrl As Telerik.Web.UI.RadTabCollection)
            Dim createTab As Telerik.Web.UI.RadTab = __BuildControl__control19()
            __ctrl.Add(createTab)
            Dim connectTab As Telerik.Web.UI.RadTab = __BuildControl__control20()
            __ctrl.Add(connectTab)
            Dim logTab As Telerik.Web.UI.RadTab = __BuildControl__control21()
            __ctrl.Add(logTab)
        End Sub

        ''' <summary>
        ''' Creates the tab strip that switches which view of the multipage is visible.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlRadTabStrip1() As Telerik.Web.UI.RadTabStrip
            Dim ctrl As New Telerik.Web.UI.RadTabStrip()
            RadTabStrip1 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadTabStrip1"
            ' The tabs are laid out horizontally along the top edge, directly above the multipage.
            ctrl.Orientation = Telerik.Web.UI.TabStripOrientation.HorizontalTop
            ' Both the tab strip and the multipage start at index 0, so on the first render the
            ' selected tab and the visible page view agree.
            ctrl.SelectedIndex = 0
            ' RadTabStrip1 matches tabs to RadMultiPage1's page views by position. The tab order
            ' Create, Connect, Log must stay the same as the page view order in
            ' __BuildControlRadMultiPage1.
            ctrl.MultiPageID = "RadMultiPage1"
            ' Picks the Telerik Metro skin for the tab strip's appearance.
            ctrl.Skin = "Metro"
            ' Switching tabs triggers no validation, so half-filled fields on one tab do not block
            ' moving to another.
            ctrl.CausesValidation = False
            ctrl.Width = New Unit(802, UnitType.Pixel)
            ' Passes the tab collection to __BuildControl__control18, which fills it in place.
            __BuildControl__control18(ctrl.Tabs)
            Return ctrl
        End Function

        ''' <summary>
        ''' Carries only an HTML comment and a line break between the tab strip and the multipage.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                "        <!-- no spaces between the tabstrip and multipage, in order to remove unnecessary whitespace -->" & vbCrLf &
                "        ")
            Return ctrl
        End Function

        ''' <summary>
        ''' First child of the multipage: an HTML comment marking where the create view begins.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control23() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                "        " & vbCrLf &
                "            <!-- Beginning of Create New Database Tab -->" & vbCrLf &
                "            ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Opens the create view's padded div and input table, then writes the server name label.
        ''' It stops inside the value cell, so DatabaseServerName renders right there.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control24() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                "                <div style=""padding: 10px;"">" & vbCrLf &
                "                <br />" & vbCrLf &
                "                To create a new database, please specify details below as appropriate." & vbCrLf &
                "                    <br /><br />" & vbCrLf &
                "                 <table cellspacing=""1px"">" & vbCrLf &
                "                    <tr>" & vbCrLf &
                "                      <td style=""color: #494949; vertical-align: top;"" " & vbCrLf &
                "                            class=""style1"">" & vbCrLf &
                "                          &nbsp;Database Server Name<span class=""requiredField"">*</span></td>" & vbCrLf &
                "                      <td style=""text-align: left; color: #494949"" " & vbCrLf &
                "                            class=""style13"">" & vbCrLf &
                "                          ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Server name box for the create tab. It starts empty, with no default value.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlDatabaseServerName() As TextBox
            Dim ctrl As New TextBox()
            DatabaseServerName = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "DatabaseServerName"
            ctrl.Width = New Unit(400, UnitType.Pixel)
            Return ctrl
        End Function

        ''' <summary>
        ''' A non-breaking space and indentation between a text box and its help icon. The same
        ''' literal recurs after each input on both tabs.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control25() As LiteralControl
            Dim ctrl As New LiteralControl("&nbsp;" & vbCrLf & "                          ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Help icon whose tooltip explains the server name field. The tooltip renders as the
        ''' image's title attribute, so the text shows on hover.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlImage3() As Image
            Dim ctrl As New Image()
            Image3 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Image3"
            ctrl.ImageUrl = "~/images/viewguide.png"
            ctrl.ImageAlign = ImageAlign.AbsMiddle
            ctrl.ToolTip = "The name of the server hosting your SQL Database"
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the server name row and opens the instance name row, again stopping inside the
        ''' value cell.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control26() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                "                        </td>" & vbCrLf &
                "                    </tr>" & vbCrLf &
                "                    <tr>" & vbCrLf &
                "                      <td style=""color: #494949; vertical-align: top;"" " & vbCrLf &
                "                            class=""style1"">" & vbCrLf &
                "                          &nbsp;SQL Server Instance Name</td>" & vbCrLf &
                "                      <td style=""text-align: left; color: #494949"" " & vbCrLf &
                "                            class=""style13"">" & vbCrLf &
                "                          ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Instance name for the create tab. Its label carries no required marker, so it may be
        ''' left empty.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlInstanceName() As TextBox
            Dim ctrl As New TextBox()
            InstanceName = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "InstanceName"
            ctrl.Width = New Unit(400, UnitType.Pixel)
            ' With AutoPostBack off, editing the text sends nothing to the server until another
            ' control submits the form.
            ctrl.AutoPostBack = False
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control27() As LiteralControl
            Dim ctrl As New LiteralControl("&nbsp;" & vbCrLf & "                          ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Help icon explaining when an instance name is needed.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlImage2() As Image
            Dim ctrl As New Image()
            Image2 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Image2"
            ctrl.ImageUrl = "~/images/viewguide.png"
            ctrl.ImageAlign = ImageAlign.AbsMiddle
            ctrl.ToolTip = "If your SQL Server has been installed with an Instance Name, then you need to specify it here. By default, SQL Express installs with the Instance Name SQLExpress."
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the instance row, adds an empty spacer row, then opens the SQL login row.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control28() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                "                        </td>" & vbCrLf &
                "                    </tr>  " & vbCrLf &
                "                    <tr>" & vbCrLf &
                "                      <td style=""color: #494949; vertical-align: top;"" " & vbCrLf &
                "                            class=""style1"">&nbsp;</td>" & vbCrLf &
                "                      <td style=""text-align: left; color: #494949"" class=""style13"">" & vbCrLf &
                "                        </td>" & vbCrLf &
                "                    </tr>          " & vbCrLf &
                "                    <tr>" & vbCrLf &
                "                      <td style=""color: #494949; vertical-align: top;"" " & vbCrLf &
                "                            class=""style1"">" & vbCrLf &
                "                          &nbsp;SQL Login Name<span class=""requiredField"">*</span></td>" & vbCrLf &
                "                      <td style=""text-align: left; color: #494949"" " & vbCrLf &
                "                            class=""style13"">" & vbCrLf &
                "                          ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Login name for the account used to create the database.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlSQLLoginName() As TextBox
            Dim ctrl As New TextBox()
            SQLLoginName = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "SQLLoginName"
            ctrl.Width = New Unit(400, UnitType.Pixel)
            ' Only the create tab's login box starts with "sa". The connect tab uses its own
            ' SQLLoginName2 box and default.
            ctrl.Text = "sa"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control29() As LiteralControl
            Dim ctrl As New LiteralControl("&nbsp;" & vbCrLf & "                          ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Help icon warning that a SQL account, not a Windows account, belongs here.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlImage4() As Image
            Dim ctrl As New Image()
            Image4 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Image4"
            ctrl.ImageUrl = "~/images/viewguide.png"
            ctrl.ImageAlign = ImageAlign.AbsMiddle
            ctrl.ToolTip = "You must specify an SQL Account with sufficient privileges to create a new database. Please do not specify a Windows account here."
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the login row and starts a row of guidance text. It ends inside that cell, so
        ''' Image5 and its note follow on the same line.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control30() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                "                        </td>" & vbCrLf &
                "                    </tr>" & vbCrLf &
                "                    <tr>" & vbCrLf &
                "                      <td style=""color: #494949; vertical-align: top;"" " & vbCrLf &
                "                            class=""style1"">&nbsp;</td>" & vbCrLf &
                "                      <td style=""text-align: left; color: #494949"" class=""style13"">Specify an SQL Account login here - not a Windows Domain account.<br />" & vbCrLf &
                "                          ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Red info icon placed in front of the note that follows it.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlImage5() As Image
            Dim ctrl As New Image()
            Image5 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Image5"
            ctrl.ImageUrl = "~/images/red-info-16.png"
            ctrl.ImageAlign = ImageAlign.AbsBottom
            Return ctrl
        End Function

        ''' <summary>
        ''' Note text, then the password row, ending inside the value cell where the Password box
        ''' renders.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control31() As LiteralControl
            Dim ctrl As New LiteralControl("&nbsp;Note: This account will no longer be used after the initial setup is complete." & vbCrLf &
                "                        </td>" & vbCrLf &
                "                    </tr> " & vbCrLf &
                "                    <tr>" & vbCrLf &
                "                      <td style=""color: #494949; vertical-align: top;"" " & vbCrLf &
                "                            class=""style1"">&nbsp;Password<span class=""requiredField"">*</span></td>" & vbCrLf &
                "                      <td style=""text-align: left; color: #494949"" " & vbCrLf &
                "                            class=""style13"">" & vbCrLf &
                "                          ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Password for the SQL login on the create tab.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlPassword() As TextBox
            Dim ctrl As New TextBox()
            Password = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Password"
            ctrl.Width = New Unit(400, UnitType.Pixel)
            ' In Password mode ASP.NET does not write the value back into the page after a
            ' postback. The password has to be read on the same postback that submits it, or it
            ' must be typed again.
            ctrl.TextMode = TextBoxMode.Password
            ctrl.AutoCompleteType = AutoCompleteType.Disabled
            ' The raw autocomplete attribute is added as well as AutoCompleteType, so the rendered
            ' input carries autocomplete="off" either way.
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the password row, the input table and the padded div of the create view.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control32() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                "                        </td>" & vbCrLf &
                "                    </tr>" & vbCrLf &
                "                </table>        " & vbCrLf &
                vbCrLf &
                "                </div>" & vbCrLf &
                "            ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Page view at index 0. Its children alternate between literal markup and controls, so
        ''' each literal must end exactly where the next control is meant to render inside the
        ''' table.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlCreateNewDatabase() As Telerik.Web.UI.RadPageView
            Dim ctrl As New Telerik.Web.UI.RadPageView()
            CreateNewDatabase = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "CreateNewDatabase"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control24())
            parser.AddParsedSubObject(__BuildControlDatabaseServerName())
            parser.AddParsedSubObject(__BuildControl__control25())
            parser.AddParsedSubObject(__BuildControlImage3())
            parser.AddParsedSubObject(__BuildControl__control26())
            parser.AddParsedSubObject(__BuildControlInstanceName())
            parser.AddParsedSubObject(__BuildControl__control27())
            parser.AddParsedSubObject(__BuildControlImage2())
            parser.AddParsedSubObject(__BuildControl__control28())
            parser.AddParsedSubObject(__BuildControlSQLLoginName())
            parser.AddParsedSubObject(__BuildControl__control29())
            parser.AddParsedSubObject(__BuildControlImage4())
            parser.AddParsedSubObject(__BuildControl__control30())
            parser.AddParsedSubObject(__BuildControlImage5())
            parser.AddParsedSubObject(__BuildControl__control31())
            parser.AddParsedSubObject(__BuildControlPassword())
            parser.AddParsedSubObject(__BuildControl__control32())
            Return ctrl
        End Function

        ''' <summary>
        ''' Ends the create view and marks the start of the connect view with HTML comments.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control33() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                "            <!-- End of Create New Database Tab -->" & vbCrLf &
                vbCrLf &
                "            <!-- Beginning of Connect to Existing Database Tab -->" & vbCrLf &
                "            ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Opens the connect view's padded div with its introductory sentence.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control34() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                "                <div style=""padding: 10px;"">" & vbCrLf &
                "                <br />" & vbCrLf &
                "                To connect to a blank database you have manually created yourself, please specify details below as appropriate." & vbCrLf &
                "                    <br /><br />" & vbCrLf &
                "                    ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Info icon shown before the note about creating the login yourself.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlImage10() As Image
            Dim ctrl As New Image()
            Image10 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Image10"
            ctrl.ImageUrl = "~/images/red-info-16.png"
            ctrl.ImageAlign = ImageAlign.AbsBottom
            Return ctrl
        End Function

        ''' <summary>
        ''' Note text, then opens the input table and the database location row.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control35() As LiteralControl
            Dim ctrl As New LiteralControl("&nbsp;Note: You must have also created the SQL Login Name below yourself, and this account requires db_owner rights to the Passwordstate database only." & vbCrLf &
                "                    <br /><br />" & vbCrLf &
                "                 <table cellspacing=""1px"">" & vbCrLf &
                "                     <tr>" & vbCrLf &
                "                      <td style=""color: #494949; vertical-align: top;"" " & vbCrLf &
                "                            class=""style1"">" & vbCrLf &
                "                          &nbsp;Database Location<span class=""requiredField"">*</span></td>" & vbCrLf &
                "                      <td style=""text-align: left; color: #494949"" " & vbCrLf &
                "                            class=""style13"">" & vbCrLf &
                "                          ")
            Return ctrl
        End Function

        ''' <summary>
        ''' First location option, value 0.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control37() As ListItem
            Dim item As New ListItem()
            ' The stored values 0, 1 and 2 are what a postback reports for Internal, Microsoft
            ' Azure and Amazon RDS. The text is for display only.
            item.Value = "0"
            ' Internal is preselected, and radio buttons cannot be cleared by the user, so a
            ' postback always reports one of the values 0, 1 or 2.
            item.Selected = True
            item.Text = "Internal"
            Return item
        End Function

        ''' <summary>
        ''' Second location option, value 1.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control38() As ListItem
            Dim item As New ListItem()
            item.Value = "1"
            item.Text = "Microsoft Azure"
            Return item
        End Function

        ''' <summary>
        ''' Third location option, value 2.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control39() As ListItem
            Dim item As New ListItem()
            item.Value = "2"
            item.Text = "Amazon RDS"
            Return item
        End Function

        ''' <summary>
        ''' Adds the options in value order, so each item's index equals its value: index 0 holds
        ''' "0", index 1 holds "1" and index 2 holds "2".
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control36(ByVal __ctrl As ListItemCollection)
            Dim internalItem As ListItem = __BuildControl__control37()
            __ctrl.Add(internalItem)
            Dim azureItem As ListItem = __BuildControl__control38()
            __ctrl.Add(azureItem)
            Dim rdsItem As ListItem = __BuildControl__control39()
            __ctrl.Add(rdsItem)
        End Sub

        ''' <summary>
        ''' Radio list for where the database is hosted. Because Internal is preselected,
        ''' SelectedValue is "0" on the first render.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlDBLocation() As RadioButtonList
            Dim ctrl As New RadioButtonList()
            DBLocation = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "DBLocation"
            ' The three options sit side by side in a single row.
            ctrl.RepeatDirection = RepeatDirection.Horizontal
            __BuildControl__control36(ctrl.Items)
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the location row and opens the server name row of the connect tab.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control40() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                "                        </td>" & vbCrLf &
                "                    </tr>" & vbCrLf &
                "                    <tr>" & vbCrLf &
                "                      <td style=""color: #494949; vertical-align: top;"" " & vbCrLf &
                "                            class=""style1"">" & vbCrLf &
                "                          &nbsp;Database Server Name<span class=""requiredField"">*</span></td>" & vbCrLf &
                "                      <td style=""text-align: left; color: #494949"" " & vbCrLf &
                "                            class=""style13"">" & vbCrLf &
                "                          ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Server name box for the connect tab.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlDatabaseServerName2() As TextBox
            Dim ctrl As New TextBox()
            ' The connect tab has its own set of boxes whose IDs end in 2, so values typed on one
            ' tab never show up on the other.
            DatabaseServerName2 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "DatabaseServerName2"
            ctrl.Width = New Unit(400, UnitType.Pixel)
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control41() As LiteralControl
            Dim ctrl As New LiteralControl("&nbsp;" & vbCrLf & "                          ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Help icon with the same tooltip as Image3 on the create tab.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlImage6() As Image
            Dim ctrl As New Image()
            Image6 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Image6"
            ctrl.ImageUrl = "~/images/viewguide.png"
            ctrl.ImageAlign = ImageAlign.AbsMiddle
            ctrl.ToolTip = "The name of the server hosting your SQL Database"
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the server row and opens the instance row of the connect tab.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control42() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                "                        </td>" & vbCrLf &
                "                    </tr>" & vbCrLf &
                "                    <tr>" & vbCrLf &
                "                      <td style=""color: #494949; vertical-align: top;"" " & vbCrLf &
                "                            class=""style1"">" & vbCrLf &
                "                          &nbsp;SQL Server Instance Name</td>" & vbCrLf &
                "                      <td style=""text-align: left; color: #494949"" " & vbCrLf &
                "                            class=""style13"">" & vbCrLf &
                "                          ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Instance name for the connect tab. Like InstanceName, it does not post back when edited.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlInstanceName2() As TextBox
            Dim ctrl As New TextBox()
            InstanceName2 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "InstanceName2"
            ctrl.Width = New Unit(400, UnitType.Pixel)
            ctrl.AutoPostBack = False
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control43() As LiteralControl
            Dim ctrl As New LiteralControl("&nbsp;" & vbCrLf & "                          ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Help icon with the same tooltip as Image2 on the create tab.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlImage7() As Image
            Dim ctrl As New Image()
            Image7 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Image7"
            ctrl.ImageUrl = "~/images/viewguide.png"
            ctrl.ImageAlign = ImageAlign.AbsMiddle
            ctrl.ToolTip = "If your SQL Server has been installed with an Instance Name, then you need to specify it here. By default, SQL Express installs with the Instance Name SQLExpress."
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the instance row, adds a spacer row, then opens the Database Name row, a field
        ''' only the connect tab has.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control44() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                "                        </td>" & vbCrLf &
                "                    </tr>  " & vbCrLf &
                "                    <tr>" & vbCrLf &
                "                      <td style=""color: #494949; vertical-align: top;"" " & vbCrLf &
                "                            class=""style1"">&nbsp;</td>" & vbCrLf &
                "                      <td style=""text-align: left; color: #494949"" class=""style13"">" & vbCrLf &
                "                        </td>" & vbCrLf &
                "                    </tr> " & vbCrLf &
                "                    <tr>" & vbCrLf &
                "                      <td style=""color: #494949; vertical-align: top;"" " & vbCrLf &
                "                            class=""style1"">" & vbCrLf &
                "                          &nbsp;Database Name<span class=""requiredField"">*</span></td>" & vbCrLf &
                "                      <td style=""text-align: left; color: #494949"" " & vbCrLf &
                "                            class=""style13"">" & vbCrLf &
                "                          ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Name of the existing blank database to connect to.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlDatabaseName() As TextBox
            Dim ctrl As New TextBox()
            DatabaseName = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "DatabaseName"
            ctrl.Width = New Unit(400, UnitType.Pixel)
            ' The blank-database tab opens with passwordstate already filled in as the database
            ' name, and the user can overwrite it.
            ctrl.Text = "passwordstate"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control45() As LiteralControl
            Dim ctrl As New LiteralControl("&nbsp;" & vbCrLf & "                          ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Help icon telling the user to enter the name of the empty database.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlImage8() As Image
            Dim ctrl As New Image()
            Image8 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Image8"
            ctrl.ImageUrl = "~/images/viewguide.png"
            ctrl.ImageAlign = ImageAlign.AbsMiddle
            ctrl.ToolTip = "Enter the name of the empty database you wish to connect to."
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the database name row and opens the login row of the connect tab.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control46() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                "                        </td>" & vbCrLf &
                "                    </tr>         " & vbCrLf &
                "                    <tr>" & vbCrLf &
                "                      <td style=""color: #494949; vertical-align: top;"" " & vbCrLf &
                "                            class=""style1"">" & vbCrLf &
                "                          &nbsp;SQL Login Name<span class=""requiredField"">*</span></td>" & vbCrLf &
                "                      <td style=""text-align: left; color: #494949"" " & vbCrLf &
                "                            class=""style13"">" & vbCrLf &
                "                          ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Login for the account that connects to the blank database.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlSQLLoginName2() As TextBox
            Dim ctrl As New TextBox()
            SQLLoginName2 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "SQLLoginName2"
            ctrl.Width = New Unit(400, UnitType.Pixel)
            ' The login prefilled here is separate from the "sa" default on the create tab.
            ctrl.Text = "passwordstate_user"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control47() As LiteralControl
            Dim ctrl As New LiteralControl("&nbsp;" & vbCrLf & "                          ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Help icon stating that the account needs db_owner rights on that database.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlImage9() As Image
            Dim ctrl As New Image()
            Image9 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Image9"
            ctrl.ImageUrl = "~/images/viewguide.png"
            ctrl.ImageAlign = ImageAlign.AbsMiddle
            ctrl.ToolTip = "This SQL Account must have db_owner rights to the database you have manually created."
            Return ctrl
        End Function

        ''' <summary>
        ''' Guidance row about using a SQL account, then the password row, ending inside the value
        ''' cell.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control48() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                "                        </td>" & vbCrLf &
                "                    </tr>" & vbCrLf &
                "                    <tr>" & vbCrLf &
                "                      <td style=""color: #494949; vertical-align: top;"" " & vbCrLf &
                "                            class=""style1"">&nbsp;</td>" & vbCrLf &
                "                      <td style=""text-align: left; color: #494949"" class=""style13"">Specify an SQL Account login here - not a Windows Domain account.<br />" & vbCrLf &
                "                        </td>" & vbCrLf &
                "                    </tr> " & vbCrLf &
                "                    <tr>" & vbCrLf &
                "                      <td style=""color: #494949; vertical-align: top;"" " & vbCrLf &
                "                            class=""style1"">&nbsp;Password<span class=""requiredField"">*</span></td>" & vbCrLf &
                "                      <td style=""text-align: left; color: #494949"" " & vbCrLf &
                "                            class=""style13"">" & vbCrLf &
                "                          ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Password for the connect tab's login.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlPassword2() As TextBox
            Dim ctrl As New TextBox()
            Password2 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Password2"
            ctrl.Width = New Unit(400, UnitType.Pixel)
            ' Same rules as Password: the value is not echoed back after a postback, and browser
            ' autocomplete is turned off.
            ctrl.TextMode = TextBoxMode.Password
            ctrl.AutoCompleteType = AutoCompleteType.Disabled
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the connect view's table and padded div.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control49() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                "                        </td>" & vbCrLf &
                "                    </tr>" & vbCrLf &
                "                </table>        " & vbCrLf &
                vbCrLf &
                "                </div>" & vbCrLf &
                "            ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Page view at index 1. Only this view carries DBLocation and DatabaseName; the fields it
        ''' shares with the create view have their own copies ending in 2.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlConnectToExistingDatabase() As Telerik.Web.UI.RadPageView
            Dim ctrl As New Telerik.Web.UI.RadPageView()
            ConnectToExistingDatabase = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ConnectToExistingDatabase"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control34())
            parser.AddParsedSubObject(__BuildControlImage10())
            parser.AddParsedSubObject(__BuildControl__control35())
            parser.AddParsedSubObject(__BuildControlDBLocation())
            parser.AddParsedSubObject(__BuildControl__control40())
            parser.AddParsedSubObject(__BuildControlDatabaseServerName2())
            parser.AddParsedSubObject(__BuildControl__control41())
            parser.AddParsedSubObject(__BuildControlImage6())
            parser.AddParsedSubObject(__BuildControl__control42())
            parser.AddParsedSubObject(__BuildControlInstanceName2())
            parser.AddParsedSubObject(__BuildControl__control43())
            parser.AddParsedSubObject(__BuildControlImage7())
            parser.AddParsedSubObject(__BuildControl__control44())
            parser.AddParsedSubObject(__BuildControlDatabaseName())
            parser.AddParsedSubObject(__BuildControl__control45())
            parser.AddParsedSubObject(__BuildControlImage8())
            parser.AddParsedSubObject(__BuildControl__control46())
            parser.AddParsedSubObject(__BuildControlSQLLoginName2())
            parser.AddParsedSubObject(__BuildControl__control47())
            parser.AddParsedSubObject(__BuildControlImage9())
            parser.AddParsedSubObject(__BuildControl__control48())
            parser.AddParsedSubObject(__BuildControlPassword2())
            parser.AddParsedSubObject(__BuildControl__control49())
            Return ctrl
        End Function

        ''' <summary>
        ''' Ends the connect view and marks the start of the log view.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control50() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                "            <!-- End of Connect to Existing Tab -->" & vbCrLf &
                vbCrLf &
                "            <!-- Beginning of Database Creation Log Tab -->" & vbCrLf &
                "            ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Opens the log view's padded div with its explanation.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control51() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                "                <div style=""padding: 10px;"">" & vbCrLf &
                "                    Creation of the database will be logged below, including any errors which may be experienced.<br /><br /> " & vbCrLf &
                "                    ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Text box that holds the database creation log.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlDebugLog() As TextBox
            Dim ctrl As New TextBox()
            DebugLog = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "DebugLog"
            ctrl.Width = New Unit(620, UnitType.Pixel)
            ' Multi-line with 14 visible rows, so the creation log can hold many lines and scroll
            ' within the box.
            ctrl.TextMode = TextBoxMode.MultiLine
            ctrl.Rows = 14
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the log view's padded div.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control52() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "                </div>" & vbCrLf & "            ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Page view at index 2. It holds only the log box between two literals.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlDatabaseCreationLog() As Telerik.Web.UI.RadPageView
            Dim ctrl As New Telerik.Web.UI.RadPageView()
            DatabaseCreationLog = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "DatabaseCreationLog"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control51())
            parser.AddParsedSubObject(__BuildControlDebugLog())
            parser.AddParsedSubObject(__BuildControl__control52())
            Return ctrl
        End Function

        ''' <summary>
        ''' Marks the end of the log view, followed by whitespace before the multipage closes.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control53() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                "            <!-- End of Database Creation Log Tab -->" & vbCrLf &
                vbCrLf &
                vbCrLf &
                "        ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Creates the multipage. __RenderRadCodeBlock1 reads its ClientID through the
        ''' RadMultiPage1 field, so that field has to be assigned here before the head renders.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlRadMultiPage1() As Telerik.Web.UI.RadMultiPage
            Dim ctrl As New Telerik.Web.UI.RadMultiPage()
            RadMultiPage1 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadMultiPage1"
            ' Must stay equal to RadTabStrip1.SelectedIndex, or the first render would show a page
            ' view that does not match the highlighted tab.
            ctrl.SelectedIndex = 0
            ' The multipage is 800 pixels wide while the tab strip above it is set to 802 pixels.
            ctrl.Width = New Unit(800, UnitType.Pixel)
            ' The multiPage class supplies the view area's styling from the stylesheet.
            ctrl.CssClass = "multiPage"
            Dim parser As IParserAccessor = ctrl
            ' Page views are added in the order Create, Connect, Log, which the tab strip relies
            ' on to map each tab to its view.
            parser.AddParsedSubObject(__BuildControl__control23())
            parser.AddParsedSubObject(__BuildControlCreateNewDatabase())
            parser.AddParsedSubObject(__BuildControl__control33())
            parser.AddParsedSubObject(__BuildControlConnectToExistingDatabase())
            parser.AddParsedSubObject(__BuildControl__control50())
            parser.AddParsedSubObject(__BuildControlDatabaseCreationLog())
            parser.AddParsedSubObject(__BuildControl__control53())
            Return ctrl
        End Function

        ''' <summary>
        ''' Opens the status bar: an outer table holding an 805-pixel inner table, whose left cell
        ''' starts with the "Status:" text.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control54() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                "        <table border=""0"" cellpadding=""0"" cellspacing=""0"">" & vbCrLf &
                "      <tr><td>" & vbCrLf &
                "       <table style=""width: 805px; padding-top: 8px;"">" & vbCrLf &
                "       <tr><td>" & vbCrLf &
                "       <div style=""text-align: left; float: left;"">" & vbCrLf &
                "        <div style=""float: left;"">Status:&nbsp;</div>")
            Return ctrl
        End Function

        ''' <summary>
        ''' Label that shows the connection test status next to "Status:".
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlStatusLabel() As Label
            Dim ctrl As New Label()
            StatusLabel = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "StatusLabel"
            ' Starts as "Not tested" on every first render. The status shown after a test has to
            ' be set by the code that runs the test.
            ctrl.Text = "Not tested"
            ' Floating left is set as a raw style attribute, so the label stays on the same line
            ' as the "Status:" div.
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "float: left;")
            Return ctrl
        End Function

        ''' <summary>
        ''' Renders the hidden loading image right after the status label, then closes the left cell
        ''' and opens the right-aligned cell for the buttons.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control55() As LiteralControl
            ' LoadingImage is plain HTML rather than a server control, so its id stays fixed for
            ' script. Its root-absolute src is not adjusted for an application virtual directory.
            Dim ctrl As New LiteralControl("<img id=""LoadingImage"" src=""/images/loading.gif"" alt="""" style=""display: none; float: left; padding-left: 5px;"" />" & vbCrLf &
                "       </div></td>" & vbCrLf &
                "       <td><div style=""text-align: right"">" & vbCrLf &
                "        ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Link that starts a connection test with the values typed on the current tab.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlTestConnectionButton() As LinkButton
            Dim ctrl As New LinkButton()
            TestConnectionButton = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "TestConnectionButton"
            ctrl.Text = "Test Connection"
            ctrl.CssClass = "stLink2"
            ctrl.CausesValidation = False
            ' The click posts back only when testDatabaseSettings returns true. A false result
            ' stops the request in the browser.
            ctrl.OnClientClick = "return testDatabaseSettings()"
            ' The tooltip describes the rule that the Next button is enabled only after a
            ' successful connection test. This control does not enforce that rule itself.
            ctrl.ToolTip = "Next button will be enabled after a successful Test Connection"
            Return ctrl
        End Function

        ''' <summary>
        ''' Whitespace between the two buttons.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control56() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "        ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Caption text for NextButton, attached as its child.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control57() As LiteralControl
            Dim ctrl As New LiteralControl("Next")
            Return ctrl
        End Function

        ''' <summary>
        ''' Link for moving on to the next setup step.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlNextButton() As LinkButton
            Dim ctrl As New LinkButton()
            NextButton = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "NextButton"
            ctrl.CssClass = "stLink2"
            ' This always returns false, so the link never posts back from its own click. Any
            ' server-side step has to be started by DisableNextButton in script.
            ctrl.OnClientClick = "DisableNextButton(); return false;"
            Dim caption As LiteralControl = __BuildControl__control57()
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(caption)
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the status bar tables and the content area, then the two containers left open by
        ''' __BuildControl__control12.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control58() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf &
                "        </div></td>" & vbCrLf &
                "       </tr>" & vbCrLf &
                "        </table>" & vbCrLf &
                "      </td></tr>" & vbCrLf &
                "    </table>   " & vbCrLf &
                vbCrLf &
                "    <br /><br />" & vbCrLf &
                "       " & vbCrLf &
                "        <!-- End of Content Area -->" & vbCrLf &
                "        <br /><br />" & vbCrLf &
                "        </div>" & vbCrLf &
                "            </div>" & vbCrLf &
                "        ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Creates the panel that holds all of the visible page content.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlMainPanel() As Telerik.Web.UI.RadAjaxPanel
            Dim ctrl As New Telerik.Web.UI.RadAjaxPanel()
            ' Every visible control sits inside this RadAjaxPanel, so postbacks from the tab strip
            ' and the buttons refresh the panel through AJAX instead of reloading the whole page.
            MainPanel = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "MainPanel"
            ' Width and height are both 100 percent of the containing element.
            ctrl.Width = New Unit(100, UnitType.Percentage)
            ctrl.Height = New Unit(100, UnitType.Percentage)
            ctrl.CssClass = "mainPanel"
            ' The inline overflow style lets the panel scroll when the content is taller than the
            ' 100% height set above.
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "overflow: auto;")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control12())
            parser.AddParsedSubObject(__BuildControlImage1())
            parser.AddParsedSubObject(__BuildControl__control13())
            parser.AddParsedSubObject(__BuildControlLinkButton1())
            parser.AddParsedSubObject(__BuildControl__control15())
            ' The reasons div comes right after the link that toggles it, directly under the intro
            ' text.
            parser.AddParsedSubObject(__BuildControlConnectionFailureReasons())
            parser.AddParsedSubObject(__BuildControl__control17())
            ' The tab strip and the multipage are siblings inside the panel, linked only through
            ' MultiPageID.
            parser.AddParsedSubObject(__BuildControlRadTabStrip1())
            parser.AddParsedSubObject(__BuildControl__control22())
            parser.AddParsedSubObject(__BuildControlRadMultiPage1())
            ' The status bar and buttons are added after the multipage rather than inside it, so
            ' they stay visible whichever tab is selected.
            parser.AddParsedSubObject(__BuildControl__control54())
            parser.AddParsedSubObject(__BuildControlStatusLabel())
            parser.AddParsedSubObject(__BuildControl__control55())
            parser.AddParsedSubObject(__BuildControlTestConnectionButton())
            parser.AddParsedSubObject(__BuildControl__control56())
            parser.AddParsedSubObject(__BuildControlNextButton())
            parser.AddParsedSubObject(__BuildControl__control58())
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes outerPageContainer after MainPanel.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control59() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "        </div>" & vbCrLf & "    ")
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the server form. The script manager comes first, then the AJAX manager, then the
        ''' containers and MainPanel, so the AJAX setup is in place before the controls that rely on
        ''' it.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlform1() As HtmlForm
            Dim ctrl As New HtmlForm()
            form1 = ctrl
            ctrl.ID = "form1"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(__BuildControl__control9())
            parser.AddParsedSubObject(__BuildControlRadScriptManager1())
            parser.AddParsedSubObject(__BuildControl__control10())
            parser.AddParsedSubObject(__BuildControlRadAjaxManager1())
            parser.AddParsedSubObject(__BuildControl__control11())
            parser.AddParsedSubObject(__BuildControlMainPanel())
            parser.AddParsedSubObject(__BuildControl__control59())
            Return ctrl
        End Function

        ''' <summary>
        ''' Closes the body and html tags as the last output of the page.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control60() As LiteralControl
            Dim ctrl As New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>")
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the whole page tree in render order. FrameworkInitialize calls it with Me, so
        ''' __ctrl is this page and every field assignment lands on this instance.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As setup_databasesettings_aspx)
            ' Set before any child control is added, so view state is encrypted on every request
            ' instead of only when a control asks for it.
            __ctrl.ViewStateEncryptionMode = ViewStateEncryptionMode.Always
            ' Culture is set up before any child is created, so culture-dependent values parsed
            ' below use the request's culture.
            InitializeCulture()
            Dim parser As IParserAccessor = __ctrl
            ' Children render in the order they are added: the doctype and opening html tag, then
            ' head, the body opening, the form, and the closing tags.
            parser.AddParsedSubObject(__BuildControl__control2())
            parser.AddParsedSubObject(__BuildControlHead1())
            parser.AddParsedSubObject(__BuildControl__control8())
            parser.AddParsedSubObject(__BuildControlform1())
            parser.AddParsedSubObject(__BuildControl__control60())
        End Sub

        ''' <summary>
        ''' Runs the page setup steps in a fixed order: base initialization, the resource pointer,
        ''' the control tree, then the file dependencies.
        ''' </summary>
        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            ' Lets the base class finish its own setup before this page attaches its controls.
            MyBase.FrameworkInitialize()
            ' Points the page at the resource loaded in the constructor. __RenderRadCodeBlock1
            ' reads from this pointer at offset 0 when the head renders.
            Me.SetStringResourcePointer(__stringResource, 0)
            ' Builds every control and assigns every named field. From here on, the code-behind
            ' can use them.
            __BuildControlTree(Me)
            ' The page is tied to both the .aspx and the .aspx.vb files listed in the constructor,
            ' so a change to either one invalidates this compiled page.
            AddWrappedFileDependencies(__fileDependencies)
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' This constant identifies the page type when view state is checked. Changing it makes
            ' view state posted from pages that were already rendered fail to match.
            Return 113985890
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            ' Hands the request straight to the base page, with no extra per-request handling
            ' here.
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace
