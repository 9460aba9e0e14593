Imports ch.daltador.utils.Xml.Config
Imports KnowHowDB
Imports KnowHowDB.DB.Access
Imports KnowHowDB.Model.DB
Imports KnowHowDB.View.Forms

''' <summary>
''' Start-up and session (clsMain.main in-process, or the program as a process) and navigation and
''' entries (menu commands as the menu bar gives them, tree clicks and drops as frmTreeView takes them);
''' then rules.
''' </summary>
Public Class JobsCoreTests
    Inherits clsMainWindowFixture

#Region "Helpers"

    ''' <summary>
    ''' Opens a connection to the given Access file through clsDBAccessImpl.GetInstance, for setup
    ''' and checks outside the running window. Only SetDBConnection is asserted; the ConnectDatabase
    ''' result is not checked.
    ''' </summary>
    Private Function Connect(ByVal sDB As String) As clsDBAccessImpl
        Dim Other As clsDBAccessImpl = clsDBAccessImpl.GetInstance()
        Dim bConnected As Boolean
        Assert.True(Other.SetDBConnection(New modEnvironment With {.DBType = clsMain.DBTypes.ACCESS, .DBDataSource = sDB, .DBPassword = "", .ConnectionString = ""}))
        Other.ConnectDatabase(bConnected, False)
        Return Other
    End Function

    ''' <summary>test.khd with image and link folders set (main keeps them), user Anna (pw).</summary>
    Private Function PrepareDatabase() As String
        ' Overwrites any test.khd already in the folder, so each call starts from the model
        ' database.
        Dim sDB As String = Path.Combine(m_sFolder, "test.khd")
        File.Copy(ModelDatabase(), sDB, True)
        Dim Other As clsDBAccessImpl = Connect(sDB)
        Assert.True(Other.UserLogin(SYSADMIN, ""))
        ' Both folder paths end with a backslash, and SetDBInfo stores them in the database.
        Other.DBInformation.TS_System_ImagePath = m_sFolder & "\pics\"
        Other.DBInformation.TS_System_LinkPath = m_sFolder & "\links\"
        Other.SetDBInfo()
        Assert.True(Other.CreateUser(New modUser With {.TS_User_UserName = "Anna", .TS_User_UserPassword = "pw", .TS_User_UserLanguage = "English", .TS_User_UserRemarks = ""}))
        ' After Anna is created, the logged-in admin is marked offline and the connection is
        ' closed, so the file is left with no session open from this setup.
        Other.SetUserOnOffline(Other.LogedInUser.TS_User_UserID, False)
        Other.CloseDatabaseConnection()
        Return sDB
    End Function

    ''' <summary>
    ''' A new connection is opened and closed on each call, so every poll reads the database as it
    ''' is now. A user counts only when the name matches exactly and the online flag is set.
    ''' </summary>
    Private Function UserOnline(ByVal sDB As String, ByVal sUser As String) As Boolean
        Dim Other As clsDBAccessImpl = Connect(sDB)
        Try
            Dim Users As New List(Of modUser)
            Other.GetUsers(sUser, Users)
            Return Users.Any(Function(u) u.TS_User_UserName = sUser AndAlso u.TS_User_UserOnline)
        Finally
            Other.CloseDatabaseConnection()
        End Try
    End Function

    ''' <summary>
    ''' clsMain.main with these StartUpConfig values, settings in "config" (the runner's folder has no
    ''' Languages.xml: main says so, keeps the texts read). The main window goes to the action, then
    ''' closes.
    ''' </summary>
    Private Sub RunMain(ByVal iVType As Integer, ByVal Values As Dictionary(Of String, String), ByVal OnMainWindow As Action(Of mdiMain))
        ' The base class's Prepare receives the edition and the prepared database. The files it
        ' leaves in the working folder are then rewritten.
        Prepare(iVType, PrepareDatabase())
        Dim sConfig As String = Path.Combine(m_sFolder, "config")
        Directory.CreateDirectory(sConfig)
        ' The environments file is moved into config, and every path in StartUpConfig.xml that
        ' pointed at the test folder is redirected there, so main reads its settings from config.
        File.Move("EnvironmentsLocal.xml", Path.Combine(sConfig, "EnvironmentsLocal.xml"))
        Dim sXml As String = File.ReadAllText("StartUpConfig.xml").Replace(m_sFolder & "/", sConfig & "/")
        For Each Item As KeyValuePair(Of String, String) In Values
            ' Each key's element text is replaced whole. For example, {"SHOWEDITIONS","1"} turns
            ' <SHOWEDITIONS>x</SHOWEDITIONS> into <SHOWEDITIONS>1</SHOWEDITIONS>. The pattern only
            ' matches element text without a '<'.
            sXml = System.Text.RegularExpressions.Regex.Replace(sXml, "<" & Item.Key & ">[^<]*</" & Item.Key & ">", "<" & Item.Key & ">" & Item.Value & "</" & Item.Key & ">")
        Next
        File.WriteAllText("StartUpConfig.xml", sXml)
        ' Registered before main runs, because main does not return until the main window closes.
        ' Close in Finally ends main even when an assertion inside the action fails.
        Answer("mdiMain", Sub(frm)
            Try
                ' Points the base class's DB at the connection main stored in clsMain's private
                ' shared field (hence Nothing as target). Helpers such as NewEntry then act on the
                ' running program's database.
                DB = GetField(Of clsDBAccessImpl)(Nothing, "m_IDBSystem", GetType(clsMain))
                OnMainWindow(CType(frm, mdiMain))
            Finally
                frm.Close()
            End Try
        End Sub)
        clsMain.main()
        Assert.Contains(Answered, Function(s) s.StartsWith("mdiMain"))
        ' Removes up to two messages about the missing Languages.xml and fails if there are more.
        ' Any other messages stay in Messages.
        Assert.True(Messages.RemoveAll(Function(s) s.Contains("Could not find") And s.Contains("Languages.xml")) <= 2)
        ' No key file was written anywhere under the folder, and the licence type is still demo.
        Assert.Empty(Directory.GetFiles(m_sFolder, "*.krf", SearchOption.AllDirectories))
        Assert.Equal(clsMain.LI_TYPE_DEM, clsMain.LType)
    End Sub

    ''' <summary>
    ''' The text is wrapped as a minimal RTF body and also passed as plain text; "first text" gives
    ''' "{\rtf1 first text}".
    ''' </summary>
    Private Function NewEntry(ByVal guidCategoryID As Guid, ByVal sType As String, ByVal sTitle As String, Optional ByVal sText As String = "") As modKnowHowItem
        Dim Item As New modKnowHowItem
        Assert.True(DB.MakeNewEntry(Guid.Empty, guidCategoryID, sType, sTitle, "", "{\rtf1 " & sText & "}", sText, "", Item))
        Return Item
    End Function

    ''' <summary>
    ''' Reads straight from the database, so tests check what was stored, not what the window shows.
    ''' </summary>
    Private Function Read(ByVal guidRecordID As Guid) As modKnowHowItem
        Dim Item As New modKnowHowItem
        Assert.True(DB.GetRecord(guidRecordID, False, False, Item))
        Return Item
    End Function

    ''' <summary>Categories Alpha (entries One, Two) and Beta, shown.</summary>
    Private Function Seed() As Dictionary(Of String, modKnowHowItem)
        Dim Items As New Dictionary(Of String, modKnowHowItem)
        Items("Alpha") = NewEntry(DB.Desktop.RecordID, "c", "Alpha")
        Items("Beta") = NewEntry(DB.Desktop.RecordID, "c", "Beta")
        Items("One") = NewEntry(Items("Alpha").RecordID, "k", "One", "first text")
        Items("Two") = NewEntry(Items("Alpha").RecordID, "k", "Two", "second text")
        ' Refresh makes the tree show records created directly in the database. Alpha is expanded
        ' so that One and Two get nodes Node can find.
        Execute(clsMain.MNU_VIEW_REFRESH_ID)
        Node("Alpha").Expand()
        DoEvents(50)
        Return Items
    End Function

    ''' <summary>Titles of a category's entries in the database, sorted.</summary>
    Private Function Children(ByVal Category As modKnowHowItem) As String
        Dim Items As New List(Of modKnowHowItem)
        ' Reads the database, not the tree, so the result does not depend on the view having been
        ' refreshed.
        DB.GetEntriesUnderThisCategory(Category.RecordID, "", False, Items)
        Return Titles(Items.Select(Function(i) i.Title))
    End Function

    Private Function ListTitles() As String
        Return Titles(MainList.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
    End Function

    ''' <summary>
    ''' Sorted with the default string order before joining, so order never matters: {"Two","One"}
    ''' gives "One,Two", and no items give "". "Copy of Two" sorts before "One".
    ''' </summary>
    Private Shared Function Titles(ByVal Items As IEnumerable(Of String)) As String
        Return String.Join(",", Items.OrderBy(Function(t) t))
    End Function

    Private Function Title() As TextBox
        Return Find(Of TextBox)(frmMain, "txtTitle")
    End Function

    Private Function Editor() As TXTextControl.TextControl
        Return Find(Of TXTextControl.TextControl)(frmMain, "TextControl1")
    End Function

    Private Function RecordIsClosed() As Boolean
        ' Private flag read by reflection; it is True when no entry is open.
        Return GetField(Of Boolean)(frmMain, "m_bRecordIsClosed")
    End Function

    Private Function DragData(ByVal Item As modKnowHowItem) As DataObject
        ' One dragged item that carries the source database. The list is stored under its type's
        ' full name as the data format, which is what a tree drop is tested with here.
        Dim Items As New List(Of modDragKnowHowItem) From {New modDragKnowHowItem With {.RecordID = Item.RecordID, .RecordType = Item.RecordType, .Title = Item.Title, .SourceIDBData = DB, .DragedFromControl = 1}}
        Return New DataObject(GetType(List(Of modDragKnowHowItem)).FullName, Items)
    End Function

    Private Sub RenameTo(ByVal sOld As String, ByVal sNew As String)
        ' Calls the tree pane's label-edit handler directly with the new label, as if an in-place
        ' edit had ended. The pane is taken from frmMain's private field m_IfrmTreeView.
        Raise(Pane(Of Form)("m_IfrmTreeView"), "trvTreeView_AfterLabelEdit", Tree, New NodeLabelEditEventArgs(Node(sOld), sNew))
    End Sub

#End Region

#Region "Start-up and session"

    ''' <summary>
    ''' Started with /e /u /p, the Free edition logs that user into the first local
    ''' environment and runs.
    ''' </summary>
    <Fact>
    Public Sub Launch_SwitchesLogTheGivenUserIn()
        Dim sDB As String = PrepareDatabase()
        Prepare(clsMain.VERSION_TYPE_FREE, sDB)
        Dim sApp As String = Path.Combine(m_sFolder, "app")
        Directory.CreateDirectory(sApp)
        ' Copies every file in the folder that holds the model database into app, so the program
        ' runs from its own copy.
        For Each sFile As String In Directory.GetFiles(Path.GetDirectoryName(ModelDatabase()))
            File.Copy(sFile, Path.Combine(sApp, Path.GetFileName(sFile)))
        Next
        ' The start-up config points at app instead of the test folder, and the environments file
        ' is copied beside it.
        File.WriteAllText(Path.Combine(sApp, "StartUpConfig.xml"), File.ReadAllText("StartUpConfig.xml").Replace(m_sFolder & "/", sApp & "/"))
        File.Copy("EnvironmentsLocal.xml", Path.Combine(sApp, "EnvironmentsLocal.xml"), True)
        ' The program is started under mono with switches for environment, user Anna and password
        ' pw. MONO_IOMAP=all makes mono match file paths case-insensitively and accept
        ' backslashes.
        Dim Info As New ProcessStartInfo("mono", "KnowHowDB.exe /eX /UAnna /ppw") With {.WorkingDirectory = sApp, .UseShellExecute = False}
        Info.EnvironmentVariables("MONO_IOMAP") = "all"
        Dim Program As Process = Process.Start(Info)
        Try
            ' Polls every 500 ms for at most 60 seconds and stops early if the process exits. The
            ' two assertions then tell a login that never happened from a program that quit.
            Dim dEnd As Date = Now.AddSeconds(60)
            Do Until UserOnline(sDB, "Anna") Or Now > dEnd Or Program.HasExited
                Threading.Thread.Sleep(500)
            Loop
            Assert.True(UserOnline(sDB, "Anna"))
            Assert.False(Program.HasExited)
        Finally
            ' The process is killed if it is still running and waited for, whether the test passed
            ' or failed.
            If Not Program.HasExited Then Program.Kill()
            Program.WaitForExit()
        End Try
    End Sub

    ''' <summary>
    ''' Proposed first start (Enterprise, edition choice shown): splash
    ''' says DEMO (no key), register left with Try, login, main window with menus and every pane.
    ''' </summary>
    <Fact>
    Public Sub FirstStart_EnterpriseDemo_EditionRegisterLoginMainWindow()
        Dim sSplash As String = ""
        Answer("frmChooseEdition", Sub(frm)
            Assert.Equal("Enterprise Edition 2008", Find(Of ComboBox)(frm, "cboChooseEdition").Text)
            Find(Of CheckBox)(frm, "chkDoNotShowNextTime").Checked = True
            Press(frm, "cmdOK")
        End Sub)
        Answer("frmRegisterFullVersion", Sub(frm)
            ' The splash is read while the register dialog is up, because the splash is still open
            ' at that point.
            sSplash = Find(Of Label)(Application.OpenForms("frmSplash"), "lblVersionType").Text
            Press(frm, "cmdTry")
        End Sub)
        Answer("frmLogin", Sub(frm)
            Find(Of ComboBox)(frm, "cboEnvironment").SelectedIndex = 0
            Find(Of TextBox)(frm, "txtUsername").Text = SYSADMIN
            Press(frm, "cmdOK")
        End Sub)
        Dim bHistoryPane As Boolean
        ' SHOWEDITIONS set to 1 makes main offer the edition choice.
        RunMain(clsMain.VERSION_TYPE_ENTERPRISE, New Dictionary(Of String, String) From {{"SHOWEDITIONS", "1"}},
                Sub(Window)
                    MainWindow = Window
                    Assert.Equal("New Record", Window.MenueImage.ButtonList(clsMain.MNU_FILE_NEW_RECORD_ID).Caption.Replace("&", ""))
                    ' Read inside the action because the window is closed as soon as the action
                    ' ends.
                    bHistoryPane = Not GetField(Of Object)(frmMain, "m_paneHistory") Is Nothing
                End Sub)
        Assert.Equal("ENTERPRISE EDITION 2008 DEMO", sSplash)
        ' Exactly three dialogs were answered: edition, register and login.
        Assert.Equal(3, Answered.Where(Function(s) s.StartsWith("frm")).Count())
        Assert.True(bHistoryPane)
        Dim sXml As String = File.ReadAllText("StartUpConfig.xml")
        ' Ticking "do not show next time" wrote SHOWEDITIONS back as 0. The VTYPE value and the
        ' environment chosen at login are stored as well.
        Assert.Contains("<SHOWEDITIONS>0</SHOWEDITIONS>", sXml)
        Assert.Contains("<VTYPE>4000</VTYPE>", sXml)
        Assert.Contains("<STARTUPENVIRONMENT>e1</STARTUPENVIRONMENT>", sXml)
    End Sub

    ''' <summary>
    ''' Free, flags on, no environments file: system check, advert, settings folder asked;
    ''' each stored; no register.
    ''' </summary>
    <Fact>
    Public Sub FreeEdition_SystemCheckAdvertAndSettingsFolder()
        Dim sConfig As String = Path.Combine(m_sFolder, "config")
        ' An empty folder given as CONFIGPATHLOCAL holds no environments file.
        Directory.CreateDirectory(Path.Combine(m_sFolder, "empty"))
        ' The system check looks for model.khm in the program folder, which for these tests is the runner's.
        File.Copy(ModelDatabase(), Path.Combine(Application.StartupPath, "model.khm"), True)
        Answer("frmSystemRequirements", Sub(frm)
            Assert.Contains("Internet Explorer", Find(Of TextBox)(frm, "txtMessage").Text)
            Find(Of CheckBox)(frm, "chkDoNotCheckNextTime").Checked = True
            Press(frm, "cmdOK")
        End Sub)
        Answer("frmFreeEditionAdvertising", Sub(frm)
            Find(Of CheckBox)(frm, "chkDoNotShowNextTime").Checked = True
            Press(frm, "cmdOK")
        End Sub)
        Answer("frmPathServerFiles", Sub(frm)
            ' Points main at config, which holds the moved environments file.
            Find(Of TextBox)(frm, "txtPathLocalFiles").Text = sConfig
            Press(frm, "cmdOK")
        End Sub)
        ' All three flags are set, so each dialog is shown once and its answer is stored.
        RunMain(clsMain.VERSION_TYPE_FREE, New Dictionary(Of String, String) From {{"SHOWSYSTEMREQUIREMENT", "1"}, {"SHOWFREEEDITION", "1"}, {"CONFIGPATHLOCAL", Path.Combine(m_sFolder, "empty") & "/"}},
                Sub(Window) Assert.Equal(SYSADMIN, DB.LogedInUser.TS_User_UserName))
        ' The text after ':' is cut from each answered name, and the three dialogs must appear in
        ' this order. No register dialog appears in Free.
        Assert.Equal("frmSystemRequirements,frmFreeEditionAdvertising,frmPathServerFiles", String.Join(",", Answered.Where(Function(s) s.StartsWith("frm")).Select(Function(s) s.Split(":"c)(0))))
        Dim sXml As String = File.ReadAllText("StartUpConfig.xml")
        Assert.Contains("<SHOWSYSTEMREQUIREMENT>0</SHOWSYSTEMREQUIREMENT>", sXml)
        Assert.Contains("<SHOWFREEEDITION>0</SHOWFREEEDITION>", sXml)
        ' The settings folder chosen in the dialog is now stored in the config.
        Assert.Contains(sConfig, sXml)
    End Sub

    ''' <summary>
    ''' Closing the main window saves the changed entry (asked), the layout, and logs off.
    ''' </summary>
    <Fact>
    Public Sub Exit_SavesEntryLayoutAndLogsOff()
        Start()
        Dim Items = Seed()
        ClickNode("One")
        Title.Text = "One changed"
        ' The reply is queued before Close so the save question gets Yes.
        AnswerMessage("Yes")
        MainWindow.Close()
        DoEvents(100)
        Assert.False(MainWindow.Visible)
        Assert.Equal("One changed", Read(Items("One").RecordID).Title)
        Dim Users As New List(Of modUser)
        DB.GetUsers(SYSADMIN, Users)
        ' The admin's record shows both closing steps: the user is offline and a docking layout
        ' was stored.
        Assert.False(Users(0).TS_User_UserOnline)
        Assert.NotEqual("", Users(0).TS_User_Design_DockingLayout)
    End Sub

    ''' <summary>The status bar names date, user and his role.</summary>
    <Fact>
    Public Sub StatusBar_ShowsDateUserAndAdministrator()
        Start()
        Dim Strip As StatusStrip = Find(Of StatusStrip)(frmMain, "StatusStrip1")
        Assert.Contains(SYSADMIN, Strip.Items("stbUserName").Text)
        Assert.True(Strip.Items("stbSystemAdministrator").Visible)
        Assert.Equal(Date.Today.ToShortDateString, Strip.Items("stbDate").Text)
    End Sub

#End Region

#Region "Navigation and entries"

    ''' <summary>
    ''' The tree shows categories; a click lists a category's contents in the main
    ''' list; a double-click there opens the entry.
    ''' </summary>
    <Fact>
    Public Sub Tree_OpenCategoryListsContentsAndListOpensEntry()
        Start()
        Seed()
        ' The tree shows a category's entries as child nodes; the sorted titles are compared.
        Assert.Equal("One,Two", Titles(Node("Alpha").Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text)))
        ClickNode("Alpha")
        Assert.True(Find(Of Panel)(frmMain, "pnlListView").Visible)
        Assert.Equal("One,Two", ListTitles())
        Execute(clsMain.MNU_VIEW_CLOSE_ALL_FOLDERS_ID)
        MainList.Items(1).Selected = True
        ' The handler is raised directly with the list as sender. The opened title must equal the
        ' text of the second list item.
        Raise(frmMain, "lstList_DoubleClick", MainList, EventArgs.Empty)
        Assert.False(RecordIsClosed())
        Assert.Equal(MainList.Items(1).Text, Title.Text)
    End Sub

    ''' <summary>Open entries, go back and forward, close.</summary>
    <Fact>
    Public Sub OpenEntry_BackForwardAndClose()
        Start()
        Seed()
        ClickNode("One")
        Assert.Equal("One", Title.Text)
        Assert.Contains("first text", Editor.Text)
        ClickNode("Two")
        ' Back returns to One; forward then returns to Two with its body.
        Execute(clsMain.MNU_EDIT_GOTO_PREVIOUS_RECORD_ID)
        Assert.Equal("One", Title.Text)
        Execute(clsMain.MNU_EDIT_GOTO_NEXT_RECORD_ID)
        Assert.Equal("Two", Title.Text)
        Assert.Contains("second text", Editor.Text)
        ' Closing leaves no entry open and shows the closed-record panel.
        Execute(clsMain.MNU_FILE_CLOSE_RECORD_ID)
        Assert.True(RecordIsClosed())
        Assert.True(Find(Of Panel)(frmMain, "pnlRecordClosed").Visible)
    End Sub

    ''' <summary>
    ''' A new entry (and template) in the selected category takes the typed title and
    ''' text and is saved.
    ''' </summary>
    <Fact>
    Public Sub NewEntryAndTemplate_EditAndSave()
        Start()
        Dim Items = Seed()
        ClickNode("Beta")
        Execute(clsMain.MNU_FILE_NEW_RECORD_ID)
        ' ActiveRecord already holds the new record right after the command, before it is saved.
        Dim guidNew As Guid = DB.ActiveRecord.RecordID
        Title.Text = "Fresh"
        ' Typing the title updates the tree at once, so a node named Fresh exists before saving.
        Assert.NotNull(Node("Fresh"))
        Editor.Text = "typed body"
        Assert.True(GetField(Of Boolean)(frmMain, "m_bOpenRecordChanged"))
        Execute(clsMain.MNU_FILE_SAVE_RECORD_ID)
        Dim Saved As modKnowHowItem = Read(guidNew)
        Assert.Equal("Fresh", Saved.Title)
        Assert.Equal(Items("Beta").RecordID, Saved.CategoryID)
        Assert.Equal("k", Saved.RecordType)
        ' DiversJustText holds the plain text of the saved body.
        Assert.Contains("typed body", Saved.DiversJustText)

        ClickNode("Beta")
        ' A template is made the same way and saved with record type "t".
        Execute(clsMain.MNU_FILE_NEW_TEMPLATE_ID)
        Title.Text = "Form letter"
        Execute(clsMain.MNU_FILE_SAVE_RECORD_ID)
        Assert.Equal("t", Read(DB.ActiveRecord.RecordID).RecordType)
    End Sub

    ''' <summary>A new category asks for its name; an empty name makes none.</summary>
    <Fact>
    Public Sub NewCategory_AsksNameAndEmptyMakesNone()
        Start()
        Dim Items = Seed()
        ClickNode("Alpha")
        ' Each input answer is set before the command that asks for it.
        AnswerInput("")
        Execute(clsMain.MNU_FILE_NEW_CATEGORY_ID)
        ' Alpha still has only One and Two, so the empty name made no category.
        Assert.Equal(2, Node("Alpha").Nodes.Count)
        ClickNode("Alpha")
        AnswerInput("Gamma")
        Execute(clsMain.MNU_FILE_NEW_CATEGORY_ID)
        Assert.Equal("c", Node("Gamma").RecordType)
        ' The new category is stored under the selected Alpha.
        Assert.Equal(Items("Alpha").RecordID, Read(Node("Gamma").RecordID).CategoryID)
    End Sub

    ''' <summary>
    ''' An entry from the selected template goes into the category picked in the dialog and
    ''' carries the template's text.
    ''' </summary>
    <Fact>
    Public Sub NewFromTemplate_CopiesTemplateIntoPickedCategory()
        Start()
        Dim Items = Seed()
        ' A template is placed at the workspace, and a refresh gives it a node.
        NewEntry(DB.Desktop.RecordID, "t", "Letter", "Dear reader")
        Execute(clsMain.MNU_VIEW_REFRESH_ID)
        ClickNode("Letter")
        ' The picker's single root is the workspace; Beta is chosen among its children.
        Answer("frmTreeviewCategories", Sub(frm)
            Dim trv As TreeView = Find(Of TreeView)(frm, "TreeView1")
            trv.Nodes(0).ExpandAll()
            trv.SelectedNode = trv.Nodes(0).Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = "Beta")
            Press(frm, "cmdOK")
        End Sub)
        Execute(clsMain.MNU_FILE_NEW_RECORD_FROM_TEMPLATE_ID)
        Dim Created As modKnowHowItem = Read(DB.ActiveRecord.RecordID)
        Assert.Equal(Items("Beta").RecordID, Created.CategoryID)
        ' The copy is an entry "k", not a template, and the editor holds the template's text.
        Assert.Equal("k", Created.RecordType)
        Assert.Contains("Dear reader", Editor.Text)
    End Sub

    ''' <summary>
    ''' Leaving a changed entry asks to save; Yes saves, No drops the change.
    ''' </summary>
    <Fact>
    Public Sub LeavingChangedEntry_AsksToSave()
        Start()
        Dim Items = Seed()
        ClickNode("One")
        Title.Text = "One saved"
        ' Each queued reply answers the next save question: Yes when leaving One, No when leaving
        ' Two for Beta.
        AnswerMessage("Yes")
        ClickNode("Two")
        Title.Text = "Two dropped"
        AnswerMessage("No")
        ClickNode("Beta")
        ' Exactly the two queued replies were used; no other question was asked.
        Assert.Equal(2, Answered.Count)
        Assert.Equal("One saved", Read(Items("One").RecordID).Title)
        Assert.Equal("Two", Read(Items("Two").RecordID).Title)
    End Sub

    ''' <summary>Rename through the tree's label edit; an empty title is refused.</summary>
    <Fact>
    Public Sub Rename_EditsTreeLabelAndStoresTitle()
        Start()
        Dim Items = Seed()
        ClickNode("One")
        Execute(clsMain.MNU_FILE_RENAME_ID)
        ' The rename command starts in-place editing of the selected node.
        Assert.True(Node("One").IsEditing)
        ' The empty label is refused and the stored title stays "One".
        RenameTo("One", "")
        Assert.Equal("One", Read(Items("One").RecordID).Title)
        RenameTo("One", "Uno")
        Assert.Equal("Uno", Read(Items("One").RecordID).Title)
    End Sub

    ''' <summary>
    ''' Delete (asked; the tree's entry, or the open entry when its title or text was
    ''' used last) moves to the recycle bin, which lists it; restore brings it back; emptying
    ''' (asked) removes it for good.
    ''' </summary>
    <Fact>
    Public Sub RecycleBin_DeleteViewRestoreEmpty()
        Start()
        Dim Items = Seed()
        ClickNode("One")
        ' The tree selection is set after the click, so delete takes the tree's entry.
        Tree.SelectedNode = Node("One")
        AnswerMessage("Yes")
        Execute(clsMain.MNU_FILE_DELETE_RECORD_ID)
        Assert.True(Read(Items("One").RecordID).RecordIsDeleted)
        ClickNode("Recycle bin")
        Assert.Equal("One", ListTitles())

        MainList.Items(0).Selected = True
        ' Records where the last selection was made before restore runs. The selected bin item
        ' then comes back and the list is left empty.
        IfrmMain.LastSelectionDoneIn(9)
        Execute(clsMain.MNU_EDIT_RECYCLED_BIN_RESTORE_ID)
        Assert.False(Read(Items("One").RecordID).RecordIsDeleted)
        Assert.Equal(0, MainList.Items.Count)

        ClickNode("Two")
        ' The title box taking focus makes the open entry Two the one deleted.
        Raise(frmMain, "txtTitle_GotFocus", Title, EventArgs.Empty)
        AnswerMessage("Yes")
        Execute(clsMain.MNU_FILE_DELETE_RECORD_ID)
        Assert.True(Read(Items("Two").RecordID).RecordIsDeleted)
        ClickNode("Recycle bin")
        AnswerMessage("Yes")
        ' Emptying the bin removes Two for good, while One, restored earlier, still exists.
        Execute(clsMain.MNU_EDIT_RECYCLED_BIN_DELETE_ALL_ID)
        Assert.False(DB.CheckIfRecordExist(Items("Two").RecordID))
        Assert.True(DB.CheckIfRecordExist(Items("One").RecordID))
    End Sub

    ''' <summary>Cut and paste moves an entry; copy and paste makes a copy.</summary>
    <Fact>
    Public Sub CutCopyPaste_MovesAndCopies()
        Start()
        Dim Items = Seed()
        Tree.SelectedNode = Node("One")
        Execute(clsMain.MNU_EDIT_CUT_ID)
        Tree.SelectedNode = Node("Beta")
        Execute(clsMain.MNU_EDIT_PASTE_ID)
        Assert.Equal(Items("Beta").RecordID, Read(Items("One").RecordID).CategoryID)

        ' After the move the tree is rebuilt and Alpha expanded again, so Two still has a node.
        Execute(clsMain.MNU_VIEW_REFRESH_ID)
        Node("Alpha").Expand()
        Tree.SelectedNode = Node("Two")
        Execute(clsMain.MNU_EDIT_COPY_ID)
        Tree.SelectedNode = Node("Beta")
        Execute(clsMain.MNU_EDIT_PASTE_ID)
        Assert.Equal("Two", Children(Items("Alpha")))
        ' Copying adds "Copy of Two" to Beta and leaves Two in Alpha.
        Assert.Equal("Copy of Two,One", Children(Items("Beta")))
    End Sub

    ''' <summary>A drop on a category moves the entry, with Ctrl it copies.</summary>
    <Fact>
    Public Sub DragDrop_MovesAndWithCtrlCopies()
        Start()
        Dim Items = Seed()
        DropOnNode("Beta", DragData(Items("One")))
        ' 8 is the Ctrl bit of a drag event's key state, so this drop copies while the first one
        ' moves.
        DropOnNode("Beta", DragData(Items("Two")), 8)
        Assert.Equal("Two", Children(Items("Alpha")))
        Assert.Equal("Copy of Two,One", Children(Items("Beta")))
    End Sub

    ''' <summary>Mails dropped from Outlook on a category become entries with their text.</summary>
    <Fact>
    Public Sub OutlookDrop_MailsBecomeEntries()
        Start()
        Dim Items = Seed()
        Dim sMailIn As String = Path.Combine(m_sFolder, "MailIn")
        Directory.CreateDirectory(sMailIn)
        File.WriteAllText(Path.Combine(sMailIn, "1.eml"), "From: Bob" & vbCrLf & "Subject: Invoice" & vbCrLf & vbCrLf & "Please pay." & vbCrLf)
        File.WriteAllText(Path.Combine(sMailIn, "2.eml"), "From: Eve" & vbCrLf & "Subject: Lunch" & vbCrLf & vbCrLf & "At noon." & vbCrLf)
        ' The drop reads mails from the folder named in KNOWHOWDB_MAIL_IN. The variable is cleared
        ' in Finally so no other test sees it.
        Environment.SetEnvironmentVariable("KNOWHOWDB_MAIL_IN", sMailIn)
        Try
            Dim Data As New DataObject()
            ' The text holds a Subject header line and then one line per mail, matching the
            ' Subject headers of the two files.
            Data.SetData(DataFormats.UnicodeText, "Subject" & vbLf & "Invoice" & vbLf & "Lunch")
            Data.SetData("RenPrivateMessages", New MemoryStream())
            DropOnNode("Beta", Data)
        Finally
            Environment.SetEnvironmentVariable("KNOWHOWDB_MAIL_IN", Nothing)
        End Try
        Assert.Equal("Invoice,Lunch", Children(Items("Beta")))
        Node("Beta").Expand()
        ClickNode("Invoice")
        ' The mail body becomes the entry's text.
        Assert.Contains("Please pay.", Editor.Text)
    End Sub

#End Region

#Region "Rules and error paths"

    ''' <summary>A paid edition's demo makes no entry past 30 (it says so); Free has no limit.</summary>
    <Fact>
    Public Sub DemoLimit_NoNewEntryPast30InPaidEditionDemo()
        Start(clsMain.VERSION_TYPE_HOME)
        ' 31 entries are made directly in the database, more than the 30 the demo allows.
        For i As Integer = 1 To 31
            NewEntry(DB.Desktop.RecordID, "k", "Entry " & i)
        Next
        Execute(clsMain.MNU_VIEW_REFRESH_ID)
        ClickNode("Entry 1")
        Dim iBefore As Integer = DB.GetAmountRecordsForLicense()
        Execute(clsMain.MNU_FILE_NEW_RECORD_ID)
        ' The record count is unchanged and exactly one message explained why.
        Assert.Equal(iBefore, DB.GetAmountRecordsForLicense())
        Assert.Single(Messages)
        Messages.Clear()

        ' Switching to Free while running lifts the limit, so the same command adds one record.
        clsMain.VType = clsMain.VERSION_TYPE_FREE
        ClickNode("Workspace")
        Execute(clsMain.MNU_FILE_NEW_RECORD_ID)
        Assert.Equal(iBefore + 1, DB.GetAmountRecordsForLicense())
    End Sub

    ''' <summary>
    ''' The register dialog (menu 1900) unlocks nothing without a key file: it says so, copies nothing,
    ''' the program stays demo and running.
    ''' </summary>
    <Fact>
    Public Sub Register_WithoutKeyFileUnlocksNothing()
        Start(clsMain.VERSION_TYPE_HOME)
        Answer("frmRegisterFullVersion", Sub(frm)
            ' Index 2 selects the third tab, where the key file path is entered.
            Find(Of TabControl)(frm, "TabControl1").SelectedIndex = 2
            Find(Of TextBox)(frm, "txtPathKey").Text = Path.Combine(m_sFolder, "missing.krf")
            Press(frm, "cmdTabUnlockActivate")
            frm.Close()
        End Sub)
        Execute(clsMain.MNU_ORDER_FULLVERSION_ID)
        Assert.Single(Messages)
        Messages.Clear()
        ' Nothing was copied, the licence stays demo and the main window is still alive.
        Assert.Empty(Directory.GetFiles(m_sFolder, "*.krf", SearchOption.AllDirectories))
        Assert.Equal(clsMain.LI_TYPE_DEM, clsMain.LType)
        Assert.False(MainWindow.IsDisposed)
    End Sub

    ''' <summary>The workspace is not cut; a paste with nothing cut says so (once, no error).</summary>
    <Fact>
    Public Sub Rules_WorkspaceNotCutAndEmptyPasteSaysSo()
        Start()
        Seed()
        Tree.SelectedNode = Node("Workspace")
        Execute(clsMain.MNU_EDIT_CUT_ID)
        ' Cutting the workspace leaves the private cut list Nothing.
        Assert.Null(GetField(Of Object)(frmMain, "m_DragItemsForCopyAndCut"))
        Tree.SelectedNode = Node("Beta")
        Execute(clsMain.MNU_EDIT_PASTE_ID)
        ' The paste with nothing cut shows exactly one message.
        Assert.Single(Messages)
        Messages.Clear()
    End Sub

#End Region

End Class
