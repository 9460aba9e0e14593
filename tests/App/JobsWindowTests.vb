Imports ch.daltador.utils.Xml.Config
Imports KnowHowDB
Imports KnowHowDB.DB.Access
Imports KnowHowDB.Model.DB
Imports KnowHowDB.View.Forms

''' <summary>
''' Jobs of the main window's layout (panes, locked panes, status bar, reset, tool bars, tab
''' position; given as the menu bar gives them), the context menus of the panes (right click and
''' Shift+F10 as the panes handle them) and the install wizard started by clsMain.main.
''' </summary>
Public Class JobsWindowTests
    Inherits clsMainWindowFixture

#Region "Helpers"

    ''' <summary>
    ''' A click on the menu bar's entry of this ID (mdiMain handles its own, frmMain the rest).
    ''' </summary>
    Private Sub Menu(ByVal iMenueID As Integer)
        GetField(Of Object)(MainWindow, "_AxCommandBars_mdiMain").FindControl(Id:=iMenueID).Execute()
        DoEvents(100)
    End Sub

    Private ReadOnly Property Dock() As Object
        Get
            Return GetField(Of Object)(frmMain, "_AxDockingPane_frmMain")
        End Get
    End Property

    ''' <summary>
    ''' Closes the main window (which stores the user's layout and options) and reads the user
    ''' back from the database.
    ''' </summary>
    Private Function CloseAndReadUser() As modUser
        MainWindow.Close()
        DoEvents(100)
        Dim Users As New List(Of modUser)
        Assert.True(DB.GetUsers(SYSADMIN, Users))
        Return Users.First(Function(u) u.TS_User_UserName = SYSADMIN)
    End Function

    ''' <summary>
    ''' Logs SysAdmin in again and opens a new main window, as the next start does.
    ''' </summary>
    Private Sub Restart()
        Assert.True(DB.UserLogin(SYSADMIN, ""))
        MainWindow = New mdiMain(IConfig, DB, DB, Nothing)
        clsMain.mdiMain = MainWindow
        MainWindow.Show()
        DoEvents(300)
    End Sub

    ''' <summary>
    ''' The IDs of the visible entries of the context menu shown last.
    ''' </summary>
    Private Function PopupIDs() As List(Of Integer)
        Dim Bars As Object = GetField(Of Object)(frmMain, "_AxCommandBars_frmMain")
        Dim IDs As New List(Of Integer)
        For Each ctl As Object In Bars.Item(Bars.Count).Controls
            If ctl.Visible Then IDs.Add(ctl.Id)
        Next
        Return IDs
    End Function

    ''' <summary>
    ''' Clicks the entry of this ID in the context menu shown last.
    ''' </summary>
    Private Sub PopupClick(ByVal iMenueID As Integer)
        Dim Bars As Object = GetField(Of Object)(frmMain, "_AxCommandBars_frmMain")
        Bars.Item(Bars.Count).FindControl(Id:=iMenueID).Execute()
        DoEvents(100)
    End Sub

    Private Function RecycleBin() As String
        Return Tree.Nodes.Cast(Of modTreeNode)().First(Function(n) n.RecordType = "r").Text
    End Function

    Private Shared Sub SelectRow(ByVal List As ListView, ByVal sText As String)
        List.SelectedItems.Clear()
        List.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = sText).Selected = True
        DoEvents(20)
    End Sub

    Private Shared Function RightClick() As MouseEventArgs
        Return New MouseEventArgs(MouseButtons.Right, 1, 1, 1, 0)
    End Function

    ''' <summary>
    ''' The tool bars as shown from top to bottom (tool tip of each bar's first entry).
    ''' </summary>
    Private Function ShownToolBars() As String
        Return String.Join("|", AllControls(MainWindow).OfType(Of ToolStrip)().Where(Function(s) Not TypeOf s Is MenuStrip AndAlso s.FindForm() Is MainWindow AndAlso s.Visible) _
                                .OrderBy(Function(s) s.Top).Select(Function(s) s.Items(0).ToolTipText))
    End Function

#End Region

#Region "Layout jobs"

    ''' <summary>
    ''' View > Panes shows a closed pane again and brings a tab of a group to the front.
    ''' </summary>
    <Fact>
    Public Sub Panes_ShowClosedPaneAndActivateTab()
        Start()
        Dock.FindPane(5).Close()
        Dock.FindPane(7).Close()
        Assert.True(Dock.FindPane(5).Closed)
        Menu(clsMain.MNU_VIEW_PANES_LINKS_ID)
        Menu(clsMain.MNU_VIEW_PANES_HISTORY_ID)
        Assert.False(Dock.FindPane(5).Closed)
        Assert.False(Dock.FindPane(7).Closed)
        Menu(clsMain.MNU_VIEW_PANES_FAVORITS_ID)
        Assert.True(Dock.FindPane(4).Selected)
        Assert.False(Dock.FindPane(2).Selected)
    End Sub

    ''' <summary>
    ''' Locked panes refuse to be attached, floated or docked elsewhere; unlocked they
    ''' may; the choice is stored with the user.
    ''' </summary>
    <Fact>
    Public Sub LockPanes_RefusesMovingAndIsStored()
        Start()
        Dim Locked As New AxXtremeDockingPane._DDockingPaneEvents_ActionEvent(XtremeDockingPane.DockingPaneAction.xtpPaneActionAttaching, Dock.FindPane(5), Nothing, False)
        Menu(clsMain.MNU_VIEW_LOCK_PANELS_ID)
        Raise(frmMain, "AxDockingPane_frmMain_Action", Dock, Locked)
        Assert.True(Locked.cancel)
        Menu(clsMain.MNU_VIEW_LOCK_PANELS_ID)
        Dim Free As New AxXtremeDockingPane._DDockingPaneEvents_ActionEvent(XtremeDockingPane.DockingPaneAction.xtpPaneActionFloating, Dock.FindPane(5), Nothing, False)
        Raise(frmMain, "AxDockingPane_frmMain_Action", Dock, Free)
        Assert.False(Free.cancel)
        Menu(clsMain.MNU_VIEW_LOCK_PANELS_ID)
        Assert.True(CloseAndReadUser().TS_User_Design_LockDocking)
    End Sub

    ''' <summary>
    ''' The status bar hides and shows; the choice is stored with the user.
    ''' </summary>
    <Fact>
    Public Sub StatusBar_HidesAndIsStored()
        Start()
        Dim Status As StatusStrip = Find(Of StatusStrip)(frmMain, "StatusStrip1")
        Assert.True(Status.Visible)
        Menu(clsMain.MNU_VIEW_SHOW_STATUSBAR_ID)
        Assert.False(Status.Visible)
        Assert.False(CloseAndReadUser().TS_User_Design_ShowStatusBar)
    End Sub

    ''' <summary>
    ''' After closing a pane and attaching another elsewhere, Reset Layout brings back the
    ''' standard panes.
    ''' </summary>
    <Fact>
    Public Sub ResetLayout_BringsBackTheStandardPanes()
        Start()
        Dock.FindPane(5).Close()
        Dock.FindPane(6).AttachTo(Dock.FindPane(1))
        Menu(clsMain.MNU_VIEW_RESET_LAYOUT_ID)
        Assert.False(Dock.FindPane(5).Closed)
        Assert.False(Dock.FindPane(6).Closed)
        Assert.True(Dock.FindPane(1).Selected)
        Assert.True(Dock.FindPane(6).Selected)
    End Sub

    ''' <summary>
    ''' Tool bars hide and show, captions go with "text below icons"; at the next start the
    ''' bars come back in their order and without captions.
    ''' </summary>
    <Fact>
    Public Sub ToolBars_HideShowTextAndOrderAfterRestart()
        Start()
        Dim ToolBars As List(Of Object) = GetField(Of IEnumerable)(MainWindow, "m_ToolBars").Cast(Of Object)().ToList()
        Dim sOrder As String = String.Join("|", ToolBars.Select(Function(b) CStr(b.Controls(1).ToolTipText)))
        Assert.Equal(sOrder, ShownToolBars())
        Menu(clsMain.MNU_VIEW_TOOLBAR_ID)
        Assert.True(ToolBars.All(Function(b) Not CBool(b.Visible)))
        Menu(clsMain.MNU_VIEW_TOOLBAR_ID)
        Assert.True(ToolBars.All(Function(b) CBool(b.Visible)))
        Assert.NotEqual("", ToolBars(0).FindControl(Id:=clsMain.MNU_FILE_NEW_RECORD_ID).Caption)
        Menu(clsMain.MNU_VIEW_TOOLBAR_TEXTBELOWICONS_ID)
        Assert.Equal("", ToolBars(0).FindControl(Id:=clsMain.MNU_FILE_NEW_RECORD_ID).Caption)
        Assert.False(CloseAndReadUser().TS_User_Design_ShowTextBelowIcons)

        Restart()
        Assert.Equal(sOrder, ShownToolBars())
        Dim NewBars As IEnumerable = GetField(Of IEnumerable)(MainWindow, "m_ToolBars")
        Assert.Equal("", NewBars.Cast(Of Object)().First().FindControl(Id:=clsMain.MNU_FILE_NEW_RECORD_ID).Caption)
    End Sub

    ''' <summary>
    ''' Window > Tab Position puts the tabs of the panes there; the position is stored with
    ''' the user and used at the next start.
    ''' </summary>
    <Fact>
    Public Sub TabPosition_MovesTabsAndIsStored()
        Start()
        Menu(clsMain.MNU_WINDOW_TABALIGN_BOTTOM_ID)
        Assert.Equal(XtremeDockingPane.XTPTabPosition.xtpTabPositionBottom, Dock.TabPaintManager.Position)
        Menu(clsMain.MNU_WINDOW_TABALIGN_LEFT_ID)
        Assert.Equal(XtremeDockingPane.XTPTabPosition.xtpTabPositionLeft, Dock.TabPaintManager.Position)
        Assert.Equal(clsMain.TabAlignement.LEFT, CType(CloseAndReadUser().TS_User_Design_DockingTabPosition, clsMain.TabAlignement))
        Restart()
        Assert.Equal(XtremeDockingPane.XTPTabPosition.xtpTabPositionLeft, Dock.TabPaintManager.Position)
    End Sub

#End Region

#Region "Context menus"

    ''' <summary>
    ''' Right click and Shift+F10 in the tree, the contents list (normal and recycle bin),
    ''' the favourites and the links open their menus; their entries do the menu's commands.
    ''' </summary>
    <Fact>
    Public Sub ContextMenus_OfThePanesDoTheirCommands()
        Start()
        Dim frmTree As Form = Pane(Of Form)("m_IfrmTreeView")
        ClickNode(DB.Desktop.Title)
        Raise(frmTree, "trvTreeView_NodeMouseClick", Tree, New TreeNodeMouseClickEventArgs(Node(DB.Desktop.Title), MouseButtons.Right, 1, 1, 1))
        Assert.Subset(New HashSet(Of Integer)(PopupIDs()), New HashSet(Of Integer) From {1313, 1101, 1102, 1104, 1228, 1335, 1336, 1226})
        AnswerInput("Recipes")
        PopupClick(clsMain.MNU_FILE_NEW_CATEGORY_ID)
        Assert.NotNull(Node("Recipes"))
        ' Shift+F10: Shift down, F10 released while Shift is held.
        ClickNode(DB.Desktop.Title)
        Raise(frmTree, "trvTreeView_KeyDown", Tree, New KeyEventArgs(Keys.ShiftKey Or Keys.Shift))
        Raise(frmTree, "trvTreeView_KeyUp", Tree, New KeyEventArgs(Keys.F10 Or Keys.Shift))
        AnswerInput("Travel")
        PopupClick(clsMain.MNU_FILE_NEW_CATEGORY_ID)
        Assert.NotNull(Node("Travel"))

        ClickNode(DB.Desktop.Title)
        SelectRow(MainList, "Recipes")
        Raise(frmMain, "lstList_MouseClick", MainList, RightClick())
        Assert.Contains(clsMain.MNU_EDIT_FAVORITES_ADD_ID, PopupIDs())
        PopupClick(clsMain.MNU_EDIT_FAVORITES_ADD_ID)
        Dim Favourites As ListView = Find(Of ListView)(Pane(Of Form)("m_IfrmFavorits"), "ListView1")
        Assert.Equal("Recipes", Favourites.Items(0).Text)
        IfrmMain.ActivatePane(clsMain.WINDOW_ID_PANE_FAVORITS)
        SelectRow(Favourites, "Recipes")
        Raise(Pane(Of Form)("m_IfrmFavorits"), "ListView1_MouseClick", Favourites, RightClick())
        Assert.Equal(New List(Of Integer) From {1114, 1229, 1230, 1226, 1231}, PopupIDs())

        ' Deleted (asked), then restored from the recycle bin's menus.
        ClickNode(DB.Desktop.Title)
        SelectRow(MainList, "Travel")
        Raise(frmMain, "lstList_MouseClick", MainList, RightClick())
        AnswerMessage("Yes")
        PopupClick(clsMain.MNU_FILE_DELETE_RECORD_ID)
        Assert.Contains(Answered, Function(s) s.StartsWith("MsgBox"))
        Raise(frmTree, "trvTreeView_NodeMouseClick", Tree, New TreeNodeMouseClickEventArgs(Node(RecycleBin()), MouseButtons.Right, 1, 1, 1))
        Assert.Equal(New List(Of Integer) From {1233, 1234}, PopupIDs())
        ClickNode(RecycleBin())
        SelectRow(MainList, "Travel")
        Raise(frmMain, "lstList_MouseClick", MainList, RightClick())
        Assert.Equal(New List(Of Integer) From {1233, 1234}, PopupIDs())
        PopupClick(clsMain.MNU_EDIT_RECYCLED_BIN_RESTORE_ID)
        ClickNode(DB.Desktop.Title)
        Assert.Contains("Travel", MainList.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))

        ' The links of an open entry: right click on empty space offers the add entries.
        ClickNode("Recipes")
        Dim frmLinks As Form = Pane(Of Form)("m_IfrmLinks")
        Raise(frmLinks, "lstListView_MouseUp", Find(Of ListView)(frmLinks, "lstListView"), RightClick())
        Assert.Equal(New List(Of Integer) From {1402, 1403, 1404, 1405}, PopupIDs())
    End Sub

