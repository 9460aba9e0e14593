Imports ch.daltador.utils.Log.Error
Imports KnowHowDB.Model.DB
Imports KnowHowDB.View.Interface

Namespace View.Forms
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements I_frmMain

#Region "Properties"

    ''' <summary>
    ''' True while no record is open in the editor (the empty or the list panel is shown).
    ''' </summary>
    Private Property RecordIsClosed() As Boolean
        Get
            ' The text events read and write m_bRecordIsClosed directly rather than through this
            ' property, so the field and the property always hold the same value.
            Return m_bRecordIsClosed
        End Get
        Set(ByVal value As Boolean)
            m_bRecordIsClosed = value
        End Set
    End Property

    ''' <summary>
    ''' Records taken by copy or cut (tree or main list), pasted with 1207.
    ''' </summary>
    Private Property DragItemsForCopyAndCut() As List(Of modDragKnowHowItem)
        Get
            ' Returns the stored list itself, not a copy, so a caller that adds or removes items
            ' changes what the next paste will use.
            Return m_DragItemsForCopyAndCut
        End Get
        Set(ByVal value As List(Of modDragKnowHowItem))
            m_DragItemsForCopyAndCut = value
        End Set
    End Property

#End Region

#Region "Layout"

    ''' <summary>
    ''' Reset layout (menu 1301 of the main window): the standard panes in the user's design.
    ''' </summary>
    Friend Sub ResetLayout()
        ' Any failure in either step is caught and logged below, so a broken design value cannot
        ' stop the main window from working.
        Try
            ' The standard panes are rebuilt first; the user's docking design is then applied to
            ' these new panes instead of the old arrangement.
            SetStandardLayoutWithPanes()
            ' The design comes from the logged-in user's settings, so a reset keeps each user's
            ' own look while restoring the pane positions.
            SetDockingDesign(m_IDBSystem.LogedInUser.TS_User_Design_DockingDesign)
        Catch ex As Exception
            ' Errors go to the shared error log with the form and method name; the Update handler
            ' further down passes False here instead of True.
            clsLogError.ErrorOccured(Me.Name, "ResetLayout", "", True, m_ILogError, ex)
        End Try
    End Sub

#End Region

#Region "Text functions"

    ''' <summary>
    ''' Undo (4), redo (5), select all (6) and the clipboard functions (1-3, clsMain.enumShortCutFunction)
    ''' act on the control that has the input: title, special text or the text itself.
    ''' </summary>
    Private Sub ShortCutFunction(ByVal iFunction As Integer)
        Try
            ' The target is chosen from m_iActiveControlID: 1 selects the title and 3 the special
            ' text; every other value leaves txtBox empty.
            Dim txtBox As TextBox = Nothing
            If m_iActiveControlID = 1 Then txtBox = Me.txtTitle
            If m_iActiveControlID = 3 Then txtBox = Me.txtSpecialText
            If Not txtBox Is Nothing Then
                Select Case iFunction
                    Case clsMain.enumShortCutFunction.ShortCutFunction_Copy : txtBox.Copy()
                    Case clsMain.enumShortCutFunction.ShortCutFunction_Paste : txtBox.Paste()
                    Case clsMain.enumShortCutFunction.ShortCutFunction_Cut : txtBox.Cut()
                    ' A plain text box keeps a single undo step, and undoing again reverses it, so
                    ' both Undo and Redo call Undo on it.
                    Case clsMain.enumShortCutFunction.ShortCutFunction_Undo, clsMain.enumShortCutFunction.ShortCutFunction_Redo : txtBox.Undo()
                    Case clsMain.enumShortCutFunction.ShortcutFunction_SelectAll : txtBox.SelectAll()
                End Select
                ' Leaving here keeps the same command from also running on the rich text below.
                Exit Sub
            End If
            ' Reached for ID 2 (text has focus) and for 0 (set when the text loses focus).
            ' Example: with ID 0 and SelectAll, TextControl1 selects all its text.
            Select Case iFunction
                Case clsMain.enumShortCutFunction.ShortCutFunction_Copy : Me.TextControl1.Copy()
                Case clsMain.enumShortCutFunction.ShortCutFunction_Paste : Me.TextControl1.Paste()
                Case clsMain.enumShortCutFunction.ShortCutFunction_Cut : Me.TextControl1.Cut()
                Case clsMain.enumShortCutFunction.ShortCutFunction_Undo : Me.TextControl1.Undo()
                Case clsMain.enumShortCutFunction.ShortCutFunction_Redo : Me.TextControl1.Redo()
                Case clsMain.enumShortCutFunction.ShortcutFunction_SelectAll : Me.TextControl1.SelectAll()
            End Select
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ShortCutFunction", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub FontBold()
        Try
            ' The new value is the opposite of the selection's current bold state, so calling
            ' twice returns the text to its start.
            Me.TextControl1.Selection.Bold = Not Me.TextControl1.Selection.Bold
            ' Formatting counts as an edit, so the open record is marked for saving just as typing
            ' would mark it.
            m_bOpenRecordChanged = True
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "FontBold", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub FontItalic()
        Try
            Me.TextControl1.Selection.Italic = Not Me.TextControl1.Selection.Italic
            m_bOpenRecordChanged = True
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "FontItalic", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub FontUnderlined()
        Try
            ' Any underline style other than None, such as double, is removed on this call rather
            ' than switched to Single.
            If Me.TextControl1.Selection.Underline = TXTextControl.FontUnderlineStyle.None Then
                Me.TextControl1.Selection.Underline = TXTextControl.FontUnderlineStyle.Single
            Else
                Me.TextControl1.Selection.Underline = TXTextControl.FontUnderlineStyle.None
            End If
            m_bOpenRecordChanged = True
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "FontUnderlined", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub FontLeftAligned()
        SetParagraphAlignment(HorizontalAlignment.Left)
    End Sub

    Private Sub FontCenterAligned()
        SetParagraphAlignment(HorizontalAlignment.Center)
    End Sub

    Private Sub FontRightAligned()
        SetParagraphAlignment(HorizontalAlignment.Right)
    End Sub

    ''' <summary>
    ''' Justified is alignment 3, after left (0), right (1) and centred (2).
    ''' </summary>
    Private Sub FontJustifyAligned()
        SetParagraphAlignment(3)
    End Sub

    Private Sub SetParagraphAlignment(ByVal iAlignment As Integer)
        Try
            ' The format is read from the selection, changed, and then assigned back, so the
            ' control applies the new alignment to all selected paragraphs.
            Dim ParagraphFormat As TXTextControl.ParagraphFormat = Me.TextControl1.Selection.ParagraphFormat
            ParagraphFormat.Alignment = iAlignment
            Me.TextControl1.Selection.ParagraphFormat = ParagraphFormat
            m_bOpenRecordChanged = True
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SetParagraphAlignment", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub ShowParagraphDialog()
        Try
            ' Only Cancel leaves the record unchanged; closing with OK marks a change even if no
            ' setting was altered.
            If Me.TextControl1.ParagraphFormatDialog() <> DialogResult.Cancel Then m_bOpenRecordChanged = True
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ShowParagraphDialog", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub ShowListFormatDialog()
        Try
            ' Same rule as the paragraph dialog: any result other than Cancel marks the open
            ' record as changed.
            If Me.TextControl1.ListFormatDialog() <> DialogResult.Cancel Then m_bOpenRecordChanged = True
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ShowListFormatDialog", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows or hides the control characters; the choice is kept as the user's option.
    ''' </summary>
    Private Sub ShowControlChars()
        Try
            ' The new state is the opposite of the current one, so the menu entry toggles the
            ' display.
            Me.TextControl1.ControlChars = Not Me.TextControl1.ControlChars
            ' The new value is written to the logged-in user's settings, so the choice stays with
            ' that user.
            m_IDBSystem.LogedInUser.TS_User_View_ControlChars = Me.TextControl1.ControlChars
            ' Refresh redraws the text so the control characters appear or vanish at once.
            Me.TextControl1.Refresh()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ShowControlChars", "", True, m_ILogError, ex)
        End Try
    End Sub

#End Region

#Region "PopUpMenues of the panes"

    ''' <summary>
    ''' Adds one entry to a context menu; the entry shows only when the user may use it. Caption,
    ''' command and right share the menu ID, as in ShowPopUpTextControl.
    ''' </summary>
    Private Function AddPopUpButton(ByVal Popup As XtremeCommandBars.CommandBar, ByVal iMenueID As Integer, ByVal bBeginGroup As Boolean) As XtremeCommandBars.CommandBarButton
        Dim Button As XtremeCommandBars.CommandBarButton
        ' The caption is looked up by the menu ID in the "mdiMain" language texts, and the button
        ' carries that same ID, which the Execute handler later receives.
        Button = Popup.Controls.Add(XtremeCommandBars.XTPControlType.xtpControlButton, iMenueID, Me.m_ILanguages.GetLanguageText("mdiMain", iMenueID))
        Button.BeginGroup = bBeginGroup
        ' Without the right the entry is hidden, not just disabled; enabling is decided separately
        ' for each visible entry by the Update handler.
        Button.Visible = Me.m_I_AppAuth.GetAuthorization(iMenueID)
        Return Button
    End Function

    Public Sub ShowPopUpTreeview() Implements I_frmMain.ShowPopUpTreeview
        Try
            ' A new popup bar is added on every right click, and the mnu_ fields below are then
            ' set to that bar's new buttons.
            Dim Popup As XtremeCommandBars.CommandBar = Me.AxCommandBars_frmMain.Add("Popup Treeview", XtremeCommandBars.XTPBarPosition.xtpBarPopup)
            Me.mnu_PopUp_Treeview_Refresh = AddPopUpButton(Popup, 1313, False)
            ' A True third argument makes the entry open a new group, so a separator is drawn
            ' above it.
            Me.mnu_PopUp_Treeview_NewRecord = AddPopUpButton(Popup, 1101, True)
            Me.mnu_PopUp_Treeview_NewRecordFromTemplate = AddPopUpButton(Popup, 1114, False)
            Me.mnu_PopUp_Treeview_NewTemplate = AddPopUpButton(Popup, 1112, False)
            Me.mnu_PopUp_Treeview_NewCategory = AddPopUpButton(Popup, 1102, False)
            Me.mnu_PopUp_Treeview_DeleteTreeNode = AddPopUpButton(Popup, 1104, True)
            Me.mnu_PopUp_Treeview_RenameTreeNode = AddPopUpButton(Popup, 1113, False)
            Me.mnu_PopUp_Treeview_Cut = AddPopUpButton(Popup, 1205, True)
            Me.mnu_PopUp_Treeview_Copy = AddPopUpButton(Popup, 1206, False)
            ' Paste uses the records held in DragItemsForCopyAndCut, which Cut and Copy in this
            ' menu or the main list fill.
            Me.mnu_PopUp_Treeview_Paste = AddPopUpButton(Popup, 1207, False)
            Me.mnu_PopUp_Treeview_AddToFavorites = AddPopUpButton(Popup, 1228, True)
            Me.mnu_PopUp_Treeview_OpenAllFolders = AddPopUpButton(Popup, 1335, True)
            Me.mnu_PopUp_Treeview_CloseAllFolders = AddPopUpButton(Popup, 1336, False)
            Me.mnu_PopUp_Treeview_Authorization = AddPopUpButton(Popup, 1226, True)
            ' The menu is shown only after every entry is added and its visibility is set.
            Popup.ShowPopup()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ShowPopUpTreeview", "", True, m_ILogError, ex)
        End Try
    End Sub

    Public Sub ShowPopUpTreeviewRecycledBin() Implements I_frmMain.ShowPopUpTreeviewRecycledBin
        Try
            Dim Popup As XtremeCommandBars.CommandBar = Me.AxCommandBars_frmMain.Add("Popup Treeview Recycled", XtremeCommandBars.XTPBarPosition.xtpBarPopup)
            ' Restore and delete-all share their IDs with the list view's recycled-bin menu, so
            ' both menus run the same commands.
            Me.mnu_Popup_Treeview_Recycled_Restore = AddPopUpButton(Popup, 1233, False)
            Me.mnu_Popup_Treeview_Recycled_DeleteAll = AddPopUpButton(Popup, 1234, False)
            Popup.ShowPopup()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ShowPopUpTreeviewRecycledBin", "", True, m_ILogError, ex)
        End Try
    End Sub

    Public Sub ShowPopUpListviewFrmMainRecycledBin() Implements I_frmMain.ShowPopUpListviewFrmMainRecycledBin
        Try
            ' 9 points the record functions at the main list, set before the menu opens so its
            ' commands act on the list selection.
            Me.m_iLastSelectdPaneForRecordFunctions = 9
            Dim Popup As XtremeCommandBars.CommandBar = Me.AxCommandBars_frmMain.Add("Popup Listview Recycled", XtremeCommandBars.XTPBarPosition.xtpBarPopup)
            Me.mnu_Popup_Listview_FrmMain_Restore = AddPopUpButton(Popup, 1233, False)
            Me.mnu_Popup_Listview_FrmMain_DeleteAll = AddPopUpButton(Popup, 1234, False)
            Popup.ShowPopup()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ShowPopUpListviewFrmMainRecycledBin", "", True, m_ILogError, ex)
        End Try
    End Sub

    Public Sub ShowPopUpListviewFrmMain() Implements I_frmMain.ShowPopUpListviewFrmMain
        Try
            ' As in the recycled-bin list menu, 9 makes cut, copy, paste and delete act on this
            ' list rather than on the tree or the text.
            Me.m_iLastSelectdPaneForRecordFunctions = 9
            Dim Popup As XtremeCommandBars.CommandBar = Me.AxCommandBars_frmMain.Add("Popup Listview frmMain", XtremeCommandBars.XTPBarPosition.xtpBarPopup)
            Me.mnu_Popup_Listview_FrmMain_NewRecord = AddPopUpButton(Popup, 1101, False)
            Me.mnu_Popup_Listview_FrmMain_NewRecordFromTemplate = AddPopUpButton(Popup, 1114, False)
            Me.mnu_Popup_Listview_FrmMain_NewTemplate = AddPopUpButton(Popup, 1112, False)
            Me.mnu_Popup_Listview_FrmMain_NewCategory = AddPopUpButton(Popup, 1102, False)
            Me.mnu_Popup_Listview_FrmMain_DeleteItem = AddPopUpButton(Popup, 1104, True)
            Me.mnu_Popup_Listview_FrmMain_RenameItem = AddPopUpButton(Popup, 1113, False)
            Me.mnu_Popup_Listview_FrmMain_Cut = AddPopUpButton(Popup, 1205, True)
            Me.mnu_Popup_Listview_FrmMain_Copy = AddPopUpButton(Popup, 1206, False)
            Me.mnu_Popup_Listview_FrmMain_Paste = AddPopUpButton(Popup, 1207, False)
            Me.mnu_Popup_Listview_FrmMain_AddToFavorites = AddPopUpButton(Popup, 1228, True)
            Me.mnu_Popup_Listview_FrmMain_Authorization = AddPopUpButton(Popup, 1226, True)
            Popup.ShowPopup()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ShowPopUpListviewFrmMain", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Context menu of the search results (list view pane).
    ''' </summary>
    Public Sub ShowPopUpListview() Implements I_frmMain.ShowPopUpListview
        Try
            ' Unlike the main list menus, this one has no cut, copy or paste entries and leaves
            ' m_iLastSelectdPaneForRecordFunctions unchanged.
            Dim Popup As XtremeCommandBars.CommandBar = Me.AxCommandBars_frmMain.Add("Popup Listview", XtremeCommandBars.XTPBarPosition.xtpBarPopup)
            Me.mnu_Popup_Listview_NewRecord = AddPopUpButton(Popup, 1101, False)
            Me.mnu_Popup_Listview_NewRecordFromTemplate = AddPopUpButton(Popup, 1114, False)
            Me.mnu_Popup_Listview_NewTemplate = AddPopUpButton(Popup, 1112, False)
            Me.mnu_Popup_Listview_NewCategory = AddPopUpButton(Popup, 1102, False)
            Me.mnu_Popup_Listview_DeleteItem = AddPopUpButton(Popup, 1104, True)
            Me.mnu_Popup_Listview_RenameItem = AddPopUpButton(Popup, 1113, False)
            Me.mnu_Popup_Listview_AddToFavorites = AddPopUpButton(Popup, 1228, True)
            Me.mnu_Popup_Listview_Authorization = AddPopUpButton(Popup, 1226, True)
            Popup.ShowPopup()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ShowPopUpListview", "", True, m_ILogError, ex)
        End Try
    End Sub

    Public Sub ShowPopUpFavorits() Implements I_frmMain.ShowPopUpFavorits
        Try
            Dim Popup As XtremeCommandBars.CommandBar = Me.AxCommandBars_frmMain.Add("Popup Favorits", XtremeCommandBars.XTPBarPosition.xtpBarPopup)
            Me.mnu_Popup_Favorit_NewRecordFromTemplate = AddPopUpButton(Popup, 1114, False)
            ' Favorites use their own remove and rename IDs (1229, 1230), so these act on favorite
            ' entries, not on the records behind them.
            Me.mnu_Popup_Favorit_RemoveItem = AddPopUpButton(Popup, 1229, True)
            Me.mnu_Popup_Favorit_RenameItem = AddPopUpButton(Popup, 1230, False)
            Me.mnu_Popup_Favorit_Authorization = AddPopUpButton(Popup, 1226, True)
            Me.mnu_Popup_Favorit_Refresh = AddPopUpButton(Popup, 1231, True)
            Popup.ShowPopup()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ShowPopUpFavorits", "", True, m_ILogError, ex)
        End Try
    End Sub

    Public Sub ShowPopUpLinks() Implements I_frmMain.ShowPopUpLinks
        Try
            Dim Popup As XtremeCommandBars.CommandBar = Me.AxCommandBars_frmMain.Add("Popup Links", XtremeCommandBars.XTPBarPosition.xtpBarPopup)
            ' The four add entries show whenever the user has the right, with or without a
            ' selected link.
            Me.mnu_Popup_Link_AddFile = AddPopUpButton(Popup, 1402, False)
            Me.mnu_Popup_Link_AddHomepage = AddPopUpButton(Popup, 1403, False)
            Me.mnu_Popup_Link_AddEmail = AddPopUpButton(Popup, 1404, False)
            Me.mnu_Popup_Link_AddMedia = AddPopUpButton(Popup, 1405, False)
            Me.mnu_Popup_Link_EditLink = AddPopUpButton(Popup, 1238, True)
            Me.mnu_Popup_Link_DeleteLink = AddPopUpButton(Popup, 1210, False)
            ' Edit and delete need a selected link.
            If m_IfrmLinks.GetAmountOfSelectedItems() = 0 Then
                ' Hiding here overrides the visibility set from the right, so even an authorized
                ' user sees no edit or delete without a selection.
                Me.mnu_Popup_Link_EditLink.Visible = False
                Me.mnu_Popup_Link_DeleteLink.Visible = False
            End If
            Popup.ShowPopup()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ShowPopUpLinks", "", True, m_ILogError, ex)
        End Try
    End Sub

    Public Sub ShowPopUpHistory() Implements I_frmMain.ShowPopUpHistory
        Try
            Dim Popup As XtremeCommandBars.CommandBar = Me.AxCommandBars_frmMain.Add("Popup History", XtremeCommandBars.XTPBarPosition.xtpBarPopup)
            ' Open stands alone; recover and delete form a separate group below it.
            Me.mnu_Popup_History_Open = AddPopUpButton(Popup, 1239, False)
            Me.mnu_Popup_History_Recover = AddPopUpButton(Popup, 1236, True)
            Me.mnu_Popup_History_Delete = AddPopUpButton(Popup, 1237, False)
            Popup.ShowPopup()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ShowPopUpHistory", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Entries of the context menus are enabled by the same rules as the main menu.
    ''' </summary>
    Private Sub AxCommandBars_frmMain_Update(ByVal sender As Object, ByVal e As AxXtremeCommandBars._DCommandBarsEvents_UpdateEvent) Handles AxCommandBars_frmMain.UpdateEvent
        Try
            ' The library raises this event for each shown control; its ID selects the same enable
            ' rule that the main menu uses.
            e.control.Enabled = GetEnableDisableForMenue(e.control.Id, False)
        Catch ex As Exception
            ' False is passed here where the other handlers pass True, as this event is raised for
            ' every control each time the bars update.
            clsLogError.ErrorOccured(Me.Name, "AxCommandBars_frmMain_Update", "", False, m_ILogError, ex)
        End Try
    End Sub

    Private Sub AxCommandBars_frmMain_Execute(ByVal sender As Object, ByVal e As AxXtremeCommandBars._DCommandBarsEvents_ExecuteEvent) Handles AxCommandBars_frmMain.Execute
        Try
            ' Every command, from the main menu or a popup, goes through ExecuteMenue by its ID,
            ' which is why popup entries reuse the main menu IDs.
            Me.ExecuteMenue(e.control.Id)
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "AxCommandBars_frmMain_Execute", "", True, m_ILogError, ex)
        End Try
    End Sub

#End Region

#Region "TextControl events"

    ''' <summary>
    ''' Editing the text marks the open record as changed.
    ''' </summary>
    Private Sub TextControl1_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextControl1.Changed
        Try
            ' While no record is open, changes to the control do not mark anything for saving.
            If Not m_bRecordIsClosed Then m_bOpenRecordChanged = True
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TextControl1_Changed", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub TextControl1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextControl1.GotFocus, TextControl1.Enter
        Try
            ' 2 marks the text as the active control; the focus alone leaves record functions on
            ' the pane of the last selection.
            Me.m_iActiveControlID = 2
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TextControl1_GotFocus", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub TextControl1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextControl1.LostFocus
        Try
            ' 0 sends later shortcut functions to the rich text as well, since ShortCutFunction
            ' treats only 1 and 3 as text boxes.
            Me.m_iActiveControlID = 0
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TextControl1_LostFocus", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Ctrl+. and Ctrl+, insert the date as in the title; Shift+F10 opens the context menu.
    ''' </summary>
    Private Sub TextControl1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextControl1.KeyDown
        Try
            ' Working in the text (a key or a click) makes record functions act on the open record;
            ' a search highlight is cleared first, so its reload comes before the edit.
            ClearHighlight(TextControl1.Selection.Start)
            Me.m_iLastSelectdPaneForRecordFunctions = 10
            ' Ctrl and Shift arrive as their own key events, so their state is kept in fields
            ' until KeyUp clears it.
            If e.KeyCode = Keys.ControlKey Then Me.m_bControlKeyPressed = True
            If e.KeyCode = Keys.ShiftKey Then Me.m_bShiftKeyPressed = True
            ' In read-only mode only the modifier flags are updated; the date shortcuts below need
            ' an editable text.
            If Me.TextControl1.EditMode <> TXTextControl.EditMode.Edit Then Exit Sub
            If Me.m_bControlKeyPressed = True And e.KeyCode = Keys.OemPeriod Then
                ' Ctrl+. inserts today's date in the short date format of the current culture,
                ' replacing any selected text.
                Me.TextControl1.Selection.Text = Now.ToShortDateString()
                ' Suppressing the key keeps the period from being typed after the date and stops
                ' KeyPress for this key.
                e.SuppressKeyPress = True
            End If
            If Me.m_bControlKeyPressed = True And e.KeyCode = Keys.Oemcomma Then
                ' Ctrl+, inserts a four-digit year, month and day with dots between them, whatever
                ' the culture.
                Me.TextControl1.Selection.Text = Now.ToString("yyyy.MM.dd")
                e.SuppressKeyPress = True
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TextControl1_KeyDown", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub TextControl1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextControl1.KeyPress
        Try
            ' A typed character in an editable text is a change even before the text reports it.
            If Me.TextControl1.EditMode = TXTextControl.EditMode.Edit And Not m_bRecordIsClosed Then m_bOpenRecordChanged = True
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TextControl1_KeyPress", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub TextControl1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextControl1.KeyUp
        Try
            ' Only key releases matter here; the flags set in KeyDown are cleared when their key
            ' goes up.
            Select Case e.KeyCode
                Case Keys.ControlKey
                    Me.m_bControlKeyPressed = False
                Case Keys.ShiftKey
                    Me.m_bShiftKeyPressed = False
                Case Keys.F10
                    ' The menu opens when F10 is released, and only while Shift is still down.
                    If Me.m_bShiftKeyPressed Then ShowPopUpTextControl()
            End Select
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TextControl1_KeyUp", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub TextControl1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextControl1.MouseClick
        Try
            ' During frame drawing the right button does not open the menu, so it cannot break
            ' into the drag.
            If e.Button = Windows.Forms.MouseButtons.Right And Not m_bInsertTextFrame Then ShowPopUpTextControl()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TextControl1_MouseClick", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' With "insert text frame" (1409) pressing, dragging and releasing the left button draws the
    ''' frame.
    ''' </summary>
    Private Sub TextControl1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextControl1.MouseDown
        Try
            ' The highlight is cleared at the current selection start before the click moves the
            ' caret.
            ClearHighlight(TextControl1.Selection.Start)
            Me.m_iLastSelectdPaneForRecordFunctions = 10
            ' Every left press goes to the frame routine; whether a frame starts is left to
            ' InsertTextFrame_MouseDown.
            If e.Button = Windows.Forms.MouseButtons.Left Then InsertTextFrame_MouseDown(e)
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TextControl1_MouseDown", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub TextControl1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextControl1.MouseMove
        Try
            ' Only moves with the left button held go to the frame routine, which updates the
            ' frame being dragged.
            If e.Button = Windows.Forms.MouseButtons.Left Then InsertTextFrame_MouseMove(e)
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TextControl1_MouseMove", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub TextControl1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextControl1.MouseUp
        Try
            ' A release while m_bInsertTextFrame is set finishes the frame, and the new frame
            ' marks the record as changed.
            If e.Button = Windows.Forms.MouseButtons.Left And m_bInsertTextFrame Then
                InsertTextFrame_MouseUp()
                m_bOpenRecordChanged = True
            ElseIf e.Button = Windows.Forms.MouseButtons.Left And m_bFontAvail And TextControl1.Selection.Length > 0 Then
                ' After Copy Format (1209) the text selected next with the mouse takes the format once.
                SetTextFormat()
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TextControl1_MouseUp", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Text and files (their paths) can be dropped into an editable text.
    ''' </summary>
    Private Sub TextControl1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TextControl1.DragEnter
        Try
            ' Both formats are offered as a copy, and only when the text is editable; in read-only
            ' mode the cursor shows the drop is refused.
            If Me.TextControl1.EditMode = TXTextControl.EditMode.Edit And (e.Data.GetDataPresent(DataFormats.FileDrop) Or e.Data.GetDataPresent(DataFormats.Text)) Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TextControl1_DragEnter", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub TextControl1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TextControl1.DragDrop
        Try
            ' The mode is checked again, as it may have changed since the drag entered.
            If Me.TextControl1.EditMode <> TXTextControl.EditMode.Edit Then Exit Sub
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                ' Files take precedence over text; each dropped path goes on its own line, so two
                ' files insert two lines in place of the selection.
                Me.TextControl1.Selection.Text = Join(CType(e.Data.GetData(DataFormats.FileDrop), String()), vbCrLf)
            ElseIf e.Data.GetDataPresent(DataFormats.Text) Then
                Me.TextControl1.Selection.Text = CStr(e.Data.GetData(DataFormats.Text))
            End If
            ' The record is marked as changed after an accepted drop in edit mode.
            m_bOpenRecordChanged = True
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TextControl1_DragDrop", "", True, m_ILogError, ex)
        End Try
    End Sub

#End Region

End Class
End Namespace
