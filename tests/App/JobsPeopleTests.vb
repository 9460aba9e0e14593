Imports KnowHowDB
Imports KnowHowDB.Model.DB
Imports KnowHowDB.View.Forms

''' <summary>
''' Jobs of favourites, history, search, rights, users and groups, menu rights and the own
''' password, each as the menu bar gives its command to frmMain (Execute) or as the pane's own
''' handler runs, then the rules they rest on. Dialogs are driven by the fixture's timer; a dialog
''' that opens further dialogs is kept open while its action runs (Drive).
''' </summary>
Public Class JobsPeopleTests
    Inherits clsMainWindowFixture

#Region "Helpers"

    ''' <summary>
    ''' Collects exceptions from actions run by Drive. Such an action runs from a dialog's message
    ''' loop, where a thrown exception would not reach the test, so Execute rethrows the first
    ''' collected one once the menu command returns.
    ''' </summary>
    Private ReadOnly m_DriveErrors As New List(Of Exception)

    ''' <summary>
    ''' Creates an entry through the database layer and fails the test unless that returns True. A
    ''' Guid parameter left at Nothing is Guid.Empty, and in that case the desktop record becomes
    ''' the parent. The body is sText wrapped in a minimal {\rtf1 ...} group, and the same sText is
    ''' passed as plain text, so searches see exactly these words. The type is "k" unless given; the
    ''' search test passes "c" for a parent that other entries are placed under.
    ''' </summary>
    Private Function NewEntry(ByVal sTitle As String, ByVal sText As String, Optional ByVal sType As String = "k", Optional ByVal guidCategoryID As Guid = Nothing) As modKnowHowItem
        Dim Item As New modKnowHowItem
        If guidCategoryID = Guid.Empty Then guidCategoryID = DB.Desktop.RecordID
        Assert.True(DB.MakeNewEntry(Guid.Empty, guidCategoryID, sType, sTitle, "", "{\rtf1 " & sText & "}", sText, "", Item))
        Return Item
    End Function

    ''' <summary>
    ''' Opens the entry as a click in a tree or list does.
    ''' </summary>
    Private Sub Open(ByVal Item As modKnowHowItem)
        ' Fails unless the main window reports the record as opened. The short pump lets queued
        ' window work finish before the test reads the title box or the text control.
        Assert.True(IfrmMain.OpenSelectedRecord(Item.RecordID, Item.RecordType, Item.Title, True, True, True))
        DoEvents(50)
    End Sub

    ''' <summary>
    ''' Finds a list view inside a docked pane form by the pane's field name. List and history panes
    ''' use the default control name; the favourites pane needs "ListView1".
    ''' </summary>
    Private Function PaneList(ByVal sPane As String, Optional ByVal sList As String = "lstListView") As ListView
        Return Find(Of ListView)(Pane(Of Form)(sPane), sList)
    End Function

    ''' <summary>
    ''' Returns one column's texts from all rows, sorted, so assertions do not depend on display
    ''' order. For example, rows shown as Saw then Hammer give {"Hammer", "Saw"}.
    ''' </summary>
    Private Shared Function Texts(ByVal List As ListView, ByVal iColumn As Integer) As String()
        Return List.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(iColumn).Text).OrderBy(Function(s) s).ToArray()
    End Function

    ''' <summary>
    ''' Selects the one row that shows this text in the column.
    ''' </summary>
    Private Shared Sub SelectRow(ByVal List As ListView, ByVal iColumn As Integer, ByVal sText As String)
        ' The old selection is cleared first because a ListView can hold several selected rows.
        ' Single throws when no row or more than one row shows the text, so a missing or
        ' duplicated title fails here. The final assert checks that exactly one row ended up
        ' selected after the pump.
        List.SelectedItems.Clear()
        List.Items.Cast(Of ListViewItem)().Single(Function(i) i.SubItems(iColumn).Text = sText).Selected = True
        DoEvents(20)
        Assert.Equal(1, List.SelectedItems.Count)
    End Sub

    Private Shared Sub Click(ByVal ctl As Control, ByVal sButton As String)
        ' PerformClick runs the button's Click handlers as a user click would, and the pump lets
        ' any window work queued by them run.
        Find(Of Button)(ctl, sButton).PerformClick()
        DoEvents(20)
    End Sub

    Private Shared Sub LeftClick(ByVal frm As Form, ByVal sHandler As String, ByVal List As ListView)
        ' Calls the form's named mouse-click handler directly with a single left click at 0,0.
        ' Callers select the wanted row with SelectRow beforehand.
        Raise(frm, sHandler, List, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
    End Sub

    ''' <summary>
    ''' The action runs on the dialog from its own message loop, not inside the timer's tick (Mono
    ''' fires no tick while one runs), so dialogs it opens are answered; while it runs the dialog is
    ''' not taken for a message box. Errors of the action come back through Execute.
    ''' </summary>
    Private Sub Drive(ByVal sForm As String, ByVal Action As Action(Of Form))
        ' When sForm appears, Keep is registered first, so later timer ticks still treat this form
        ' as answered while the action is pending. The action is then posted with BeginInvoke, so
        ' it runs from the dialog's own loop after the tick handler has returned.
        Answer(sForm, Sub(frm)
                          Keep(sForm)
                          frm.BeginInvoke(New MethodInvoker(Sub() Run(frm, Action)))
                      End Sub)
    End Sub

    ''' <summary>
    ''' A failing action has its exception stored and the dialog closed. Without the Close, the
    ''' modal loop would keep waiting, Execute would not return, and the stored error could not be
    ''' rethrown.
    ''' </summary>
    Private Sub Run(ByVal frm As Form, ByVal Action As Action(Of Form))
        Try
            Action(frm)
        Catch ex As Exception
            m_DriveErrors.Add(ex)
            frm.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Shadows hides the fixture's Execute within this class. After the command and any modal
    ''' dialogs it showed have returned, the first error collected from a driven action is thrown,
    ''' so the test fails with that cause rather than a later, unrelated assert.
    ''' </summary>
    Private Shadows Sub Execute(ByVal iMenueID As Integer)
        MyBase.Execute(iMenueID)
        If m_DriveErrors.Count > 0 Then Throw m_DriveErrors(0)
    End Sub

    Private Sub Keep(ByVal sForm As String)
        ' Each appearance of the form consumes one registration. The handler registers itself
        ' again as long as DialogResult is still None, so the chain ends only once OK or Cancel
        ' has set a result.
        Answer(sForm, Sub(frm)
                          If frm.DialogResult = DialogResult.None Then Keep(sForm)
                      End Sub)
    End Sub

    Private Sub ExpectMessage(ByVal sPart As String)
        ' Exactly one message box text must have been captured, and it must contain sPart.
        ' Clearing afterwards lets the next check start from an empty list.
        Assert.Single(Messages)
        Assert.Contains(sPart, Messages(0))
        Messages.Clear()
    End Sub

    Private Function HistoryCount(ByVal guidRecordID As Guid) As Integer
        ' Counts the stored history versions of a record, as read by the database layer into a
        ' dictionary keyed by Guid.
        Dim History As New Dictionary(Of Guid, modKnowHowItem)
        Assert.True(DB.GetHistoryItems(guidRecordID, History))
        Return History.Count
    End Function

    Private Sub NewUser(ByVal sName As String, ByVal guidGroupID As Guid)
        ' Creates a user with password "pw" and puts the user into the given group; both steps
        ' must succeed. Tests that log this user in later rely on that password.
        Dim User As New modUser With {.TS_User_UserName = sName, .TS_User_UserPassword = "pw", .TS_User_UserLanguage = "English", .TS_User_UserRemarks = ""}
        Assert.True(DB.CreateUser(User))
        Assert.True(DB.AddUserGroupToThisUser(User.TS_User_UserID, guidGroupID))
    End Sub

    ''' <summary>
    ''' The control of this ID on the tool bars of the main window (Enabled/Visible as the
    ''' command bars' update left them).
    ''' </summary>
    Private Function ToolBarControl(ByVal iMenueID As Integer) As Object
        ' Reads the main window's private tool bar field and asks each bar, late bound, for the
        ' control with this ID. The first bar that has one wins.
        For Each Bar As Object In GetField(Of IEnumerable)(MainWindow, "m_ToolBars")
            Dim ctl As Object = Bar.FindControl(Id:=iMenueID)
            If Not ctl Is Nothing Then Return ctl
        Next
        ' When no bar holds the ID, an ArgumentException carrying the number fails the test,
        ' instead of a later null access.
        Throw New ArgumentException(iMenueID.ToString)
    End Function

#End Region

#Region "Jobs"

    <Fact>
    Public Sub Favourites_AddOpenRefreshRemove()
        Start()
        Dim Hammer As modKnowHowItem = NewEntry("Hammer", "nail")
        Dim Saw As modKnowHowItem = NewEntry("Saw", "wood")
        Open(Hammer)
        ' Adds the open record, Hammer, as a favourite through the same command the menu bar
        ' sends.
        Execute(clsMain.MNU_EDIT_FAVORITES_ADD_ID)
        IfrmMain.ActivatePane(clsMain.WINDOW_ID_PANE_FAVORITS)
        Dim frmFav As Form = Pane(Of Form)("m_IfrmFavorits")
        Dim List As ListView = PaneList("m_IfrmFavorits", "ListView1")
        Assert.Equal({"Hammer"}, Texts(List, 0))

        ' added elsewhere (another window of the same user): F5 / refresh shows it
        Assert.True(DB.AddFavorits(New List(Of modFavorit) From {New modFavorit With {.FavoritID = Guid.NewGuid, .RecordID = Saw.RecordID}}, DB.LogedInUser.TS_User_UserID))
        ' Saw was written straight to the database, bypassing the pane, so the list only shows it
        ' once the refresh command has re-read the favourites.
        Execute(clsMain.MNU_EDIT_FAVORITES_REFRESH_ID)
        Assert.Equal({"Hammer", "Saw"}, Texts(List, 0))

        ' a click opens the favourite
        SelectRow(List, 0, "Saw")
        ' The pane's click handler opens the selected favourite, so the main window's title box
        ' then shows its title.
        LeftClick(frmFav, "ListView1_MouseClick", List)
        Assert.Equal("Saw", Find(Of TextBox)(frmMain, "txtTitle").Text)

        SelectRow(List, 0, "Hammer")
        Execute(clsMain.MNU_EDIT_FAVORITES_REMOVE_ID)
        Assert.Equal({"Saw"}, Texts(List, 0))
        Dim Stored As New List(Of modFavorit)
        Assert.True(DB.GetFavorites(Stored))
        Assert.Equal({"Saw"}, Stored.Select(Function(f) f.Title).ToArray())
        ' Removing drops only the favourite: the stored list keeps only Saw, while the Hammer
        ' entry itself still exists.
        Assert.True(DB.CheckIfRecordExist(Hammer.RecordID))
    End Sub

    <Fact>
    Public Sub History_ShowOpenRecoverDeletePurge()
        Start()
        Dim Entry As modKnowHowItem = NewEntry("V1", "one")
        Open(Entry)
        Dim txtTitle As TextBox = Find(Of TextBox)(frmMain, "txtTitle")
        ' Each pass changes the title and saves. Afterwards column 1 of the history pane lists
        ' exactly the two saved titles, V2 and V3.
        For Each sTitle As String In {"V2", "V3"}
            txtTitle.Text = sTitle
            Execute(clsMain.MNU_FILE_SAVE_RECORD_ID)
        Next
        IfrmMain.ActivatePane(clsMain.WINDOW_ID_PANE_HISTORY)
        Dim List As ListView = PaneList("m_IfrmHistory")
        Assert.Equal({"V2", "V3"}, Texts(List, 1))

        ' open a version: read-only window with its title and text
        SelectRow(List, 1, "V2")
        Execute(clsMain.MNU_EDIT_HISTORY_OPEN_ID)
        ' Single requires exactly one history window to be open. The Finally closes it even when
        ' an assert fails, so no stray form stays open for the later steps.
        Dim frmItem As frmHistoryShowItem = Application.OpenForms.OfType(Of frmHistoryShowItem)().Single()
        Try
            DoEvents(100)
            Assert.Equal("V2", Find(Of Label)(frmItem, "lblTitle").Text)
            Dim TextControl As Object = Find(Of Control)(frmItem, "TextControl1")
            ' The text control is late bound; its text is trimmed so only the words are compared,
            ' and its edit mode must read ReadOnly.
            Assert.Equal("one", CStr(TextControl.Text).Trim())
            Assert.Equal("ReadOnly", TextControl.EditMode.ToString())
        Finally
            frmItem.Close()
        End Try

        ' recover it: the entry gets V2 again, the recovered version is a new history row
        SelectRow(List, 1, "V2")
        Execute(clsMain.MNU_EDIT_HISTORY_RECOVER_ID)
        ' Recovering puts V2 back into the open record's title box and into the stored record. The
        ' pane grows to three rows because the recovered state is itself saved as a new version.
        Assert.Equal("V2", txtTitle.Text)
        Dim Stored As New modKnowHowItem
        Assert.True(DB.GetRecord(Entry.RecordID, True, True, Stored))
        Assert.Equal("V2", Stored.Title)
        Assert.Equal(3, List.Items.Count)

        SelectRow(List, 1, "V3")
        ' The delete command asks for confirmation in a modal box, so the Yes answer must be
        ' registered before Execute runs it.
        AnswerMessage("Yes")
        Execute(clsMain.MNU_EDIT_HISTORY_DELETE_ID)
        Assert.Equal(2, List.Items.Count)
        ' Both the pane and the database drop from three versions to two.
        Assert.Equal(2, HistoryCount(Entry.RecordID))

        ' purge everything older than tomorrow
        Drive("frmHistoryTool", Sub(frm)
                                    ' A cut-off one day ahead makes every stored version older
                                    ' than it. The Yes answer is registered inside the action
                                    ' because the confirmation box opens from the tool dialog's
                                    ' delete button, after the dialog is already shown.
                                    Find(Of DateTimePicker)(frm, "DateTimePicker1").Value = Now.AddDays(1)
                                    AnswerMessage("Yes")
                                    Click(frm, "cmdDeleteHistory")
                                    Click(frm, "cmdOK")
                                End Sub)
        Execute(clsMain.MNU_TOOLS_HISTORY_ID)
        ' Answered lists the dialogs the timer has handled. The entry for frmHistoryTool shows the
        ' tool dialog really appeared, rather than the command doing nothing.
        Assert.Contains(Answered, Function(s) s.StartsWith("frmHistoryTool"))
        Assert.Equal(0, HistoryCount(Entry.RecordID))
        ' The history pane has been refreshed as well: no versions remain either stored or shown.
        Assert.Empty(List.Items)
    End Sub

    <Fact>
    Public Sub Search_OptionsAndResultsOpenEntry()
        Start()
        ' The "c" record serves as a parent for two entries, while Drill stays under the desktop.
        ' Filling the tree afterwards makes all of them findable with Node later.
        Dim Tools As modKnowHowItem = NewEntry("Tools", "", "c")
        NewEntry("Hammer", "nail wood", "k", Tools.RecordID)
        NewEntry("Saw", "wood", "k", Tools.RecordID)
        NewEntry("Drill", "metal")
        Pane(Of Object)("m_IfrmTreeView").FillTreeView()
        Dim frmSearch As Form = Pane(Of Form)("m_IfrmSearch")
        Dim frmList As Form = Pane(Of Form)("m_IfrmListView")
        Dim List As ListView = PaneList("m_IfrmListView")
        ' Types the search text into the search pane and presses its search button; hits appear in
        ' the list pane.
        Dim Search = Sub(sText As String)
                         Find(Of TextBox)(frmSearch, "txtSearchText").Text = sText
                         Click(frmSearch, "cmdSearch")
                     End Sub

        Search("wood")
        ' "wood" is only in the bodies of Hammer and Saw, so a full search finds both, while a
        ' title-only search finds nothing. The title-only choice is also stored on the logged-in
        ' user.
        Assert.Equal({"Hammer", "Saw"}, Texts(List, 0))
        Find(Of CheckBox)(frmSearch, "chkOnlyInTitle").Checked = True
        Search("wood")
        Assert.Empty(List.Items)
        Assert.True(DB.LogedInUser.TS_User_Search_OnlyInTitle)
        Find(Of CheckBox)(frmSearch, "chkOnlyInTitle").Checked = False
        Find(Of RadioButton)(frmSearch, "optOr").Checked = True
        ' With OR, "nail metal" matches Hammer through nail and Drill through metal; Saw has
        ' neither word. The combine mode is stored on the user as "OR".
        Search("nail metal")
        Assert.Equal({"Drill", "Hammer"}, Texts(List, 0))
        Assert.Equal("OR", DB.LogedInUser.TS_User_Search_Combine)

        ' a click opens the hit, a double click shows it in the tree
        SelectRow(List, 0, "Hammer")
        LeftClick(frmList, "lstListView_MouseClick", List)
        Assert.Equal("Hammer", Find(Of TextBox)(frmMain, "txtTitle").Text)
        ' A double click on the hit shows it in the tree: the Tools node is expanded and the
        ' Hammer node exists.
        Raise(frmList, "lstListView_DoubleClick", List, EventArgs.Empty)
        Assert.True(Node("Tools").IsExpanded)
        Assert.NotNull(Node("Hammer"))
    End Sub

    ''' <summary>
    ''' A command on a search hit acts on that hit, not on the hit opened before: the next command
    ''' gives the text the focus (it clears the found words' marks) and that does not take over.
    ''' </summary>
    <Fact>
    Public Sub SearchResult_AddToFavourites_TakesTheSelectedHitNotTheOpenOne()
        Start()
        NewEntry("Hammer", "nail")
        NewEntry("Saw", "nail")
        Dim frmSearch As Form = Pane(Of Form)("m_IfrmSearch")
        Dim List As ListView = PaneList("m_IfrmListView")
        ' Marking found words makes opening Hammer highlight its text. Saw is then only selected,
        ' not opened, yet the favourite command must store Saw.
        Find(Of CheckBox)(frmSearch, "chkMarkFoundWords").Checked = True
        Find(Of TextBox)(frmSearch, "txtSearchText").Text = "nail"
        Click(frmSearch, "cmdSearch")
        SelectRow(List, 0, "Hammer")
        LeftClick(Pane(Of Form)("m_IfrmListView"), "lstListView_MouseClick", List)
        SelectRow(List, 0, "Saw")
        Execute(clsMain.MNU_EDIT_FAVORITES_ADD_ID)
        Dim Stored As New List(Of modFavorit)
        Assert.True(DB.GetFavorites(Stored))
        Assert.Equal({"Saw"}, Stored.Select(Function(f) f.Title).ToArray())
    End Sub

    <Fact>
    Public Sub Search_MarksFoundWordsAndSearchesInText()
        Start()
        Dim Entry As modKnowHowItem = NewEntry("Wood notes", "wood and more wood")
        Dim frmSearch As Form = Pane(Of Form)("m_IfrmSearch")
        Find(Of CheckBox)(frmSearch, "chkMarkFoundWords").Checked = True
        Find(Of TextBox)(frmSearch, "txtSearchText").Text = "wood"
        Click(frmSearch, "cmdSearch")
        Dim List As ListView = PaneList("m_IfrmListView")
        SelectRow(List, 0, "Wood notes")
        LeftClick(Pane(Of Form)("m_IfrmListView"), "lstListView_MouseClick", List)
        ' Opening with marks sets the highlight flag, but the marks do not count as a change to
        ' the record.
        Assert.True(GetField(Of Boolean)(frmMain, "m_bHighlightedActive"))
        Assert.False(GetField(Of Boolean)(frmMain, "m_bOpenRecordChanged"))

        ' the next command reloads the entry without the marks; the text stays as stored
        Execute(clsMain.MNU_EDIT_FAVORITES_REFRESH_ID)
        Assert.False(GetField(Of Boolean)(frmMain, "m_bHighlightedActive"))
        Dim TextControl As Object = Find(Of Control)(frmMain, "TextControl1")
        Assert.Equal("wood and more wood", CStr(TextControl.Text).Trim())

        ' "search in text": each click selects the next place, past the last it starts again
        For Each iStart As Integer In {0, 14, 0}
            Click(frmSearch, "cmdSearchInText")
            Assert.Equal(iStart, CInt(TextControl.Selection.Start))
            Assert.Equal(4, CInt(TextControl.Selection.Length))
        Next
        Find(Of TextBox)(frmSearch, "txtSearchText").Text = "metal"
        Click(frmSearch, "cmdSearchInText")
        ' A word that is not in the text resets the next search start to 0.
        Assert.Equal(0, GetField(Of Integer)(frmMain, "m_iFindText_Start"))

        ' a click into a hit opened with marks clears them at the caret; then the typed text is saved
        LeftClick(Pane(Of Form)("m_IfrmListView"), "lstListView_MouseClick", List)
        TextControl.Select(4, 0)
        Raise(frmMain, "TextControl1_MouseDown", TextControl, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        TextControl.Selection.Text = " Yum"
        Execute(clsMain.MNU_FILE_SAVE_RECORD_ID)
        Assert.True(DB.GetRecord(Entry.RecordID, False, False, Entry))
        Assert.Equal("wood Yum and more wood", Entry.DiversJustText.Trim())
    End Sub

    <Fact>
    Public Sub Rights_EntryGetsReadRightForAllUsers()
        Start()
        Dim Entry As modKnowHowItem = NewEntry("Secret", "")
        Open(Entry)
        Drive("frmAuthorization", Sub(frm)
                                      ' The group is chosen by its name in column 2 of the
                                      ' available list and found in column 3 of the active list.
                                      ' The Click handlers are raised by hand because setting
                                      ' Checked in code does not raise a CheckBox's Click event.
                                      ' Full is cleared before Read is set.
                                      SelectRow(Find(Of ListView)(frm, "lstUsersAndGroupsAvailable"), 2, "All users")
                                      Click(frm, "cmdActivateUserOrGroup")
                                      Dim Active As ListView = Find(Of ListView)(frm, "lstUsersAndGroupsActive")
                                      SelectRow(Active, 3, "All users")
                                      Raise(frm, "lstUsersAndGroupsActive_Click", Active, EventArgs.Empty)
                                      Find(Of CheckBox)(frm, "chkAuthorizationFull").Checked = False
                                      Raise(frm, "chkAuthorizationFull_Click", Nothing, EventArgs.Empty)
                                      Find(Of CheckBox)(frm, "chkAuthorizationRead").Checked = True
                                      Raise(frm, "chkAuthorizationRead_Click", Nothing, EventArgs.Empty)
                                      Click(frm, "cmdOK")
                                  End Sub)
        Execute(clsMain.MNU_EDIT_AUTHORIZATION_ID)
        Assert.Contains(Answered, Function(s) s.StartsWith("frmAuthorization"))
        Dim Rights As New List(Of modAuthorization)
        Assert.True(DB.GetAuthorization(Entry.RecordID, Rights))
        ' Single requires exactly one right on the record, and only Read may be set in it.
        Dim Right As modAuthorization = Rights.Single()
        Assert.Equal("All users", Right.UserGroup)
        Assert.True(Right.AuthorizationRead)
        Assert.False(Right.AuthorizationFull Or Right.AuthorizationEdit Or Right.AuthorizationNew Or Right.AuthorizationDelete)
    End Sub

    <Fact>
    Public Sub Users_NewUserGetsTheStandardGroup()
        Start()
        Drive("frmUserManage", Sub(frm)
                                   ' The new-user dialog opens modally from the New button, so its
                                   ' answer is registered inside the driven action before the
                                   ' click. Afterwards the list holds two users: the administrator
                                   ' and the new one.
                                   Answer("frmUserNewEdit", Sub(dlg)
                                                                Find(Of TextBox)(dlg, "txtUser").Text = "Anna"
                                                                Find(Of TextBox)(dlg, "txtPassword").Text = "pw1"
                                                                Find(Of TextBox)(dlg, "txtConfirmPassword").Text = "pw1"
                                                                Find(Of TextBox)(dlg, "txtRemarks").Text = "Editor"
                                                                Click(dlg, "cmdOK")
                                                            End Sub)
                                   Click(frm, "cmdUser_UserNew")
                                   Dim Users As ListView = Find(Of ListView)(frm, "lstUser_User")
                                   Assert.Equal(2, Users.Items.Count)
                                   Click(frm, "cmdOK")
                               End Sub)
        Execute(clsMain.MNU_TOOLS_USER_MANAGE_ID)
        Dim Found As New List(Of modUser)
        Assert.True(DB.GetUsers("Anna", Found))
        Dim Anna As modUser = Found.Single()
        Assert.Equal("Editor", Anna.TS_User_UserRemarks)
        ' UserLogin switches DB.LogedInUser to the new user, so the group check that follows is
        ' about that user; its only group is All users.
        Assert.True(DB.UserLogin("Anna", "pw1"))
        Assert.Equal({"All users"}, DB.LogedInUser.UserGroups.Select(Function(g) g.UserGroup).ToArray())
    End Sub

    <Fact>
    Public Sub Groups_NewGroupWithMember()
        Start()
        Dim AllUsers As Guid = AllUsersGroupID()
        NewUser("Anna", AllUsers)
        Drive("frmUserManage", Sub(frm)
                                   ' The tab is switched and the pump gives its lists time to fill
                                   ' before rows are looked up. Group names are in column 4; user
                                   ' names are in column 1 of the available list and column 2 of
                                   ' the active list.
                                   Find(Of TabControl)(frm, "TabControl1").SelectedTab = Find(Of TabPage)(frm, "tabUsergroups")
                                   DoEvents(50)
                                   Answer("frmUserGroupNewEdit", Sub(dlg)
                                                                     Find(Of TextBox)(dlg, "txtUserGroup").Text = "Editors"
                                                                     Click(dlg, "cmdOK")
                                                                 End Sub)
                                   Click(frm, "cmdUserGroup_UserGroupNew")
                                   Dim Groups As ListView = Find(Of ListView)(frm, "lstUserGroup_UserGroup")
                                   SelectRow(Groups, 4, "Editors")
                                   Raise(frm, "lstUserGroup_UserGroup_Click", Groups, EventArgs.Empty)
                                   SelectRow(Find(Of ListView)(frm, "lstUserGroup_UserAvail"), 1, "Anna")
                                   Click(frm, "cmdUserGroup_UserAdd")
                                   Assert.Equal({"Anna"}, Texts(Find(Of ListView)(frm, "lstUserGroup_UserActive"), 2))
                                   Click(frm, "cmdOK")
                               End Sub)
        Execute(clsMain.MNU_TOOLS_USER_MANAGE_ID)
        ' The new member logs in with the "pw" given by NewUser and now belongs to both groups,
        ' compared sorted.
        Assert.True(DB.UserLogin("Anna", "pw"))
        Assert.Equal({"All users", "Editors"}, DB.LogedInUser.UserGroups.Select(Function(g) g.UserGroup).OrderBy(Function(s) s).ToArray())
    End Sub

    <Fact>
    Public Sub MenuRights_GroupLosesACommand()
        Start()
        Dim Editors As New modUserGroup With {.UserGroup = "Editors", .Remarks = ""}
        Assert.True(DB.CreateUserGroup(Editors))
        Drive("frmUserManage", Sub(frm)
                                   Find(Of TabControl)(frm, "TabControl1").SelectedTab = Find(Of TabPage)(frm, "tabMenueAuthorization")
                                   DoEvents(50)
                                   SelectRow(Find(Of ListView)(frm, "lstUsersAndGroupsAvailable"), 2, "Editors")
                                   Click(frm, "cmdAddUserOrGroupToSelected")
                                   SelectRow(Find(Of ListView)(frm, "lstUserAndGroupsSelected"), 2, "Editors")
                                   Dim Menus As ListView = Find(Of ListView)(frm, "lstAuthorization")
                                   ' The menu row is found by the command ID shown in column 3.
                                   ' Unchecking it does not raise Validated, so that event is
                                   ' raised by hand, as leaving the list would raise it.
                                   Menus.Items.Cast(Of ListViewItem)().Single(Function(i) i.SubItems(3).Text = CStr(clsMain.MNU_EDIT_FAVORITES_ADD_ID)).Checked = False
                                   Raise(frm, "lstAuthorization_Validated", Menus, EventArgs.Empty)
                                   ' with no row selected, Select All acts on nothing and keeps what Editors got
                                   Find(Of ListView)(frm, "lstUserAndGroupsSelected").SelectedItems.Clear()
                                   Click(frm, "cmdSelectAll")
                                   Click(frm, "cmdOK")
                               End Sub)
        Execute(clsMain.MNU_TOOLS_USER_MANAGE_ID)
        Dim Rights As New Dictionary(Of Integer, modAppAuth)
        Assert.True(DB.GetAppAuthUserGroup(Rights, Editors.UserGroupID))
        ' Only the unchecked command is refused for the group; the neighbouring remove command
        ' stays allowed.
        Assert.False(Rights(clsMain.MNU_EDIT_FAVORITES_ADD_ID).Authorized)
        Assert.True(Rights(clsMain.MNU_EDIT_FAVORITES_REMOVE_ID).Authorized)
    End Sub

    ''' <summary>
    ''' The tool bars follow the logged-in user and the record: a command his group may not use is
    ''' hidden, save is offered only with an open record he may edit.
    ''' </summary>
    <Fact>
    Public Sub MenuEnabling_FollowsUserRightsAndRecord()
        Start()
        Dim Readers As New modUserGroup With {.UserGroup = "Readers", .Remarks = ""}
        Assert.True(DB.CreateUserGroup(Readers))
        NewUser("Anna", Readers.UserGroupID)
        ' A menu right on the new-record command is stored for Readers. Below, the member of
        ' Readers is expected not to see that button, while the administrator is expected to see
        ' it.
        Assert.True(DB.AddAuthorisationForThisUserOrGroup(True, Readers.UserGroupID, Guid.NewGuid, clsMain.MNU_FILE_NEW_RECORD_ID, False, "Menue"))
        Dim Entry As modKnowHowItem = NewEntry("Shared", "text")
        ' Readers get read-only access to the entry, so its member may open it but not edit it.
        Assert.True(DB.AddAuthorization(New modAuthorization With {.RecordID = Entry.RecordID, .UserGroupID = Readers.UserGroupID, .AuthorizationFull = False, .AuthorizationRead = True}))

        ' The same expected relation is checked for each login in turn. For the administrator the
        ' new button is visible, save is enabled and the title is editable; for the group member
        ' all three are the reverse. SetAuthorization reapplies rights after the login, and the
        ' long pumps give the tool bars' update time to run.
        For Each sUser As String In {"Anna", SYSADMIN}
            Dim bAdmin As Boolean = (sUser = SYSADMIN)
            Assert.True(DB.UserLogin(sUser, If(bAdmin, "", "pw")))
            MainWindow.SetAuthorization()
            Open(Entry)
            DoEvents(700)
            Assert.True(bAdmin = CBool(ToolBarControl(clsMain.MNU_FILE_NEW_RECORD_ID).Visible), sUser)
            Assert.True(bAdmin = CBool(ToolBarControl(clsMain.MNU_FILE_SAVE_RECORD_ID).Enabled), sUser)
            Assert.True(bAdmin <> Find(Of TextBox)(frmMain, "txtTitle").ReadOnly, sUser)
            Execute(clsMain.MNU_FILE_CLOSE_RECORD_ID)
            DoEvents(700)
            ' Once the record is closed, save is disabled for both users.
            Assert.False(CBool(ToolBarControl(clsMain.MNU_FILE_SAVE_RECORD_ID).Enabled), sUser)
        Next
    End Sub

    <Fact>
    Public Sub ChangePassword_WrongOldRefusedRightOneStored()
        Start()
        For Each sOld As String In {"bad", ""}
            ' The dialog handler reads sOldPassword only when the dialog appears during Execute.
            ' The administrator starts with an empty password, so "bad" is refused with "not
            ' correct", and then "" is accepted with "was changed".
            Dim sOldPassword As String = sOld
            Answer("frmUserChangePassword", Sub(frm)
                                                Find(Of TextBox)(frm, "txtOldPassword").Text = sOldPassword
                                                Find(Of TextBox)(frm, "txtNewPassword").Text = "n1"
                                                Find(Of TextBox)(frm, "txtNewPasswordConfirm").Text = "n1"
                                                Click(frm, "cmdOK")
                                            End Sub)
            Execute(clsMain.MNU_TOOLS_USER_CHANGEPWD_ID)
            ExpectMessage(If(sOld = "", "was changed", "not correct"))
        Next
        ' The new password is on the logged-in user, and logins now accept only "n1".
        Assert.Equal("n1", DB.LogedInUser.TS_User_UserPassword)
        Assert.False(DB.UserLogin(SYSADMIN, ""))
        Assert.True(DB.UserLogin(SYSADMIN, "n1"))
    End Sub

#End Region

#Region "Rules"

    Private Function AllUsersGroupID() As Guid
        Dim Groups As New List(Of modUserGroup)
        Assert.True(DB.GetUserGroups("", Groups))
        ' The All users group is found by its IsAllUsers flag, not by its name. Single fails if no
        ' group or more than one group carries the flag, which lets callers use this lookup as an
        ' assertion too.
        Return Groups.Single(Function(g) g.IsAllUsers).UserGroupID
    End Function

    <Fact>
    Public Sub Rules_CommandsOnNoEntryAskForOne()
        Start()
        ' With no record open, both commands answer with a "not found" message, and no favourite
        ' gets stored.
        For Each iMenueID As Integer In {clsMain.MNU_EDIT_FAVORITES_ADD_ID, clsMain.MNU_EDIT_AUTHORIZATION_ID}
            Execute(iMenueID)
            ExpectMessage("not found")
        Next
        Dim Favorites As New List(Of modFavorit)
        Assert.True(DB.GetFavorites(Favorites))
        Assert.Empty(Favorites)
    End Sub

    <Fact>
    Public Sub Rules_NoHistoryWhenSwitchedOff()
        Start()
        ' Switching history off in the database information still lets the save store V2, but no
        ' version is kept.
        DB.DBInformation.TS_System_History_Active = 0
        Dim Entry As modKnowHowItem = NewEntry("V1", "one")
        Open(Entry)
        Find(Of TextBox)(frmMain, "txtTitle").Text = "V2"
        Execute(clsMain.MNU_FILE_SAVE_RECORD_ID)
        Dim Stored As New modKnowHowItem
        Assert.True(DB.GetRecord(Entry.RecordID, True, True, Stored))
        Assert.Equal("V2", Stored.Title)
        Assert.Equal(0, HistoryCount(Entry.RecordID))
    End Sub

    ''' <summary>
    ''' Rights are changed only for a chosen user or group; the administrator, the logged-in user
    ''' and system groups cannot be removed.
    ''' </summary>
    <Fact>
    Public Sub Rules_RightNeedsASelectionAndProtectedUsersStay()
        Start()
        Open(NewEntry("Secret", ""))
        Drive("frmAuthorization", Sub(frm)
                                      ' Raising the Read handler with no user or group chosen
                                      ' brings up the "select" message, and Cancel then leaves the
                                      ' dialog.
                                      Raise(frm, "chkAuthorizationRead_Click", Nothing, EventArgs.Empty)
                                      Click(frm, "cmdCancel")
                                  End Sub)
        Execute(clsMain.MNU_EDIT_AUTHORIZATION_ID)
        ExpectMessage("select")

        Drive("frmUserManage", Sub(frm)
                                   Dim Users As ListView = Find(Of ListView)(frm, "lstUser_User")
                                   SelectRow(Users, 2, SYSADMIN)
                                   Click(frm, "cmdUser_UserRemove")
                                   Find(Of TabControl)(frm, "TabControl1").SelectedTab = Find(Of TabPage)(frm, "tabUsergroups")
                                   DoEvents(50)
                                   SelectRow(Find(Of ListView)(frm, "lstUserGroup_UserGroup"), 4, "All users")
                                   Click(frm, "cmdUserGroup_UserGroupRemove")
                                   Click(frm, "cmdOK")
                               End Sub)
        Execute(clsMain.MNU_TOOLS_USER_MANAGE_ID)
        ' Removing the administrator and removing the All users group are each refused with one
        ' message. Afterwards the administrator is still found, and the final lookup's Single
        ' confirms the All users group still exists.
        Assert.Equal(2, Messages.Count)
        Messages.Clear()
        Dim Found As New List(Of modUser)
        Assert.True(DB.GetUsers(SYSADMIN, Found))
        Assert.Single(Found)
        AllUsersGroupID()
    End Sub

#End Region

End Class
