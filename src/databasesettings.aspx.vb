' Runs the database step of a web setup wizard. The user either creates a new database with a SQL
' login that can create databases, or points at an existing database with a login of their own.
' Test Connection resolves the server's host name and runs a small create-and-drop test, and Next
' is enabled only after that test passes. Next writes the login details into the account script
' and web.config, then runs the setup SQL scripts in a fixed order through one of three executors,
' each building an OLE DB connection string from the visible tab's text boxes. Progress goes to
' the DebugLog box and the install log, and the wizard stage is stored before the redirect.
Imports System.Threading
Imports System.Data.OleDb
Imports System.IO
Imports System.Net
Imports System.Web.HttpContext
Imports System.Net.Mail
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Drawing.Color
Imports System.Web.Configuration
Imports Telerik.Web.UI

''' <summary>
''' The class keeps no state of its own apart from the control references at the end. Every handler
''' reads the current tab's text boxes afresh, and Session holds the wizard stage and passive-node
''' flag across requests.
''' </summary>
Public Class setup_databasesettings
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' The setup work runs only on the first GET. Postbacks only re-seed the password boxes, so the
    ''' stage redirects and the template reset happen once per visit to the page.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not Page.IsPostBack Then
            ' These two reads come before the Session checks on SetupStage and PassiveNode further
            ' down.
            Passwordstate.Setup.Read_SetupStage()
            Passwordstate.Setup.Read_HighAvailabilityOption()
            ' The shared styling is written only on the first request. A Literal keeps its Text in
            ' view state, so it survives later postbacks.
            litHead.Text = System.Environment.NewLine + Passwordstate.Common.ReturnCSSStyling()

            Passwordstate.Setup.UpdateInstallLogFile("Database Settings page starting to load.")

            ' 2880 minutes is 48 hours, so the wizard's session values outlast long pauses between
            ' the steps of this page.
            Session.Timeout = 2880

            ' Response.Redirect with default arguments ends the response. When this check fires,
            ' the passive-node check below is never reached, and a visitor who arrives out of
            ' stage order goes back to setupstage.aspx.
            If Session("SetupStage") <> "Database Settings" Then Response.Redirect("/setup/setupstage.aspx")
            ' A Nothing session value compares as False in this late-bound comparison. Only an
            ' explicit True sends the request to the high-availability variant of this page.
            If Session("PassiveNode") = True Then Response.Redirect("/setup/databasesettings_ha.aspx")

            ' Restores the placeholder copies of the account scripts on every fresh visit. Without
            ' it, a script already filled with an earlier generated password would stay on disk,
            ' and ModifyScriptFiles would find no placeholders to replace.
            CopySQLAccountFiles()

            DatabaseServerName.Focus()

            ' Next stays unusable until TestDatabaseConnection or TestDatabaseConnection2 succeeds
            ' and re-enables it. Enabled is kept in view state, so the setting holds across the
            ' Ajax postbacks in between.
            NextButton.Enabled = False
            NextButton.OnClientClick = Nothing
            NextButton.CssClass = "stLink2_Disabled"

            Passwordstate.Setup.UpdateInstallLogFile("Database Settings page finished loading.")
        Else
            ' ASP.NET does not render a password-mode TextBox's Text back to the browser. Writing
            ' it out as the value attribute keeps the typed password across each postback;
            ' otherwise the box returns empty and the next Test Connection or Next would send a
            ' blank password.
            Password.Attributes.Add("value", Password.Text)
            Password2.Attributes.Add("value", Password2.Text)
        End If

    End Sub


    ''' <summary>
    ''' Overwrites the working create_sql_account.sql and create_sql_account_ha.sql with their
    ''' master_files templates. When a template is missing, the working file is left untouched. The
    ''' overwrite flag means repeated calls give the same result, and ModifyScriptFiles depends on
    ''' the placeholders these templates hold.
    ''' </summary>
    Sub CopySQLAccountFiles()
        Dim ScriptFilesFullPath As String = ""
        Dim MasterScriptFilesFullPath As String = ""
        ' Physical path of the application root. The four paths below are built onto it by string
        ' concatenation.
        Dim RootDirectory As String = Server.MapPath("~")


        ' ******** Create sql account files ******** 

        MasterScriptFilesFullPath = RootDirectory & "setup\scripts\master_files\create_sql_account.sql"

        ' The working copy sits one folder above master_files. This is the file ModifyScriptFiles
        ' rewrites and ApplyDBScripts later runs.
        ScriptFilesFullPath = RootDirectory & "setup\scripts\create_sql_account.sql"
        If File.Exists(MasterScriptFilesFullPath) Then
            File.Copy(MasterScriptFilesFullPath, ScriptFilesFullPath, True)
        End If

        ' The high-availability variant is refreshed the same way, so it also starts from its
        ' template.
        MasterScriptFilesFullPath = RootDirectory & "setup\scripts\master_files\create_sql_account_ha.sql"

        ScriptFilesFullPath = RootDirectory & "setup\scripts\create_sql_account_ha.sql"
        If File.Exists(MasterScriptFilesFullPath) Then
            File.Copy(MasterScriptFilesFullPath, ScriptFilesFullPath, True)
        End If

    End Sub


    ''' <summary>
    ''' Runs one of two fixed pipelines, chosen by the visible tab: substitute the settings, run the
    ''' scripts, store the next stage, redirect. An exception from ApplyDBScripts or ApplyDBScripts2
    ''' escapes this handler, so the stage write and redirect are skipped and the wizard stays on
    ''' this step.
    ''' </summary>
    Protected Sub NextButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles NextButton.Click
        Dim Tab As String

        Passwordstate.Setup.UpdateInstallLogFile("Next button on Database Settings page clicked.")

        ' Determine which tab is being displayed in the browser
        Tab = GetSelectedTab()

        ' Only the exact caption for tab index 0 selects the create path. Any other value,
        ' including the empty string that GetSelectedTab returns for an unmapped index, runs the
        ' existing-database path.
        If Tab = "Create New Database" Then
            DebugLog.Text = ""
            DebugLog.Text = "Starting creation of database..." & vbCr

            ' Modify the create_sql_account.sql and web.config files as needed
            DebugLog.Text = DebugLog.Text & "Starting execution of ModifyScriptFiles()..." & vbCr
            Passwordstate.Setup.UpdateInstallLogFile("Started executing ModifyScriptFiles() on 'Create New Database' tab.")
            ' The substitution has to finish before ApplyDBScripts, because that method runs
            ' create_sql_account.sql as it stands on disk. ModifyScriptFiles catches and reports
            ' its own errors; after a failed substitution Next stops here, before any script runs.
            If Not ModifyScriptFiles() Then Exit Sub
            Passwordstate.Setup.UpdateInstallLogFile("Finished executing ModifyScriptFiles() on 'Create New Database' tab.")
            DebugLog.Text = DebugLog.Text & "Finished execution of ModifyScriptFiles()..." & vbCr

            ' Apply the database script files to the database
            DebugLog.Text = DebugLog.Text & "Starting execution of ApplyDBScripts()..." & vbCr
            Passwordstate.Setup.UpdateInstallLogFile("Started executing ApplyDBScripts() on 'Create New Database' tab.")
            ' Runs create_database.sql, create_tables.sql, the data scripts (on a non-passive
            ' node) and finally the substituted account script. Each script uses a new connection
            ' built from the first tab's fields.
            ApplyDBScripts()
            Passwordstate.Setup.UpdateInstallLogFile("Finished executing ApplyDBScripts() on 'Create New Database' tab.")
            DebugLog.Text = DebugLog.Text & "Finished execution of ApplyDBScripts()..." & vbCr

            ' The stage is stored before the redirect because Redirect ends the response and
            ' nothing after it runs. A Nothing PassiveNode value counts as False and takes this
            ' branch.
            If Session("PassiveNode") = False Then
                Passwordstate.Setup.Write_SetupStage("System Settings")
                Response.Redirect("/setup/systemsettings.aspx")
            Else
                Passwordstate.Setup.Write_SetupStage("Setup Complete")
                ' A relative URL, resolved against this page's folder, while the other branch uses
                ' a rooted path.
                Response.Redirect("setupcomplete_ha.aspx")
            End If

        Else
            DebugLog.Text = ""
            DebugLog.Text = "Starting creation Of tables..." & vbCr

            ' Modify the web.config file as needed
            DebugLog.Text = DebugLog.Text & "Starting execution Of ModifyScriptFiles()..." & vbCr

            Passwordstate.Setup.UpdateInstallLogFile("Started executing ModifyScriptFiles2() on 'Connect to Existing Database' tab.")
            Passwordstate.Setup.UpdateInstallLogFile("Database Location " & DBLocation.SelectedValue & " selected.")
            ' Only web.config is rewritten on this path. No account script is prepared, because
            ' the login the user typed goes straight into the connection settings. A False return
            ' stops Next before any script runs.
            If Not ModifyScriptFiles2() Then Exit Sub
            Passwordstate.Setup.UpdateInstallLogFile("Finished executing ModifyScriptFiles2() on 'Connect to Existing Database' tab.")
            DebugLog.Text = DebugLog.Text & "Finished execution of ModifyScriptFiles()..." & vbCr

            ' Apply the database script files to the database
            DebugLog.Text = DebugLog.Text & "Starting execution of ApplyDBScripts()..." & vbCr

            Passwordstate.Setup.UpdateInstallLogFile("Started executing ApplyDBScripts2() on 'Connect to Existing Database' tab.")
            ' No database or login is created here. Tables and data go into the named database
            ' through ExecuteDBScript2, after an Azure rewrite of some scripts when DBLocation is
            ' 1.
            ApplyDBScripts2()
            Passwordstate.Setup.UpdateInstallLogFile("Finished executing ApplyDBScripts2() on 'Connect to Existing Database' tab.")
            DebugLog.Text = DebugLog.Text & "Finished execution of ApplyDBScripts()..." & vbCr

            If Session("PassiveNode") = False Then
                Passwordstate.Setup.Write_SetupStage("System Settings")
                Response.Redirect("/setup/systemsettings.aspx")
            Else
                Passwordstate.Setup.Write_SetupStage("Setup Complete")
                Response.Redirect("setupcomplete_ha.aspx")
            End If
        End If

    End Sub


    ''' <summary>
    ''' Checks the input, resolves the server's host name, then runs a small create-and-drop test.
    ''' Only a fully passing test enables Next. Failures show in StatusLabel, DebugLog and an Ajax
    ''' alert, and Next keeps whatever state it had.
    ''' </summary>
    Protected Sub TestConnectionButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TestConnectionButton.Click

        Dim Tab As String

        ' Determine which tab is being displayed in the browser
        Tab = GetSelectedTab()

        ' Clear out information that may have been saved from a previous execution
        DebugLog.Text = ""

        ' attempt to query the IP Address of the Database Server
        DebugLog.Text = "Resolving host name of database server..." & vbCr

        ' Check the server, instance, login and database names on both tabs for semicolons
        If DatabaseServerName.Text.IndexOf(";") <> -1 Or InstanceName.Text.IndexOf(";") <> -1 Or SQLLoginName.Text.IndexOf(";") <> -1 Or
           DatabaseServerName2.Text.IndexOf(";") <> -1 Or InstanceName2.Text.IndexOf(";") <> -1 Or SQLLoginName2.Text.IndexOf(";") <> -1 Or DatabaseName.Text.IndexOf(";") <> -1 Then
            ' Fields on both tabs are checked whichever tab is showing, because every connection
            ' string is built by plain concatenation with semicolon separators. For example, a
            ' server name of db01;x would end the Data Source value early. Passwords are checked
            ' separately in the two test methods.
            RadAjaxManager1.Alert("Please do not use semicolons in any of the fields on this screen as it interferes with database connection strings.")
        Else
            If Tab = "Create New Database" Then
                ' The If tests the lookup result before calling the test, so a failed resolution
                ' skips the SQL test entirely and Next stays disabled.
                Passwordstate.Setup.UpdateInstallLogFile("Started Database 'Test Connection' on 'Create New Database' tab.")

                ' Attempt to Connect to the Database we just set user credentials up against
                If QueryDBServerIPAddress() = True Then TestDatabaseConnection()

                Passwordstate.Setup.UpdateInstallLogFile("Finished Database 'Test Connection' on 'Create New Database' tab.")
            Else
                Passwordstate.Setup.UpdateInstallLogFile("Started Database 'Test Connection' on 'Connect to Existing Database' tab.")

                ' Attempt to Connect to the Database we just set user credentials up against
                If QueryDBServerIPAddress2() = True Then TestDatabaseConnection2()

                Passwordstate.Setup.UpdateInstallLogFile("Finished Database 'Test Connection' on 'Connect to Existing Database' tab.")
            End If
        End If

    End Sub


    ''' <summary>
    ''' Maps RadMultiPage1.SelectedIndex to the captions that both click handlers compare against.
    ''' Index 0 and index 1 are the only mapped values; any other index returns an empty string.
    ''' </summary>
    Function GetSelectedTab() As String
        Dim stTab As String
        stTab = ""

        If RadMultiPage1.SelectedIndex = 0 Then stTab = "Create New Database"
        If RadMultiPage1.SelectedIndex = 1 Then stTab = "Connect To Existing Database"

        Return stTab
    End Function


    ''' <summary>
    ''' Writes the generated account into create_sql_account.sql and web.config. Returns False,
    ''' after reporting the error, when either file cannot be read or written.
    ''' </summary>
    Function ModifyScriptFiles() As Boolean

        ' The SQL script and web.config receive the same generated password in one pass. The login
        ' that create_sql_account.sql creates therefore matches the credentials written into
        ' web.config.
        Try
            ' The login name is fixed, so every run substitutes the same name into both files.
            Dim DBLoginName As String = "passwordstate_user"
            ' Generated once per call and reused for both files. A second call would produce a
            ' different value, so both substitutions must come from this single variable.
            Dim DBUserPassword As String = Passwordstate.RandomPassword.Generate(True, False, 20, 20, True, True, True, False, False, True, "!$#%!$#%", False, "", 1, 8, "P", "D", 0, "", False, "")
            Dim StreamReader As StreamReader
            Dim ScriptFilesFullPath As String = ""
            Dim ScriptFileContents As String = ""        ' holds the contents of each file before the placeholders are replaced
            Dim ScriptFileResults As String = ""         ' holds the results of the replacements

            ' ******** Modify contents of sql account files ******** 

            ScriptFilesFullPath = Server.MapPath("/setup/scripts/create_sql_account.sql")

            ' Open related file and read the create
            StreamReader = File.OpenText(ScriptFilesFullPath)
            ScriptFileContents = StreamReader.ReadToEnd()

            ' Add the new account password and name to the file
            ScriptFileResults = ScriptFileContents.Replace("[SQLLOGINNAME]", DBLoginName)
            ' Replace swaps every occurrence. If the file no longer holds [PASSWORD] because it
            ' was already filled in, the text passes through unchanged and the old password stays.
            ScriptFileResults = ScriptFileResults.Replace("[PASSWORD]", DBUserPassword)

            ' The reader must be closed before WriteTextFile reopens the same file for writing, or
            ' CreateText would fail on the open handle.
            StreamReader.Close()
            StreamReader.Dispose()

            ' Update the script file
            WriteTextFile("/setup/scripts/create_sql_account.sql", ScriptFileResults)

            ' ******** Modify the web.config file with the new database server name and sql account details ******** 

            ScriptFilesFullPath = Server.MapPath("/web.config")

            ' Open related file and read the create
            StreamReader = File.OpenText(ScriptFilesFullPath)
            ScriptFileContents = StreamReader.ReadToEnd()

            ' Determine SQL Instance, and connection string name
            Dim SQLServerName As String = ""

            ' Same server-name rule as ExecuteDBScript: an empty instance, or MSSQLSERVER in any
            ' letter case, gives the bare server; anything else gives server\instance. For
            ' example, db01 with SQLEXPRESS gives db01\SQLEXPRESS, and db01 with mssqlserver gives
            ' db01.
            If (InstanceName.Text <> "") Then
                If (InstanceName.Text.ToLower = "mssqlserver") Then
                    SQLServerName = DatabaseServerName.Text
                Else
                    SQLServerName = DatabaseServerName.Text & "\" & InstanceName.Text
                End If
            Else
                SQLServerName = DatabaseServerName.Text
            End If

            ' Add the new account password and name to the file
            ScriptFileResults = ScriptFileContents.Replace("[SQLLOGINNAME]", DBLoginName)
            ScriptFileResults = ScriptFileResults.Replace("[PASSWORD]", DBUserPassword)
            ' SecurityElement.Escape turns <, >, &, double quote and apostrophe into XML entities,
            ' so the server name cannot break the markup of web.config.
            ScriptFileResults = ScriptFileResults.Replace("[SERVERNAME]", System.Security.SecurityElement.Escape(SQLServerName))

            ' Close and reset the reader
            StreamReader.Close()
            ' Closed before the write below for the same reason as the script file: CreateText
            ' needs the file free.
            StreamReader.Dispose()

            ' Update the web.config file with the settings above
            WriteTextFile("/web.config", ScriptFileResults)
            ' True only once both files have been written. A failure reading or writing either
            ' file goes to the handler below instead.
            Return True

        Catch exp As Exception
            ' HtmlEncode keeps the exception text from being read as markup in the label. DebugLog
            ' is a TextBox, which encodes its own value when it renders.
            StatusLabel.Text = HttpUtility.HtmlEncode(exp.Message)
            DebugLog.Text = DebugLog.Text & exp.Message
            RadAjaxManager1.Alert("An error has occurred testing the login credentials you specified. Please either check the help documentation on this screen, or look on the 'Database Creation Log' tab for error details.")
            ' Puts the placeholders back into create_sql_account.sql, so that Next again writes
            ' one new password into both files.
            CopySQLAccountFiles()
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Rewrites web.config for the existing-database tab, using the login, password and database
    ''' name the user typed. Returns False, after reporting the error, when web.config cannot be
    ''' read or written.
    ''' </summary>
    Function ModifyScriptFiles2() As Boolean
        ' ******** Modify the web.config file with the new Database Server Name, Database Name and SQL Account details ******** 

        ' Open related file and read the create
        Try
            Dim ScriptFilesFullPath As String = ""
            Dim ScriptFileContents As String = ""        ' holds the contents of each file before the placeholders are replaced
            Dim ScriptFileResults As String = ""         ' holds the results of the replacements

            ScriptFilesFullPath = Server.MapPath("/web.config")
            ' This path reads only web.config, so a failure here leaves the account script as it
            ' was.
            Dim StreamReader As StreamReader = File.OpenText(ScriptFilesFullPath)
            ScriptFileContents = StreamReader.ReadToEnd()

            ' Determine SQL Instance, and connection string name
            Dim SQLServerName As String = ""

            ' Same instance rule as ModifyScriptFiles, applied to the second tab's server and
            ' instance boxes.
            If (InstanceName2.Text <> "") Then
                If (InstanceName2.Text.ToLower = "mssqlserver") Then
                    SQLServerName = DatabaseServerName2.Text
                Else
                    SQLServerName = DatabaseServerName2.Text & "\" & InstanceName2.Text
                End If
            Else
                SQLServerName = DatabaseServerName2.Text
            End If

            ' Add the new account password and name to the file
            ScriptFileResults = ScriptFileContents.Replace("[SQLLOGINNAME]", System.Security.SecurityElement.Escape(SQLLoginName2.Text))

            ' The login and password come from the user and are XML-escaped for web.config.
            ' ExecuteDBScript2 uses the raw values in its own connection string.
            ScriptFileResults = ScriptFileResults.Replace("[PASSWORD]", System.Security.SecurityElement.Escape(Password2.Text))

            ScriptFileResults = ScriptFileResults.Replace("[SERVERNAME]", System.Security.SecurityElement.Escape(SQLServerName))
            ' This matches only while web.config still holds that exact default catalog text;
            ' otherwise the catalog is left unchanged. For example, a DatabaseName of pwdb turns
            ' the default setting into Initial Catalog=pwdb.
            ScriptFileResults = ScriptFileResults.Replace("Initial Catalog=passwordstate", "Initial Catalog=" & System.Security.SecurityElement.Escape(DatabaseName.Text))


            ' Close and reset the reader
            StreamReader.Close()
            StreamReader.Dispose()

            ' Update the web.config file with the settings above
            WriteTextFile("/web.config", ScriptFileResults)
            Return True

        Catch exp As Exception
            StatusLabel.Text = HttpUtility.HtmlEncode(exp.Message)
            DebugLog.Text = DebugLog.Text & exp.Message
            RadAjaxManager1.Alert("An error has occurred testing the login credentials you specified. Please either check the help documentation on this screen, or look on the 'Database Creation Log' tab for error details.")
            ' No template restore is needed, since this path never touched the account script.
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Takes an application-relative path and maps it. File.CreateText replaces any existing file.
    ''' Errors are passed back to the caller, which reports them in DebugLog.
    ''' </summary>
    Sub WriteTextFile(ByVal strFileNameAndPath As String, ByVal strContents As String)
        ' ******** Write out to the updated sql scripts ******** 
        Dim FilePath As String = Server.MapPath(strFileNameAndPath)
        ' CreateText creates the file or empties an existing one and writes UTF-8 without a
        ' byte-order mark. The whole file is replaced by the string the caller built.
        Dim FileWriter As StreamWriter = File.CreateText(FilePath)

        FileWriter.Write(strContents)
        FileWriter.Flush()

        FileWriter.Close()
    End Sub


    ''' <summary>
    ''' Returns True once DNS resolves the host part of the first tab's server name; it does not
    ''' contact SQL Server. An empty name sets StatusLabel and returns False without an alert, and a
    ''' lookup failure is caught and reported.
    ''' </summary>
    Function QueryDBServerIPAddress() As Boolean

        Dim IPHostEntry As System.Net.IPHostEntry
        Dim DBServerIPAddress() As System.Net.IPAddress
        Dim oneIPAddress As System.Net.IPAddress
        Dim DBServerIPAddressString As String = ""
        Dim ReturnValue As Boolean = False

        Try
            If (DatabaseServerName.Text <> "") Then

                Thread.Sleep(1000)

                ' check for a port number 
                Dim strServerName As String = DatabaseServerName.Text
                Dim intPositionOfComma As Integer = 0

                ' A comma marks the host,port form. For example, sql01,1433 gives index 5, and
                ' Left keeps the first five characters, sql01, which is what DNS can resolve.
                ' Without a comma, the whole name is looked up.
                intPositionOfComma = strServerName.IndexOf(",")

                If intPositionOfComma <> -1 Then
                    strServerName = Left(strServerName, intPositionOfComma)
                End If

                ' hook onto the DNS hostname and query for IP addresses
                Dns.GetHostEntry(strServerName)

                ' retrieve the host entry 
                IPHostEntry = Dns.GetHostEntry(strServerName)

                ' retrieve the address list 
                DBServerIPAddress = IPHostEntry.AddressList

                ' The addresses are joined into one string with no separator. ReturnValue does not
                ' depend on how many there are.
                For Each oneIPAddress In DBServerIPAddress
                    DBServerIPAddressString = DBServerIPAddressString + oneIPAddress.ToString
                Next

                ' Reaching this line means GetHostEntry did not throw, and that is the whole
                ' success test.
                ReturnValue = True

            Else
                StatusLabel.Text = "Please specify a server host name"
            End If

        Catch exp As Exception
            ' Any exception from the lookup, such as an unknown host, ends up here. ReturnValue
            ' stays False, so the caller runs no SQL test.
            StatusLabel.Text = "Could not query the server's IP Address. Please check the server name again."
            DebugLog.Text = DebugLog.Text + exp.Message
            RadAjaxManager1.Alert("An error has occurred testing the login credentials you specified. Please either check the help documentation on this screen, or look on the 'Database Creation Log' tab for error details.")
        End Try

        Return ReturnValue

    End Function


    ''' <summary>
    ''' Same lookup as QueryDBServerIPAddress, applied to the existing-database tab's server box.
    ''' </summary>
    Function QueryDBServerIPAddress2() As Boolean

        Dim IPHostEntry As System.Net.IPHostEntry
        Dim DBServerIPAddress() As System.Net.IPAddress
        Dim oneIPAddress As System.Net.IPAddress
        Dim DBServerIPAddressString As String = ""
        Dim ReturnValue As Boolean = False

        Try
            If (DatabaseServerName2.Text <> "") Then

                Thread.Sleep(1000)

                ' check for a port number 
                Dim strServerName As String = DatabaseServerName2.Text
                Dim intPositionOfComma As Integer = 0

                intPositionOfComma = strServerName.IndexOf(",")

                If intPositionOfComma <> -1 Then
                    ' Strips the port the same way. For example, db02,14330 becomes db02.
                    strServerName = Left(strServerName, intPositionOfComma)
                End If

                ' hook onto the DNS hostname and query for IP addresses
                Dns.GetHostEntry(strServerName)

                ' retrieve the host entry 
                IPHostEntry = Dns.GetHostEntry(strServerName)

                ' retrieve the address list 
                DBServerIPAddress = IPHostEntry.AddressList

                For Each oneIPAddress In DBServerIPAddress
                    DBServerIPAddressString = DBServerIPAddressString + oneIPAddress.ToString
                Next

                ReturnValue = True

            Else
                StatusLabel.Text = "Please specify a server host name"
            End If

        Catch exp As Exception
            StatusLabel.Text = "Could not query the server's IP Address. Please check the server name again."
            DebugLog.Text = DebugLog.Text + exp.Message
            RadAjaxManager1.Alert("An error has occurred testing the login credentials you specified. Please either check the help documentation on this screen, or look on the 'Database Creation Log' tab for error details.")
        End Try

        Return ReturnValue

    End Function


    ''' <summary>
    ''' Proves the first tab's login can create, alter and drop a database, the rights
    ''' ApplyDBScripts later needs for create_database.sql. The three statements run in master, each
    ''' on its own connection, and an exception from any of them skips the code that enables Next.
    ''' </summary>
    Sub TestDatabaseConnection()
        Dim boolSpecialCharacterFound As Boolean = False
        Dim stPassword As String = ""

        Try
            ' Check the password for any special characters that may cause issues
            stPassword = Password.Text

            ' Chr codes 34, 38, 60, 62, 94 and 59 are the double quote, ampersand, less-than,
            ' greater-than, caret and semicolon named in the alert below. A password containing
            ' any of them gets the alert and no SQL is run.
            If stPassword.Contains(Chr(34)) Or stPassword.Contains(Chr(38)) Or stPassword.Contains(Chr(60)) Or stPassword.Contains(Chr(62)) Or stPassword.Contains(Chr(94)) Or stPassword.Contains(Chr(59)) Then boolSpecialCharacterFound = True

            If boolSpecialCharacterFound = True Then
                RadAjaxManager1.Alert("It appears your Password contains special characters which causes issues with database connection strings. Please avoid using the following characters \""\&\<\>\^\;")
            Else
                DebugLog.Text = DebugLog.Text & "Executing creation of temporary database..." & vbCr
                ' Create Database
                ExecuteDBScriptWithoutUSE("CREATE DATABASE [passwordstate_permtest]")
                ' Setting the recovery model exercises ALTER DATABASE permission on top of CREATE.
                ExecuteDBScriptWithoutUSE("ALTER DATABASE [passwordstate_permtest] SET RECOVERY FULL")
                ExecuteDBScriptWithoutUSE("DROP DATABASE [passwordstate_permtest]")

                DebugLog.Text = DebugLog.Text & "Finished creation of temporary database..." & vbCr

                DebugLog.Text = DebugLog.Text & "Test Connection successfully finished." & vbCr
                StatusLabel.Text = "Connection Okay"

                ' Clearing the raw OnClick attribute means no older click script is combined with
                ' the new one. Because the client handler ends in return false, the browser skips
                ' the LinkButton's own postback script after DisableNextButton runs.
                NextButton.Enabled = True
                NextButton.Attributes.Item("OnClick") = ""
                NextButton.OnClientClick = "DisableNextButton(); return false;"
                NextButton.CssClass = "stLink2"

                ' Disabling Test Connection keeps the passed test from being rerun on this page
                ' view. Like Next, these settings persist in view state.
                TestConnectionButton.Enabled = False
                TestConnectionButton.OnClientClick = Nothing
                TestConnectionButton.CssClass = "stLink2_Disabled"
            End If
        Catch exp As Exception
            DebugLog.Text = DebugLog.Text & exp.Message
            StatusLabel.Text = "Connection error to the database - please see help instructions above."
            RadAjaxManager1.Alert("An error has occurred testing the login credentials you specified. Please either check the help documentation on this screen, or look on the 'Database Creation Log' tab for error details.")
        End Try

    End Sub


    ''' <summary>
    ''' Proves the second tab's login can create and drop a table inside the named database, which
    ''' ApplyDBScripts2 relies on for create_tables.sql. No database is created, because this path
    ''' works in a database that must already exist.
    ''' </summary>
    Sub TestDatabaseConnection2()
        Dim boolSpecialCharacterFound As Boolean = False
        Dim stPassword As String = ""

        Try
            ' Check the password for any special characters that may cause issues
            stPassword = Password2.Text

            ' Same character check as TestDatabaseConnection, applied to the second tab's
            ' password.
            If stPassword.Contains(Chr(34)) Or stPassword.Contains(Chr(38)) Or stPassword.Contains(Chr(60)) Or stPassword.Contains(Chr(62)) Or stPassword.Contains(Chr(94)) Or stPassword.Contains(Chr(59)) Then boolSpecialCharacterFound = True

            If boolSpecialCharacterFound = True Then
                RadAjaxManager1.Alert("It appears your Password contains special characters which causes issues with database connection strings. Please avoid using the following characters \""\&\<\>\^\;")
            Else
                ' Create Table
                DebugLog.Text = DebugLog.Text & "Executing creation of temporary table..." & vbCr

                ' Runs in the database named by DatabaseName through ExecuteDBScript2. If CREATE
                ' succeeds and DROP fails, tmpTable stays, and the next test's CREATE of it fails.
                ExecuteDBScript2("CREATE Table [tmpTable]([ID] [int])")
                ExecuteDBScript2("DROP Table [tmpTable]")

                DebugLog.Text = DebugLog.Text & "Finished creation of temporary table..." & vbCr

                DebugLog.Text = DebugLog.Text & "Test Connection successfully finished." & vbCr
                StatusLabel.Text = "Connection Okay"

                NextButton.Enabled = True
                NextButton.Attributes.Item("OnClick") = ""
                NextButton.OnClientClick = "DisableNextButton(); return false;"
                NextButton.CssClass = "stLink2"

                TestConnectionButton.Enabled = False
                TestConnectionButton.OnClientClick = Nothing
                TestConnectionButton.CssClass = "stLink2_Disabled"
            End If
        Catch exp As Exception
            DebugLog.Text = DebugLog.Text & exp.Message
            StatusLabel.Text = "Connection error to the database - please see help instructions above."
            RadAjaxManager1.Alert("An error has occurred testing the login credentials you specified. Please either check the help documentation on this screen, or look on the 'Database Creation Log' tab for error details.")
        End Try

    End Sub

    ''' <summary>
    ''' Runs the new-database scripts in a fixed order, each read whole from disk and sent as a
    ''' single command. Nothing here catches exceptions, so a failing script stops the sequence and
    ''' the changes made by earlier scripts stay. Every call opens a new connection with the first
    ''' tab's credentials.
    ''' </summary>
    Sub ApplyDBScripts()

        Dim StreamReader As StreamReader
        Dim DBScriptFilesFullPath As String
        Dim ScriptFileContents As String

        ' Run the /setup/scripts/create_database.sql file
        DebugLog.Text = DebugLog.Text & "Executing script /setup/scripts/create_database.sql..." & vbCr

        ' Sent without the USE prefix, so it runs in master, the connection's catalog. Every later
        ' script in this method gets the prefix and depends on this one having run first.
        DBScriptFilesFullPath = Server.MapPath("/setup/scripts/create_database.sql")
        StreamReader = File.OpenText(DBScriptFilesFullPath)
        ScriptFileContents = StreamReader.ReadToEnd()

        StreamReader.Close()
        StreamReader.Dispose()

        ' Execute SQL
        ExecuteDBScriptWithoutUSE(ScriptFileContents)

        ' Run the /setup/scripts/create_tables.sql file
        DebugLog.Text = DebugLog.Text & "Executing script /setup/scripts/create_tables.sql..." & vbCr

        ' ExecuteDBScript puts a USE line for the fixed database ahead of the script, so the
        ' tables land there even though the connection opens in master.
        DBScriptFilesFullPath = Server.MapPath("/setup/scripts/create_tables.sql")
        StreamReader = File.OpenText(DBScriptFilesFullPath)
        ScriptFileContents = StreamReader.ReadToEnd()

        StreamReader.Close()
        StreamReader.Dispose()

        ' Execute SQL
        ExecuteDBScript(ScriptFileContents)

        ' The data scripts run only when the PassiveNode session value is not True; a Nothing
        ' value counts as False here.
        If Session("PassiveNode") = False Then

            ' Run the /setup/scripts/insert_data.sql file
            DebugLog.Text = DebugLog.Text & "Executing script /setup/scripts/insert_data.sql..." & vbCr

            DBScriptFilesFullPath = Server.MapPath("/setup/scripts/insert_data.sql")
            StreamReader = File.OpenText(DBScriptFilesFullPath)
            ScriptFileContents = StreamReader.ReadToEnd()

            StreamReader.Close()
            StreamReader.Dispose()

            ' [DBLocationValue] is replaced with the chosen radio value before execution. For
            ' example, a SelectedValue of 1 puts 1 wherever the placeholder appears. No Azure
            ' rewrite is applied on this path.
            ScriptFileContents = ScriptFileContents.Replace("[DBLocationValue]", DBLocation.SelectedValue)

            ' Execute SQL
            ExecuteDBScript(ScriptFileContents)

            ' Run the /setup/scripts/insert_data_words1.sql file
            DebugLog.Text = DebugLog.Text & "Executing script /setup/scripts/insert_data_words1.sql..." & vbCr

            ' The ten word scripts run one after another in numeric order, each through
            ' ExecuteDBScript against the same database.
            DBScriptFilesFullPath = Server.MapPath("/setup/scripts/insert_data_words1.sql")
            StreamReader = File.OpenText(DBScriptFilesFullPath)
            ScriptFileContents = StreamReader.ReadToEnd()

            StreamReader.Close()
            StreamReader.Dispose()

            ' Execute SQL
            ExecuteDBScript(ScriptFileContents)

            ' Run the /setup/scripts/insert_data_words2.sql file
            DebugLog.Text = DebugLog.Text & "Executing script /setup/scripts/insert_data_words2.sql..." & vbCr

            DBScriptFilesFullPath = Server.MapPath("/setup/scripts/insert_data_words2.sql")
            StreamReader = File.OpenText(DBScriptFilesFullPath)
            ScriptFileContents = StreamReader.ReadToEnd()

            StreamReader.Close()
            StreamReader.Dispose()

            ' Execute SQL
            ExecuteDBScript(ScriptFileContents)


            ' Run the /setup/scripts/insert_data_words3.sql file
            DebugLog.Text = DebugLog.Text & "Executing script /setup/scripts/insert_data_words3.sql..." & vbCr

            DBScriptFilesFullPath = Server.MapPath("/setup/scripts/insert_data_words3.sql")
            StreamReader = File.OpenText(DBScriptFilesFullPath)
            ScriptFileContents = StreamReader.ReadToEnd()

            StreamReader.Close()
            StreamReader.Dispose()

            ' Execute SQL
            ExecuteDBScript(ScriptFileContents)


            ' Run the /setup/scripts/insert_data_words4.sql file
            DebugLog.Text = DebugLog.Text & "Executing script /setup/scripts/insert_data_words4.sql..." & vbCr

            DBScriptFilesFullPath = Server.MapPath("/setup/scripts/insert_data_words4.sql")
            StreamReader = File.OpenText(DBScriptFilesFullPath)
            ScriptFileContents = StreamReader.ReadToEnd()

            StreamReader.Close()
            StreamReader.Dispose()

            ' Execute SQL
            ExecuteDBScript(ScriptFileContents)

            ' Run the /setup/scripts/insert_data_words5.sql file
            DebugLog.Text = DebugLog.Text & "Executing script /setup/scripts/insert_data_words5.sql..." & vbCr

            DBScriptFilesFullPath = Server.MapPath("/setup/scripts/insert_data_words5.sql")
            StreamReader = File.OpenText(DBScriptFilesFullPath)
            ScriptFileContents = StreamReader.ReadToEnd()

            StreamReader.Close()
            StreamReader.Dispose()

            ' Execute SQL
            ExecuteDBScript(ScriptFileContents)


            ' Run the /setup/scripts/insert_data_words6.sql file
            DebugLog.Text = DebugLog.Text & "Executing script /setup/scripts/insert_data_words6.sql..." & vbCr

            DBScriptFilesFullPath = Server.MapPath("/setup/scripts/insert_data_words6.sql")
            StreamReader = File.OpenText(DBScriptFilesFullPath)
            ScriptFileContents = StreamReader.ReadToEnd()

            StreamReader.Close()
            StreamReader.Dispose()

            ' Execute SQL
            ExecuteDBScript(ScriptFileContents)

            ' Run the /setup/scripts/insert_data_words7.sql file
            DebugLog.Text = DebugLog.Text & "Executing script /setup/scripts/insert_data_words7.sql..." & vbCr

            DBScriptFilesFullPath = Server.MapPath("/setup/scripts/insert_data_words7.sql")
            StreamReader = File.OpenText(DBScriptFilesFullPath)
            ScriptFileContents = StreamReader.ReadToEnd()

            StreamReader.Close()
            StreamReader.Dispose()

            ' Execute SQL
            ExecuteDBScript(ScriptFileContents)


            ' Run the /setup/scripts/insert_data_words8.sql file
            DebugLog.Text = DebugLog.Text & "Executing script /setup/scripts/insert_data_words8.sql..." & vbCr

            DBScriptFilesFullPath = Server.MapPath("/setup/scripts/insert_data_words8.sql")
            StreamReader = File.OpenText(DBScriptFilesFullPath)
            ScriptFileContents = StreamReader.ReadToEnd()

            StreamReader.Close()
            StreamReader.Dispose()

            ' Execute SQL
            ExecuteDBScript(ScriptFileContents)

            ' Run the /setup/scripts/insert_data_words9.sql file
            DebugLog.Text = DebugLog.Text & "Executing script /setup/scripts/insert_data_words9.sql..." & vbCr

            DBScriptFilesFullPath = Server.MapPath("/setup/scripts/insert_data_words9.sql")
            StreamReader = File.OpenText(DBScriptFilesFullPath)
            ScriptFileContents = StreamReader.ReadToEnd()

            StreamReader.Close()
            StreamReader.Dispose()

            ' Execute SQL
            ExecuteDBScript(ScriptFileContents)


            ' Run the /setup/scripts/insert_data_words10.sql file
            DebugLog.Text = DebugLog.Text & "Executing script /setup/scripts/insert_data_words10.sql..." & vbCr

            DBScriptFilesFullPath = Server.MapPath("/setup/scripts/insert_data_words10.sql")
            StreamReader = File.OpenText(DBScriptFilesFullPath)
            ScriptFileContents = StreamReader.ReadToEnd()

            StreamReader.Close()
            StreamReader.Dispose()

            ' Execute SQL
            ExecuteDBScript(ScriptFileContents)

        End If

        ' Run the /setup/scripts/create_sql_account.sql file
        DebugLog.Text = DebugLog.Text & "Executing script /setup/scripts/create_sql_account.sql..." & vbCr

        ' Runs last, whether or not the node is passive. Its text is the copy ModifyScriptFiles
        ' filled with the generated login and password, so running it before that substitution
        ' would send the raw placeholders to the server.
        DBScriptFilesFullPath = Server.MapPath("/setup/scripts/create_sql_account.sql")
        StreamReader = File.OpenText(DBScriptFilesFullPath)
        ScriptFileContents = StreamReader.ReadToEnd()

        StreamReader.Close()
        StreamReader.Dispose()

        ' Execute SQL
        ExecuteDBScript(ScriptFileContents)

    End Sub


    ''' <summary>
    ''' Counterpart of ApplyDBScripts for an existing database: no database creation and no account
    ''' script, and every call goes through ExecuteDBScript2, whose connection opens directly in the
    ''' named database. As in ApplyDBScripts, exceptions are not caught here.
    ''' </summary>
    Sub ApplyDBScripts2()

        Dim StreamReader As StreamReader
        Dim DBScriptFilesFullPath As String = ""
        Dim ScriptFileContents As String = ""

        ' Run the /setup/scripts/create_tables.sql file
        DebugLog.Text = DebugLog.Text & "Executing script /setup/scripts/create_tables.sql..." & vbCr

        ' When DBLocation is 1, the table script goes through UpdateScriptForAzure before it runs,
        ' as does insert_data.sql further down; the word scripts are sent unchanged.
        DBScriptFilesFullPath = Server.MapPath("/setup/scripts/create_tables.sql")
        StreamReader = File.OpenText(DBScriptFilesFullPath)
        ScriptFileContents = StreamReader.ReadToEnd()

        StreamReader.Close()
        StreamReader.Dispose()

        ' Update table create scripts for Azure if this option was chosen
        If DBLocation.SelectedValue = "1" Then ScriptFileContents = Passwordstate.Common.UpdateScriptForAzure(ScriptFileContents)

        ' Execute SQL
        ExecuteDBScript2(ScriptFileContents)

        ' Same passive-node rule as ApplyDBScripts: only a PassiveNode value other than True runs
        ' the data scripts.
        If Session("PassiveNode") = False Then
            ' Run the /setup/scripts/insert_data.sql file
            DebugLog.Text = DebugLog.Text & "Executing script /setup/scripts/insert_data.sql..." & vbCr

            DBScriptFilesFullPath = Server.MapPath("/setup/scripts/insert_data.sql")
            StreamReader = File.OpenText(DBScriptFilesFullPath)
            ScriptFileContents = StreamReader.ReadToEnd()

            StreamReader.Close()
            StreamReader.Dispose()

            ' Update insert data scripts for Azure if this option was chosen
            If DBLocation.SelectedValue = "1" Then ScriptFileContents = Passwordstate.Common.UpdateScriptForAzure(ScriptFileContents)
            ' The Azure rewrite comes before the placeholder swap, so UpdateScriptForAzure still
            ' sees [DBLocationValue] in the text.
            ScriptFileContents = ScriptFileContents.Replace("[DBLocationValue]", DBLocation.SelectedValue)

            ' Execute SQL
            ExecuteDBScript2(ScriptFileContents)

            ' Run the /setup/scripts/insert_data_words1.sql file
            DebugLog.Text = DebugLog.Text & "Executing script /setup/scripts/insert_data_words1.sql..." & vbCr

            DBScriptFilesFullPath = Server.MapPath("/setup/scripts/insert_data_words1.sql")
            StreamReader = File.OpenText(DBScriptFilesFullPath)
            ScriptFileContents = StreamReader.ReadToEnd()

            StreamReader.Close()
            StreamReader.Dispose()

            ' Execute SQL
            ExecuteDBScript2(ScriptFileContents)

            ' Run the /setup/scripts/insert_data_words2.sql file
            DebugLog.Text = DebugLog.Text & "Executing script /setup/scripts/insert_data_words2.sql..." & vbCr

            DBScriptFilesFullPath = Server.MapPath("/setup/scripts/insert_data_words2.sql")
            StreamReader = File.OpenText(DBScriptFilesFullPath)
            ScriptFileContents = StreamReader.ReadToEnd()

            StreamReader.Close()
            StreamReader.Dispose()

            ' Execute SQL
            ExecuteDBScript2(ScriptFileContents)

            ' Run the /setup/scripts/insert_data_words3.sql file
            DebugLog.Text = DebugLog.Text & "Executing script /setup/scripts/insert_data_words3.sql..." & vbCr

            DBScriptFilesFullPath = Server.MapPath("/setup/scripts/insert_data_words3.sql")
            StreamReader = File.OpenText(DBScriptFilesFullPath)
            ScriptFileContents = StreamReader.ReadToEnd()

            StreamReader.Close()
            StreamReader.Dispose()

            ' Execute SQL
            ExecuteDBScript2(ScriptFileContents)


            ' Run the /setup/scripts/insert_data_words4.sql file
            DebugLog.Text = DebugLog.Text & "Executing script /setup/scripts/insert_data_words4.sql..." & vbCr

            DBScriptFilesFullPath = Server.MapPath("/setup/scripts/insert_data_words4.sql")
            StreamReader = File.OpenText(DBScriptFilesFullPath)
            ScriptFileContents = StreamReader.ReadToEnd()

            StreamReader.Close()
            StreamReader.Dispose()

            ' Execute SQL
            ExecuteDBScript2(ScriptFileContents)

            ' Run the /setup/scripts/insert_data_words5.sql file
            DebugLog.Text = DebugLog.Text & "Executing script /setup/scripts/insert_data_words5.sql..." & vbCr

            DBScriptFilesFullPath = Server.MapPath("/setup/scripts/insert_data_words5.sql")
            StreamReader = File.OpenText(DBScriptFilesFullPath)
            ScriptFileContents = StreamReader.ReadToEnd()

            StreamReader.Close()
            StreamReader.Dispose()

            ' Execute SQL
            ExecuteDBScript2(ScriptFileContents)

            ' Run the /setup/scripts/insert_data_words6.sql file
            DebugLog.Text = DebugLog.Text & "Executing script /setup/scripts/insert_data_words6.sql..." & vbCr

            DBScriptFilesFullPath = Server.MapPath("/setup/scripts/insert_data_words6.sql")
            StreamReader = File.OpenText(DBScriptFilesFullPath)
            ScriptFileContents = StreamReader.ReadToEnd()

            StreamReader.Close()
            StreamReader.Dispose()

            ' Execute SQL
            ExecuteDBScript2(ScriptFileContents)


            ' Run the /setup/scripts/insert_data_words7.sql file
            DebugLog.Text = DebugLog.Text & "Executing script /setup/scripts/insert_data_words7.sql..." & vbCr

            DBScriptFilesFullPath = Server.MapPath("/setup/scripts/insert_data_words7.sql")
            StreamReader = File.OpenText(DBScriptFilesFullPath)
            ScriptFileContents = StreamReader.ReadToEnd()

            StreamReader.Close()
            StreamReader.Dispose()

            ' Execute SQL
            ExecuteDBScript2(ScriptFileContents)

            ' Run the /setup/scripts/insert_data_words8.sql file
            DebugLog.Text = DebugLog.Text & "Executing script /setup/scripts/insert_data_words8.sql..." & vbCr

            DBScriptFilesFullPath = Server.MapPath("/setup/scripts/insert_data_words8.sql")
            StreamReader = File.OpenText(DBScriptFilesFullPath)
            ScriptFileContents = StreamReader.ReadToEnd()

            StreamReader.Close()
            StreamReader.Dispose()

            ' Execute SQL
            ExecuteDBScript2(ScriptFileContents)


            ' Run the /setup/scripts/insert_data_words9.sql file
            DebugLog.Text = DebugLog.Text & "Executing script /setup/scripts/insert_data_words9.sql..." & vbCr

            DBScriptFilesFullPath = Server.MapPath("/setup/scripts/insert_data_words9.sql")
            StreamReader = File.OpenText(DBScriptFilesFullPath)
            ScriptFileContents = StreamReader.ReadToEnd()

            StreamReader.Close()
            StreamReader.Dispose()

            ' Execute SQL
            ExecuteDBScript2(ScriptFileContents)


            ' Run the /setup/scripts/insert_data_words10.sql file
            DebugLog.Text = DebugLog.Text & "Executing script /setup/scripts/insert_data_words10.sql..." & vbCr

            DBScriptFilesFullPath = Server.MapPath("/setup/scripts/insert_data_words10.sql")
            StreamReader = File.OpenText(DBScriptFilesFullPath)
            ScriptFileContents = StreamReader.ReadToEnd()

            StreamReader.Close()
            StreamReader.Dispose()

            ' Execute SQL
            ExecuteDBScript2(ScriptFileContents)
        End If

    End Sub


    ''' <summary>
    ''' Opens a connection to master with the first tab's server, login and password, and runs the
    ''' script after a USE line naming the fixed database. The two carriage returns only separate
    ''' that line from the script; both go to the server as one batch in a single ExecuteNonQuery.
    ''' </summary>
    Sub ExecuteDBScript(ByVal strSQLScript As String)

        Dim SQLConnection As OleDbConnection
        Dim SqlCmd As OleDbCommand
        Dim SqlConnectString As String
        Dim SQLServerName As String = ""

        If (InstanceName.Text <> "") Then
            If (InstanceName.Text.ToLower = "mssqlserver") Then
                SQLServerName = DatabaseServerName.Text
            Else
                SQLServerName = DatabaseServerName.Text & "\" & InstanceName.Text
            End If
        Else
            SQLServerName = DatabaseServerName.Text
        End If

        ' Values are concatenated unquoted, which is why the test handlers reject semicolons in
        ' these fields. For example, server db01, instance SQLEXPRESS and login setup1 give Data
        ' Source=db01\SQLEXPRESS and User ID=setup1 in this string.
        SqlConnectString = "Provider=SQLNCLI11;Data Source=" & SQLServerName & ";Initial Catalog=master;Persist Security Info=True;User ID=" & SQLLoginName.Text & ";Password=" & Password.Text

        ' Hook up to the SQL Server. Using disposes of the connection and the command, also when the
        ' script fails.
        SQLConnection = New OleDbConnection(SqlConnectString)
        Using SQLConnection
            SQLConnection.Open()

            ' Issue the script to the SQL server
            SqlCmd = New OleDbCommand("USE [passwordstate]" & vbCr & vbCr & strSQLScript, SQLConnection)
            Using SqlCmd
                SqlCmd.ExecuteNonQuery()
            End Using
        End Using

    End Sub


    ''' <summary>
    ''' Same connection as ExecuteDBScript, but the script runs unchanged in master. It serves the
    ''' database-level statements of the connection test and create_database.sql.
    ''' </summary>
    Sub ExecuteDBScriptWithoutUSE(ByVal strSQLScript As String)

        Dim SQLConnection As OleDbConnection
        Dim SqlCmd As OleDbCommand
        Dim SqlConnectString As String
        Dim SQLServerName As String = ""

        If (InstanceName.Text <> "") Then
            If (InstanceName.Text.ToLower = "mssqlserver") Then
                SQLServerName = DatabaseServerName.Text
            Else
                SQLServerName = DatabaseServerName.Text & "\" & InstanceName.Text
            End If
        Else
            SQLServerName = DatabaseServerName.Text
        End If

        SqlConnectString = "Provider=SQLNCLI11;Data Source=" & SQLServerName & ";Initial Catalog=master;Persist Security Info=True;User ID=" & SQLLoginName.Text & ";Password=" & Password.Text

        ' Hook up to the SQL Server. Using disposes of the connection and the command, also when the
        ' script fails.
        SQLConnection = New OleDbConnection(SqlConnectString)
        Using SQLConnection
            SQLConnection.Open()

            ' Issue the script to the SQL server
            SqlCmd = New OleDbCommand(strSQLScript, SQLConnection)
            Using SqlCmd
                SqlCmd.ExecuteNonQuery()
            End Using
        End Using

    End Sub


    ''' <summary>
    ''' Builds its connection from the second tab's fields and opens it in the catalog named by
    ''' DatabaseName, so scripts run there without any USE prefix.
    ''' </summary>
    Sub ExecuteDBScript2(ByVal strSQLScript As String)

        Dim SQLConnection As OleDbConnection
        Dim SqlCmd As OleDbCommand
        Dim SqlConnectString As String
        Dim SQLServerName As String = ""

        If (InstanceName2.Text <> "") Then
            If (InstanceName2.Text.ToLower = "mssqlserver") Then
                SQLServerName = DatabaseServerName2.Text
            Else
                SQLServerName = DatabaseServerName2.Text & "\" & InstanceName2.Text
            End If
        Else
            SQLServerName = DatabaseServerName2.Text
        End If

        ' For example, server db02 with an empty instance and database pwdb gives Data Source=db02
        ' and Initial Catalog=pwdb, together with the second tab's login and password.
        SqlConnectString = "Provider=SQLNCLI11;Data Source=" & SQLServerName & ";Initial Catalog=" & DatabaseName.Text & ";Persist Security Info=True;User ID=" & SQLLoginName2.Text & ";Password=" & Password2.Text

        ' Hook up to the SQL Server. Using disposes of the connection and the command, also when the
        ' script fails.
        SQLConnection = New OleDbConnection(SqlConnectString)
        Using SQLConnection
            SQLConnection.Open()

            ' Issue the script to the SQL server
            SqlCmd = New OleDbCommand(strSQLScript, SQLConnection)
            Using SqlCmd
                SqlCmd.ExecuteNonQuery()
            End Using
        End Using

    End Sub


    ''' <summary>
    ''' Redirects to /error/dbexists.aspx when the fixed database already returns a row from
    ''' SystemSettings, using the first tab's credentials. Every other outcome, including a failed
    ''' login, a missing database or a missing table, is caught and ignored, so all of them count as
    ''' no existing database.
    ''' </summary>
    Sub CheckIfDBExists()

        Dim strSQL As String = ""
        Dim strDBServerName As String
        Dim strPageToRedirectTo As String = ""
        Dim strPassword As String = ""

        strDBServerName = ""

        Try
            ' Here any non-empty instance, MSSQLSERVER included, is appended as server\instance.
            If (InstanceName.Text <> "") Then
                strDBServerName = DatabaseServerName.Text & "\" & InstanceName.Text
            Else
                strDBServerName = DatabaseServerName.Text
            End If

            Dim SQLConnection As OleDbConnection = New OleDbConnection("Provider=SQLNCLI11;Data Source=" & strDBServerName & ";Initial Catalog=passwordstate;Persist Security Info=True;User ID=" & SQLLoginName.Text & ";Password=" & Password.Text)
            SQLConnection.Open()

            ' Check if passwordstate database already exists
            Dim SqlCmd As OleDbCommand
            Dim checkDatabaseReader As OleDbDataReader

            strSQL = "SELECT BuildNo FROM [SystemSettings]"
            SqlCmd = New OleDbCommand(strSQL, SQLConnection)
            checkDatabaseReader = SqlCmd.ExecuteReader()
            ' HasRows is true as soon as at least one row exists; the row's values are never read.
            If (checkDatabaseReader.HasRows()) Then
                strPageToRedirectTo = "/error/dbexists.aspx"
                ' The exception jumps to the catch, which recognises it only by its exact message
                ' text. Both strings must stay identical for the redirect to happen.
                Throw New ApplicationException("RedirectException")
            End If

            ' Clean house
            checkDatabaseReader.Dispose()
            SqlCmd.Dispose()
            SQLConnection.Dispose()
        Catch exp As Exception
            If exp.Message = "RedirectException" Then
                ' Redirect with True ends the response by throwing from inside the catch block, so
                ' nothing after it runs.
                HttpContext.Current.Response.Redirect(strPageToRedirectTo, True)
            End If
        End Try


    End Sub


    ''' <summary>
    ''' Receives the shared CSS styling from Page_Load on the first request.
    ''' </summary>
    Protected WithEvents litHead As Global.System.Web.UI.WebControls.Literal
    Protected WithEvents RadCodeBlock1 As Global.Telerik.Web.UI.RadCodeBlock
    Protected WithEvents Head1 As Global.System.Web.UI.HtmlControls.HtmlHead
    Protected WithEvents RadScriptManager1 As Global.Telerik.Web.UI.RadScriptManager
    ''' <summary>
    ''' Ajax manager whose Alert shows every popup message on this page.
    ''' </summary>
    Protected WithEvents RadAjaxManager1 As Global.Telerik.Web.UI.RadAjaxManager
    Protected WithEvents Image1 As Global.System.Web.UI.WebControls.Image
    Protected WithEvents LinkButton1 As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents ConnectionFailureReasons As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents RadTabStrip1 As Global.Telerik.Web.UI.RadTabStrip
    Protected WithEvents DatabaseServerName As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents Image3 As Global.System.Web.UI.WebControls.Image
    Protected WithEvents InstanceName As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents Image2 As Global.System.Web.UI.WebControls.Image
    Protected WithEvents SQLLoginName As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents Image4 As Global.System.Web.UI.WebControls.Image
    Protected WithEvents Image5 As Global.System.Web.UI.WebControls.Image
    Protected WithEvents Password As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents CreateNewDatabase As Global.Telerik.Web.UI.RadPageView
    Protected WithEvents Image10 As Global.System.Web.UI.WebControls.Image
    ''' <summary>
    ''' Database location choice. Its SelectedValue replaces [DBLocationValue] in insert_data.sql,
    ''' and a value of 1 triggers the Azure rewrite on the existing-database path.
    ''' </summary>
    Protected WithEvents DBLocation As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents DatabaseServerName2 As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents Image6 As Global.System.Web.UI.WebControls.Image
    Protected WithEvents InstanceName2 As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents Image7 As Global.System.Web.UI.WebControls.Image
    ''' <summary>
    ''' Catalog for the existing-database path. It goes into ExecuteDBScript2's connection string
    ''' and, escaped, into web.config.
    ''' </summary>
    Protected WithEvents DatabaseName As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents Image8 As Global.System.Web.UI.WebControls.Image
    Protected WithEvents SQLLoginName2 As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents Image9 As Global.System.Web.UI.WebControls.Image
    Protected WithEvents Password2 As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents ConnectToExistingDatabase As Global.Telerik.Web.UI.RadPageView
    ''' <summary>
    ''' Running progress and exception text shown on the database creation log tab. The click
    ''' handlers reset it or append to it within the same request.
    ''' </summary>
    Protected WithEvents DebugLog As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents DatabaseCreationLog As Global.Telerik.Web.UI.RadPageView
    ''' <summary>
    ''' SelectedIndex 0 or 1 chooses between the create and connect paths through GetSelectedTab.
    ''' </summary>
    Protected WithEvents RadMultiPage1 As Global.Telerik.Web.UI.RadMultiPage
    ''' <summary>
    ''' One-line result of the last test, lookup or file error.
    ''' </summary>
    Protected WithEvents StatusLabel As Global.System.Web.UI.WebControls.Label
    Protected WithEvents TestConnectionButton As Global.System.Web.UI.WebControls.LinkButton
    ''' <summary>
    ''' Disabled on the first load and enabled only by a successful connection test.
    ''' </summary>
    Protected WithEvents NextButton As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents MainPanel As Global.Telerik.Web.UI.RadAjaxPanel
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
