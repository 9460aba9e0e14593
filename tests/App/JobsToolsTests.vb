Imports System.IO.Compression
Imports ch.daltador.utils.Xml.Config
Imports ch.daltador.utils.Xml.Languages
Imports KnowHowDB
Imports KnowHowDB.DB.Access
Imports KnowHowDB.Model.DB
Imports KnowHowDB.View.Forms

''' <summary>
''' Jobs of the tools and help menus: new database, reconnect (by hand and after a lost
''' connection), database password, compact, environments and config path, environment backup,
''' options, external tools, help links and the about box; each as the menu gives its command,
''' then the rules they rest on.
''' </summary>
Public Class JobsToolsTests
    Inherits clsMainWindowFixture

#Region "Helpers"

    ''' <summary>
    ''' Collects exceptions thrown by actions that Drive runs inside a dialog's message loop, where
    ''' they would not reach the test; Execute and Menu rethrow the first one once the command
    ''' returns. The list is never cleared, so after one failure every later Execute or Menu in the
    ''' same test throws that same error.
    ''' </summary>
    Private ReadOnly m_DriveErrors As New List(Of Exception)

    ''' <summary>
    ''' The action runs from the dialog's own message loop (Mono fires no timer tick while one
    ''' runs), so the dialogs and message boxes it opens are answered; the dialog is answered again
    ''' until it has closed.
    ''' </summary>
    Private Sub Drive(ByVal sForm As String, ByVal Action As Action(Of Form))
        ' The answer for sForm starts a Keep chain and posts the action with BeginInvoke, so the
        ' action runs from the dialog's own loop once it is showing, and the message boxes or
        ' nested dialogs it opens can be answered in turn.
        Answer(sForm, Sub(frm)
                          Keep(sForm)
                          frm.BeginInvoke(New MethodInvoker(Sub()
                                                                Try
                                                                    Action(frm)
                                                                Catch ex As Exception
                                                                    ' The error is stored and the dialog closed, so the
                                                                    ' modal call returns and the test does not hang; the
                                                                    ' error surfaces through Execute or Menu.
                                                                    m_DriveErrors.Add(ex)
                                                                    frm.Close()
                                                                End Try
                                                            End Sub))
                      End Sub)
    End Sub

    ''' <summary>
    ''' Each answer of sForm that finds the dialog still without a result registers another, so a
    ''' dialog left open (for example by an input the dialog refuses) is answered again; the chain
    ''' ends once DialogResult is set.
    ''' </summary>
    Private Sub Keep(ByVal sForm As String)
        Answer(sForm, Sub(frm)
                          If frm.DialogResult = DialogResult.None Then Keep(sForm)
                      End Sub)
    End Sub

    ''' <summary>
    ''' Shadows the fixture's Execute so every command in this class gets 200 ms of event processing
    ''' and then reports failures from driven actions.
    ''' </summary>
    Private Shadows Sub Execute(ByVal iMenueID As Integer)
        MyBase.Execute(iMenueID)
        DoEvents(200)
        If m_DriveErrors.Count > 0 Then Throw m_DriveErrors(0)
    End Sub

    ''' <summary>
    ''' A click on the menu bar's entry (mdiMain's Execute hands it on to frmMain).
    ''' </summary>
    Private Sub Menu(ByVal iMenueID As Integer)
        ' Runs the command through the command bar's own control, so it takes the path of a real
        ' click rather than a direct call to the handler.
        Bars(MainWindow, "_AxCommandBars_mdiMain").FindControl(Id:=iMenueID).Execute()
        DoEvents(200)
        If m_DriveErrors.Count > 0 Then Throw m_DriveErrors(0)
    End Sub

    ''' <summary>
    ''' Returned as Object so FindControl, VisualTheme and Options resolve late-bound at run time.
    ''' </summary>
    Private Shared Function Bars(ByVal frm As Form, ByVal sField As String) As Object
        Return GetField(Of Object)(frm, sField)
    End Function

    ''' <summary>
    ''' The 50 ms of events after the click let the handlers it starts run before the action's next
    ''' step.
    ''' </summary>
    Private Shared Sub Click(ByVal ctl As Control, ByVal sButton As String)
        Find(Of Button)(ctl, sButton).PerformClick()
        DoEvents(50)
    End Sub

    ''' <summary>
    ''' Tests compare against the program's language texts by section and ID, so they do not depend
    ''' on literal wording.
    ''' </summary>
    Private Shared Function Text(ByVal sSection As String, ByVal iID As Integer) As String
        Return clsXmlLanguages.GetInstance().GetLanguageText(sSection, iID)
    End Function

    Private Sub ExpectMessage(ByVal sPart As String)
        ' Only the first matching message is removed, so a message expected twice must have been
        ' shown twice; the failure text lists all messages still held.
        Dim sMessage As String = Messages.FirstOrDefault(Function(m) m.Contains(sPart))
        Assert.True(sMessage IsNot Nothing, sPart & " not in: " & String.Join(vbLf, Messages))
        Messages.Remove(sMessage)
    End Sub

    Private Function TreeHas(ByVal sTitle As String) As Boolean
        Return Node(sTitle) IsNot Nothing
    End Function

    Private Sub NewCategory(ByVal sTitle As String)
        Dim Item As New modKnowHowItem
        ' The entry is made straight through DB under the desktop record with type "c", so the
        ' view is refreshed afterwards to make the tree show it.
        Assert.True(DB.MakeNewEntry(Guid.Empty, DB.Desktop.RecordID, "c", sTitle, "", "", "", "", Item))
        Execute(clsMain.MNU_VIEW_REFRESH_ID)
    End Sub

    Private Shared Function ListTexts(ByVal List As ListView) As String()
        ' The environment name is read from the second column; an item without a second subitem
        ' makes this throw.
        Return List.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text).ToArray()
    End Function

    Private Shared Sub SelectEnvironment(ByVal List As ListView, ByVal sName As String)
        ' Clearing first leaves only the named row selected; First throws if no row carries that
        ' name.
        List.SelectedItems.Clear()
        List.Items.Cast(Of ListViewItem)().First(Function(i) i.SubItems(1).Text = sName).Selected = True
        DoEvents(20)
    End Sub