#End Region

#Region "Install wizard"

    ''' <summary>
    ''' At a start with nothing set up (the environment has no database) clsMain.main
    ''' starts the install wizard; Finish stores the settings folder and makes the database typed
    ''' (after choosing to give them; their folders are new) from the model, and the user is logged
    ''' in to it without further questions.
    ''' </summary>
    <Fact>
    Public Sub InstallWizard_StoresChoicesAndMakesTheDatabase()
        Prepare(clsMain.VERSION_TYPE_FREE, "")
        Dim sConfig As String = Path.Combine(m_sFolder, "config")
        Dim sSettings As String = Path.Combine(m_sFolder, "settings")
        Dim sDB As String = Path.Combine(m_sFolder, "db1", "knowledge.khd")
        Directory.CreateDirectory(sConfig)
        File.Move("EnvironmentsLocal.xml", Path.Combine(sConfig, "EnvironmentsLocal.xml"))
        File.WriteAllText("StartUpConfig.xml", File.ReadAllText("StartUpConfig.xml").Replace("<CONFIGPATHLOCAL>" & m_sFolder & "/", "<CONFIGPATHLOCAL>" & sConfig & "/"))
        Answer("frmInstallWizardFrame", Sub(frm)
                                            Dim cmdNext As Button = Find(Of Button)(frm, "cmdNext")
                                            cmdNext.PerformClick()
                                            Find(Of RadioButton)(GetField(Of Control)(frm, "_m_IVersionType"), "optSingleUserVersion").Checked = True
                                            cmdNext.PerformClick()
                                            Find(Of RadioButton)(GetField(Of Control)(frm, "_m_IInstallationType"), "optInstallAdministrator").Checked = True
                                            cmdNext.PerformClick()
                                            Dim ConfigPath As Control = GetField(Of Control)(frm, "_m_IConfigPath")
                                            Find(Of RadioButton)(ConfigPath, "optSelectPath").Checked = True
                                            Find(Of TextBox)(ConfigPath, "txtConfigPath").Text = sSettings
                                            cmdNext.PerformClick()
                                            cmdNext.PerformClick()
                                            cmdNext.PerformClick()
                                            Dim Access As Control = GetField(Of Control)(frm, "_m_IDBConfigurationAccess")
                                            Assert.True(Access.Visible)
                                            Find(Of RadioButton)(Access, "optSystemDBPathUserdefined").Checked = True
                                            Find(Of TextBox)(Access, "txtSystemDBPath").Text = sDB
                                            Find(Of Button)(frm, "cmdFinish").PerformClick()
                                            Assert.Equal(DialogResult.OK, frm.DialogResult)
                                        End Sub)
        Answer("mdiMain", Sub(frm) frm.Close())
        ' after a failed Finish main retries the environment for ever: a database lets it (and the test) end
        Answer("frmDBPasswordCheck", Sub(frm) IConfig.EditEnvironmentLocal("e1", "(local)", "0", Path.Combine(m_sFolder, "model.khm"), "", "", "", ""))
        clsMain.main()
        DB = GetField(Of clsDBAccessImpl)(Nothing, "m_IDBSystem", GetType(clsMain))
        Messages.RemoveAll(Function(s) s.Contains("Could not find") And s.Contains("Languages.xml"))

        Assert.Equal(New String() {"frmInstallWizardFrame", "mdiMain"}, Answered.Select(Function(s) s.Split(":"c)(0)).ToArray())
        Assert.True(File.Exists(sDB))
        Assert.Contains("<CONFIGPATHLOCAL>" & sSettings & "\</CONFIGPATHLOCAL>", File.ReadAllText("StartUpConfig.xml"))
        Assert.Contains("<DB_DATASOURCE>" & sDB & "</DB_DATASOURCE>", File.ReadAllText(Path.Combine(sSettings, "EnvironmentsLocal.xml")))
        Assert.Equal(SYSADMIN, DB.LogedInUser.TS_User_UserName)
    End Sub

#End Region

End Class