#End Region

#Region "Jobs"

    <Fact>
    Public Sub NewDatabase_EnvironmentOnACopyOfTheModelOfferedAtNextStart()
        Start()
        ' OK is clicked twice: first with an empty name, which must be refused and leave the
        ' dialog open (hence "Eingabe erforderlich" below, and Keep answering again), then with a
        ' name after a connection test.
        Drive("frmConfigEdit", Sub(frm)
                                   Find(Of TextBox)(frm, "txtEnvironmentName").Text = ""
                                   Click(frm, "cmdOK")
                                   Find(Of TextBox)(frm, "txtEnvironmentName").Text = "Projects"
                                   Click(frm, "cmdTestConnection")
                                   ' Queued before OK so a later message box gets No; below, the
                                   ' test checks that a question with frmMain text 100 was
                                   ' answered and that the active environment is still e1.
                                   AnswerMessage("No")
                                   Click(frm, "cmdOK")
                               End Sub)
        Execute(clsMain.MNU_TOOLS_DATABASE_NEW_ID)
        ExpectMessage("Eingabe erforderlich")
        ExpectMessage(Text("frmConfigEdit", 23))
        Assert.Contains(Answered, Function(s) s.Contains(Text("frmMain", 100)))

        ' The environments file is read back from disk because the program wrote it; Single fails
        ' on zero or several environments named Projects.
        IConfig.ReadEnvironmentsLocal(IConfig.GetEnvironmentsFilePathLocal)
        Dim NewEnvironment As modEnvironment = IConfig.EnvironmentsLocal.Single(Function(e) e.EnvironmentName = "Projects")
        ' Backslashes in the stored data source are turned into slashes so the file check works on
        ' a Unix file system.
        Assert.True(File.Exists(NewEnvironment.DBDataSource.Replace("\", "/")))
        ' StartUpConfig.xml must name the new environment's ID as the one started next time.
        Assert.Contains("<STARTUPENVIRONMENT>" & NewEnvironment.EnvironmentID & "<", File.ReadAllText("StartUpConfig.xml"))
        ' answered No: the program goes on with the database it is connected to
        Assert.Equal("e1", IConfig.EnvironmentActive.EnvironmentID)
        Assert.True(MainWindow.Visible)
        ' the new database is the model: SysAdmin logs in
        Dim NewDB As clsDBAccessImpl = clsDBAccessImpl.GetInstance()
        Dim bConnected As Boolean
        ' The password is cleared so the connection is opened without one; connecting and logging
        ' in SysAdmin with an empty password show the file is a copy of the model.
        NewEnvironment.DBPassword = ""
        Assert.True(NewDB.SetDBConnection(NewEnvironment))
        NewDB.ConnectDatabase(bConnected, False)
        Assert.True(bConnected)
        Assert.True(NewDB.UserLogin(SYSADMIN, ""))
        NewDB.CloseDatabaseConnection()
    End Sub

    <Fact>
    Public Sub LostConnection_RetryGoesOnCancelStopsAndReconnectLinkComesBack()
        Start()
        NewCategory("Alpha")
        ' Kept for the LockRecords call that later writes on a closed connection.
        Dim guidAlpha As Guid = Node("Alpha").RecordID
        Dim sDB As String = Path.Combine(m_sFolder, "test.khd")

        ' the file is gone: Retry asks again, once it is back Retry runs the command
        File.Move(sDB, sDB & ".away")
        ' Answers are used in the order queued: the first retries while the file is still away, so
        ' the check is shown again; the second moves the file back before retrying, so the refresh
        ' completes after two dialogs.
        Answer("frmCheckDBConnectionMessage", Sub(frm) Click(frm, "cmdTryAgain"))
        Answer("frmCheckDBConnectionMessage", Sub(frm)
                                                  File.Move(sDB & ".away", sDB)
                                                  Click(frm, "cmdTryAgain")
                                              End Sub)
        Execute(clsMain.MNU_VIEW_REFRESH_ID)
        Assert.Equal(2, Answered.Count)
        Assert.All(Answered, Sub(s) Assert.Contains("Disk or network error", s))
        Assert.True(TreeHas("Alpha"))
        ' The failure messages are dropped so the later ExpectMessage calls see only new messages.
        Messages.RemoveAll(Function(m) m.Contains("Disk or network error"))

        ' Cancel stops the command; the manual reconnect fails while the file is away and shows the link
        File.Move(sDB, sDB & ".away")
        Answer("frmCheckDBConnectionMessage", Sub(frm) Click(frm, "cmdCancel"))
        Execute(clsMain.MNU_VIEW_REFRESH_ID)
        ' Answered counts over the whole test: the Cancel answer is the third check dialog.
        Assert.Equal(3, Answered.Count)
        Messages.Clear()
        ' Fetched before the reconnect so its visibility can be checked after the manual attempt
        ' and after the link.
        Dim pnlReconnect As Panel = GetField(Of Panel)(frmMain, "_pnlReconnect")
        Execute(clsMain.MNU_TOOLS_DATABASE_RECONNECT_ID)
        ExpectMessage("Could not find file")
        ExpectMessage(Text("frmMain", 101))
        Assert.True(pnlReconnect.Visible)

        File.Move(sDB & ".away", sDB)
        ' a write on the closed connection reconnects, shows the reason and runs on Retry
        Answer("frmCheckDBConnectionMessage", Sub(frm) Click(frm, "cmdTryAgain"))
        ' The reconnect failed with the file away, so this write meets a closed connection; the
        ' queued Try Again makes the fourth dialog and lets the lock succeed.
        Assert.True(DB.LockRecords(New List(Of Guid) From {guidAlpha}, DB.LogedInUser.TS_User_UserID, SYSADMIN))
        Assert.Equal(4, Answered.Count)
        ExpectMessage("The connection is not open.")
        ' Calls the link's click handler directly; the panel hides once the reconnect has
        ' succeeded.
        Raise(frmMain, "llblReconnectDB_LinkClicked", frmMain, New LinkLabelLinkClickedEventArgs(Nothing))
        Assert.False(pnlReconnect.Visible)
        Assert.True(TreeHas("Alpha"))
        NewCategory("Beta")
        Assert.True(TreeHas("Beta"))
    End Sub

    <Fact>
    Public Sub DatabasePassword_WrongOldRefusedNewOneStoredAndNeeded()
        Start()
        ' The wrong old password runs first, so the empty one is still valid for the second run;
        ' each run first gives a mismatched confirmation, which must be refused before the
        ' matching one is sent. The expected frmMain text ID follows which old password was given.
        For Each sOld As String In {"bad", ""}
            ' A copy per iteration, so the posted lambda reads this run's value.
            Dim sOldPassword As String = sOld
            Drive("frmDBChangePassword", Sub(frm)
                                             Find(Of TextBox)(frm, "txtOldPassword").Text = sOldPassword
                                             Find(Of TextBox)(frm, "txtNewPassword").Text = "s1"
                                             Find(Of TextBox)(frm, "txtNewPasswordConfirm").Text = "s2"
                                             Click(frm, "cmdOK")
                                             Find(Of TextBox)(frm, "txtNewPasswordConfirm").Text = "s1"
                                             Click(frm, "cmdOK")
                                         End Sub)
            Execute(clsMain.MNU_TOOLS_DATABASE_CHANGEPWD_ID)
            ExpectMessage(Text("frmDBChangePassword", 6))
            ExpectMessage(Text("frmMain", If(sOld = "", 105, 106)))
        Next
        ' the environments file keeps the new password (encrypted); the program goes on with it
        IConfig.ReadEnvironmentsLocal(IConfig.GetEnvironmentsFilePathLocal)
        Dim sStored As String = IConfig.EnvironmentsLocal.Single(Function(e) e.EnvironmentID = "e1").DBPassword
        ' The stored value is decrypted to show that the file holds s1 and not the plain text.
        Assert.Equal("s1", ch.daltador.utils.Cryptography.clsCryptographyInit.GetInstance().DecryptString(sStored))
        NewCategory("Gamma")
        Assert.True(TreeHas("Gamma"))
        Dim Other As clsDBAccessImpl = clsDBAccessImpl.GetInstance()
        Dim bConnected As Boolean
        ' A fresh connection to the same file with no password must fail, showing the database
        ' itself now needs the new password.
        Dim Environment As New modEnvironment With {.DBDataSource = Path.Combine(m_sFolder, "test.khd"), .DBPassword = "", .ConnectionString = ""}
        Assert.True(Other.SetDBConnection(Environment))
        Other.ConnectDatabase(bConnected, False)
        Assert.False(bConnected)
    End Sub

    <Fact>
    Public Sub Compact_KeepsTheEntriesAndTheProgramGoesOn()
        Start()
        NewCategory("Delta")
        Execute(clsMain.MNU_TOOLS_DATABASE_COMPRESSDATA_ID)
        ExpectMessage(Text("frmMain", 103))
        Execute(clsMain.MNU_VIEW_REFRESH_ID)
        Assert.True(TreeHas("Delta"))
        NewCategory("Epsilon")
        Assert.True(TreeHas("Epsilon"))
        ' Compacting must leave no BackUp_ files in the test folder.
        Assert.Empty(Directory.GetFiles(m_sFolder, "BackUp_*"))
    End Sub

    <Fact>
    Public Sub Environments_AddEditRemoveAndConfigPath()
        Start()
        Dim sSecond As String = Path.Combine(m_sFolder, "second.khd")
        ' The second database is a copy of the model, so its connection test succeeds.
        File.Copy(ModelDatabase(), sSecond)
        Dim sNewConfig As String = Path.Combine(m_sFolder, "cfg2")
        Drive("frmConfig", Sub(frm)
                               Dim lst As ListView = Find(Of ListView)(frm, "lstEnvironments")
                               ' A nested Drive, registered before the click that opens the edit
                               ' dialog; the 300 ms afterwards let that dialog close and the list
                               ' refresh.
                               Drive("frmConfigEdit", Sub(frmEdit)
                                                          Find(Of TextBox)(frmEdit, "txtEnvironmentName").Text = "Second"
                                                          Find(Of RadioButton)(frmEdit, "optConnectToExistingDatabase").Checked = True
                                                          Find(Of TextBox)(frmEdit, "txtDataSource").Text = sSecond
                                                          Click(frmEdit, "cmdTestConnection")
                                                          Click(frmEdit, "cmdOK")
                                                      End Sub)
                               Click(frm, "cmdAddEnvironment")
                               DoEvents(300)
                               Assert.Equal({"(local)", "Second"}, ListTexts(lst))

                               SelectEnvironment(lst, "Second")
                               Drive("frmConfigEdit", Sub(frmEdit)
                                                          Assert.Equal(sSecond, Find(Of TextBox)(frmEdit, "txtDataSource").Text)
                                                          Find(Of TextBox)(frmEdit, "txtEnvironmentName").Text = "Renamed"
                                                          Click(frmEdit, "cmdOK")
                                                      End Sub)
                               Click(frm, "cmdEditEnvironment")
                               DoEvents(300)
                               Assert.Equal({"(local)", "Renamed"}, ListTexts(lst))

                               ' "(local)" stays, another one goes
                               SelectEnvironment(lst, "(local)")
                               Click(frm, "cmdRemoveEnvironment")
                               SelectEnvironment(lst, "Renamed")
                               Click(frm, "cmdRemoveEnvironment")
                               Assert.Equal({"(local)"}, ListTexts(lst))

                               ' a config path typed into the property grid is stored on OK
                               Dim Grid As Object = GetField(Of Object)(frm, "_PropertyGridConfig")
                               ' The grid item is found through the form's own ID constant, read
                               ' by reflection, and its value is set late-bound.
                               Grid.FindItem(GetField(Of Integer)(frm, "PRY_CONFIG_PATH_LOCAL_ID")).Value = sNewConfig
                               Click(frm, "cmdOK")
                           End Sub)
        Execute(clsMain.MNU_TOOLS_ENVIRONMENT_CONFIG_ID)
        ExpectMessage(Text("frmConfigEdit", 23))
        ' The check is case-sensitive, so the data source name second.khd does not match "Second";
        ' only the removed environment's name is looked for.
        Assert.DoesNotContain("Second", File.ReadAllText("EnvironmentsLocal.xml"))
        ' The config path is stored with a trailing backslash.
        Assert.Contains("<CONFIGPATHLOCAL>" & sNewConfig & "\<", File.ReadAllText("StartUpConfig.xml"))
    End Sub

    <Fact>
    Public Sub Backup_ZipHoldsTheDatabaseAndTheEnvironments()
        Start()
        Dim sZip As String = Path.Combine(m_sFolder, "backup.zip")
        Answer("InputBox", Sub(frm)
                               Dim Boxes As IEnumerable(Of ComboBox) = AllControls(frm).OfType(Of ComboBox)()
                               ' The exact type ComboBox with DropDown style is taken as the file
                               ' name box, excluding derived combo boxes; the Save button is
                               ' matched with its accelerator ampersand removed.
                               Boxes.First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = sZip
                               AllControls(frm).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Save").PerformClick()
                           End Sub)
        Execute(clsMain.MNU_TOOLS_ENVIRONMENT_BACKUP_ID)
        ExpectMessage("backup.zip")
        Using Archive As New ZipArchive(File.OpenRead(sZip))
            ' Entry names are sorted so their order in the archive does not matter, and there must
            ' be exactly these two.
            Assert.Equal({"EnvironmentsLocal.xml", "test.khd"}, Archive.Entries.Select(Function(e) e.Name).OrderBy(Function(s) s).ToArray())
            ' The uncompressed length of the database entry must equal the size of the database
            ' file.
            Assert.Equal(New FileInfo(Path.Combine(m_sFolder, "test.khd")).Length, Archive.GetEntry("test.khd").Length)
        End Using
    End Sub

    <Fact>
    Public Sub Options_SavedAppliedAtOnceAndShownAfterRestart()
        Start()
        Answer("frmOptions", Sub(frm)
                                 Find(Of ComboBox)(frm, "cboMenueLayout").SelectedIndex = 2
                                 Find(Of ComboBox)(frm, "cboDockingDesign").SelectedIndex = 0
                                 Find(Of CheckBox)(frm, "chkLunaColors").Checked = False
                                 Find(Of CheckBox)(frm, "chkMarkLinks").Checked = True
                                 Find(Of CheckBox)(frm, "chkShowRecordAfterEnter").Checked = True
                                 Click(frm, "cmdOK")
                             End Sub)
        Menu(clsMain.MNU_TOOLS_OPTIONS_ID)
        ' Exactly one dialog was answered, the options dialog itself.
        Assert.Single(Answered)
        ' the bars of the main window and the editor's popup take the new layout at once
        Assert.Equal("xtpThemeOffice2000", Bars(MainWindow, "_AxCommandBars_mdiMain").VisualTheme.ToString())
        Assert.Equal("xtpThemeOffice2000", Bars(frmMain, "_AxCommandBars_frmMain").VisualTheme.ToString())
        Assert.False(CBool(Bars(frmMain, "_AxDockingPane_frmMain").Options.LunaColors))

        ' Closing the main window stores the options with the user; logging in again reads them
        ' back from the database.
        MainWindow.Close()
        DoEvents(100)
        Assert.True(DB.UserLogin(SYSADMIN, ""))
        With DB.LogedInUser
            ' Here layout index 2 is stored as GUI surface 3 and docking index 0 as docking design
            ' 1.
            Assert.Equal({3, 1, clsMain.TaskPanelDesign.TaskPanelThemeOffice2000}, {.TS_User_Design_GuiSurfaceID, .TS_User_Design_DockingDesign, .TS_User_Design_TaskPanelDesign})
            Assert.Equal({False, True, True}, {.TS_User_Design_LunaColors, .TS_User_Option_MarkLinks, .TS_User_Option_ShowRecordAfterEnterPressed})
            Assert.Equal("English", .TS_User_UserLanguage)
        End With
        ' A new main window on the same config and database, as at the next start; clsMain.mdiMain
        ' is pointed at it for code that reaches the window through clsMain.
        MainWindow = New mdiMain(IConfig, DB, DB, Nothing)
        clsMain.mdiMain = MainWindow
        MainWindow.Show()
        DoEvents(300)
        Assert.Equal("xtpThemeOffice2000", Bars(MainWindow, "_AxCommandBars_mdiMain").VisualTheme.ToString())
        Dim sShown As String = ""
        Answer("frmOptions", Sub(frm)
                                 sShown = Find(Of ComboBox)(frm, "cboMenueLayout").Text & "|" & Find(Of ComboBox)(frm, "cboDockingDesign").SelectedIndex & "|" & _
                                          Find(Of CheckBox)(frm, "chkMarkLinks").Checked & "|" & Find(Of ComboBox)(frm, "cboLanguage").Text
                                 Click(frm, "cmdCancel")
                             End Sub)
        Menu(clsMain.MNU_TOOLS_OPTIONS_ID)
        ' The restarted dialog shows the Office 2000 layout text, docking index 0, links marked
        ' and English.
        Assert.Equal(clsMain.GUI_SURFACE_ID_OFFICE2000_TEXT & "|0|True|English", sShown)
    End Sub

    <Fact>
    Public Sub ToolsHelpAndAbout_StartTheProgramsShowTheLinkAndTheEdition()
        Start()
        Dim sBin As String = Path.Combine(m_sFolder, "bin")
        Dim sCalls As String = Path.Combine(m_sFolder, "calls.txt")
        Directory.CreateDirectory(sBin)
        For Each sTool As String In {"kcalc", "gucharmap", "gedit"}
            ' Each fake tool is a shell script that appends its own path ($0) to calls.txt, so a
            ' started program can be detected without running it.
            File.WriteAllText(Path.Combine(sBin, sTool), "#!/bin/sh" & vbLf & "echo ""$0"" >> '" & sCalls & "'" & vbLf)
            Process.Start("/bin/chmod", "+x " & Path.Combine(sBin, sTool)).WaitForExit()
        Next
        Dim sPath As String = System.Environment.GetEnvironmentVariable("PATH")
        Try
            ' PATH holds only the folder of fake tools, so nothing else can be started; the
            ' Finally block restores it for later tests.
            System.Environment.SetEnvironmentVariable("PATH", sBin)
            For Each iMenueID As Integer In {clsMain.MNU_TOOLS_TOOLS_CALCULATOR_ID, clsMain.MNU_TOOLS_TOOLS_CHARTABLE_ID, clsMain.MNU_TOOLS_TOOLS_EDITOR_ID}
                Execute(iMenueID)
            Next
            ' The scripts run as separate processes, so time is given for them to write.
            DoEvents(1000)
            ' Sorted by file name because the processes may finish in any order.
            Assert.Equal({"gedit", "gucharmap", "kcalc"}, File.ReadAllLines(sCalls).Select(Function(s) Path.GetFileName(s)).OrderBy(Function(s) s).ToArray())
            ' no such program on the path
            System.Environment.SetEnvironmentVariable("PATH", Path.Combine(m_sFolder, "none"))
            Execute(clsMain.MNU_TOOLS_TOOLS_CALCULATOR_ID)
            ExpectMessage(Text("frmMain", 102))
            ' no browser here: the English address is shown
            Execute(clsMain.MNU_HELP_FAQ_ID)
            ExpectMessage(clsMain.HELP_FAQ_LINK_EN)
        Finally
            System.Environment.SetEnvironmentVariable("PATH", sPath)
        End Try

        Dim sAbout As String = ""
        Answer("frmAbout", Sub(frm)
                               ' The version, edition and licence labels are joined with "|" so
                               ' that the start, middle and end can be checked separately.
                               sAbout = Find(Of Label)(frm, "lblVersionValue").Text & "|" & Find(Of Label)(frm, "lblEditionValue").Text & "|" & Find(Of Label)(frm, "lblLicenceValue").Text
                               Click(frm, "cmdOK")
                           End Sub)
        Menu(clsMain.MNU_HELP_ABOUT_ID)
        Assert.StartsWith(clsMain.APPLICATION_VERSION & "|", sAbout)
        Assert.Contains(clsMain.VERSION_TYPE_ENTERPRISE_TEXT, sAbout)
        Assert.EndsWith(Text("frmAbout", 5), sAbout)
    End Sub

#End Region

End Class
