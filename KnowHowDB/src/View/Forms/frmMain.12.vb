' Part of the main form. It lets the user drag selected rows of the list view and drop them onto
' another row, but only if every checked row allows full or edit rights. It tracks which control
' is active and whether the open record has changed through form fields that the focus, key and
' text handlers share. The two text boxes share one Ctrl-key flag, which lets Ctrl+period and
' Ctrl+comma insert the current date. It also prints through the text control in print layout,
' picks the command-bar theme from the user's setting, and builds the text control's context popup
' with items shown or hidden by permission.
Option Strict Off
Option Explicit On

Imports ch.daltador.utils

Namespace View.Forms
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements KnowHowDB.View.Interface.I_frmMain_MenueClicks
    Implements KnowHowDB.View.Interface.I_frmMain_MenueVisibility
    Implements KnowHowDB.View.Interface.I_frmMain

    'Media of the Application:

    'Form Objects

    'Permanent Variables of Forms    

#Region "PopUp_TextControl_Variables"
    'PopUpMenu Vars
#End Region 'PopUp_TextControl_Variables

#Region "Additional Support of Drag and Drop "
    ''' <summary>
    ''' Starts a drag only for the left mouse button. It packs every selected row into a list of
    ''' drag items, but stops and refuses the whole drag if any checked row lacks full or edit
    ''' rights.
    ''' </summary>
    Private Sub lstList_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstList.ItemDrag
        Try
            If e.Button = MouseButtons.Left Then
                'Retriev Data
                Dim MyDragData As New List(Of KnowHowDB.Model.DB.modDragKnowHowItem)
                Dim DragItem As KnowHowDB.Model.DB.modDragKnowHowItem
                Dim m_bIsAuthorized As Boolean
                Dim itm As Integer
                ' Starts out allowed, so a selection where no row fails the check can be dragged.
                m_bIsAuthorized = True
                ' Loops over the selected rows, not all rows. With no selection, an empty list is
                ' passed to DoDragDrop.
                For itm = 0 To Me.lstList.SelectedItems.Count - 1
                    'Check: if User has Auth for edit/delete
                    Dim DBAuth As New KnowHowDB.Model.DB.modAuthorization
                    ' Subitem 7 holds the record ID as text and is converted to a Guid. The rights
                    ' test runs only when the lookup returns True; when it returns False the row
                    ' is added without a rights test.
                    If Me.m_IDBData.GetMaxAuthorization(clsMain.StringToGuid(Me.lstList.SelectedItems.Item(itm).SubItems(7).Text), DBAuth) Then
                        If Not (DBAuth.AuthorizationFull Or DBAuth.AuthorizationEdit) Then
                            m_bIsAuthorized = False ' Set if one selected item has no edit-right
                            ' Leaving the loop leaves the list partly built, but it is thrown away
                            ' because the flag now blocks the drag.
                            Exit For
                        End If
                    End If
                    ' A new item is made for each row, so the list holds no shared references.
                    DragItem = New KnowHowDB.Model.DB.modDragKnowHowItem
                    ' RecordID comes from subitem 7, the title from subitem 0 and the record type
                    ' from subitem 8. The drop handler reads the same columns from the target row.
                    DragItem.RecordID = clsMain.StringToGuid(lstList.SelectedItems.Item(itm).SubItems(7).Text)
                    DragItem.Title = lstList.SelectedItems.Item(itm).SubItems(0).Text
                    DragItem.RecordType = lstList.SelectedItems.Item(itm).SubItems(8).Text
                    ' The effect starts as None, and the source is tagged with control code 3. The
                    ' item also carries this form's data interface, so whatever handles the drop
                    ' can reach the source data object.
                    DragItem.DragDropEffects = DragDropEffects.None
                    DragItem.DragedFromControl = 3
                    DragItem.SourceIDBData = m_IDBData
                    MyDragData.Add(DragItem)
                Next itm
                'Start Dragging
                If m_bIsAuthorized Then
                    ' The list object itself is the drag payload, and both Copy and Move are
                    ' offered. The drop handler looks for this exact generic list type.
                    Me.DoDragDrop(MyDragData, CType((DragDropEffects.Copy Or DragDropEffects.Move), System.Windows.Forms.DragDropEffects))
                Else
                    ' When any checked row lacks rights, the user sees language text 55 for this
                    ' form instead of a drag.
                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, 55), MsgBoxStyle.Information, "KnowHowDB")
                End If
            End If
        Catch objEx As System.Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "lstList_ItemDrag", "", True, m_ILogError, objEx)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts a drop only when the payload is the list of drag items built by lstList_ItemDrag. It
    ''' then passes that list, with the target row's record ID and type, to DragDropKnowHowItems.
    ''' </summary>
    Private Sub lstList_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstList.DragDrop
        Try
            ' Payloads of any other type, such as files or plain text, fail this test, so the drop
            ' is silently ignored.
            If TypeOf e.Data.GetData(GetType(List(Of KnowHowDB.Model.DB.modDragKnowHowItem))) Is List(Of KnowHowDB.Model.DB.modDragKnowHowItem) Then
                Dim DropPoint As System.Drawing.Point
                Dim DropNode As System.Windows.Forms.ListViewItem
                Dim MyDragData As List(Of KnowHowDB.Model.DB.modDragKnowHowItem)
                'Retrieve Data and select object to identify where
                DropPoint = lstList.PointToClient(New Point(e.X, e.Y))
                DropNode = lstList.GetItemAt(DropPoint.X, DropPoint.Y)
                ' A drop on empty space below or beside the rows has no target item and is
                ' ignored.
                If DropNode Is Nothing Then Exit Sub
                'Retriev Data
                MyDragData = New List(Of KnowHowDB.Model.DB.modDragKnowHowItem)
                ' The target's record ID and record type are read from subitems 7 and 8, the same
                ' columns the drag source uses.
                MyDragData = e.Data.GetData(GetType(List(Of KnowHowDB.Model.DB.modDragKnowHowItem)))
                'Move Selection to drop node
                DragDropKnowHowItems(MyDragData, clsMain.StringToGuid(DropNode.SubItems.Item(7).Text), DropNode.SubItems.Item(8).Text)
            End If
        Catch objEx As System.Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "lstList_DragDrop", "", True, m_ILogError, objEx)
        End Try
    End Sub
#End Region

#Region "RecordTracking - Control Events"
    ''' <summary>
    ''' Any change in list selection records selection source 9 and sets the active control ID to 4,
    ''' which the other focus handlers overwrite.
    ''' </summary>
    Private Sub lstList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstList.SelectedIndexChanged
        Try
            Me.LastSelectionDoneIn(9)
            Me.m_iActiveControlID = 4
        Catch objExc As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "ListView1_SelectedIndexChanged", "", True, m_ILogError, objExc)
        End Try
    End Sub

#Region "Control Events - Text Changed"
    ''' <summary>
    ''' Handles the GotFocus event of the txtTitle control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub txtTitle_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTitle.GotFocus
        ' Focus in the title marks active control 1 and sets the last selected pane to 10, the
        ' same pane value the special-text box and the text-control popup use.
        Try
            Me.m_iActiveControlID = 1
            Me.m_iLastSelectdPaneForRecordFunctions = 10
        Catch objExc As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "txtTitle_GotFocus", "", True, m_ILogError, objExc)
        End Try
    End Sub

    ''' <summary>
    ''' m_bControlKeyPressed is a single form field that both text boxes' KeyDown and KeyUp handlers
    ''' set and clear. Ctrl pressed in one box therefore counts in the other until a KeyUp for Ctrl
    ''' clears it.
    ''' </summary>
    Private Sub txtTitle_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTitle.KeyDown
        Try
            If e.KeyCode = Keys.ControlKey Then Me.m_bControlKeyPressed = True
            ' Ctrl+period replaces the selection, or inserts at the caret, with today's date in
            ' the current culture's short date format.
            If Me.m_bControlKeyPressed = True And e.KeyCode = Keys.OemPeriod Then Me.txtTitle.SelectedText = Now.ToShortDateString()
            ' Ctrl+comma inserts today's date in a fixed format (four-digit year, two-digit month,
            ' two-digit day, joined by dots) whatever the culture.
            If Me.m_bControlKeyPressed = True And e.KeyCode = Keys.Oemcomma Then Me.txtTitle.SelectedText = Now.ToString("yyyy.MM.dd")
        Catch objExc As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "txtTitle_KeyDown", "", True, m_ILogError, objExc)
        End Try
    End Sub

    Private Sub txtTitle_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTitle.KeyUp
        Try
            ' Only releasing Ctrl clears the flag. Releasing the period or comma key leaves it
            ' set, so repeated presses while Ctrl is held insert the date again.
            If e.KeyCode = Keys.ControlKey Then Me.m_bControlKeyPressed = False
        Catch objExc As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "txtTitle_KeyUp", "", True, m_ILogError, objExc)
        End Try
    End Sub

    Private Sub txtTitle_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTitle.Leave
        Try
        Catch objExc As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "txtTitle_Leave", "", True, m_ILogError, objExc)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the LostFocus event of the txtTitle control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub txtTitle_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTitle.LostFocus
        Try
            ' Losing focus resets the active control ID to 0, meaning no tracked control is
            ' active.
            Me.m_iActiveControlID = 0
        Catch objExc As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "txtTitle_LostFocus", "", True, m_ILogError, objExc)
        End Try
    End Sub

    Private Sub txtTitle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTitle.TextChanged
        Try
            ' Each keystroke pushes the new title straight to the tree view for the active
            ' record's ID, so the tree matches before saving. If no record is active, the
            ' exception goes to the error log and the changed flag stays unset.
            Me.m_IfrmTreeView.UpdateTitle(Me.txtTitle.Text, Me.m_IDBData.ActiveRecord.RecordID)
            Me.m_bOpenRecordChanged = True
        Catch objExc As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "txtTitle_TextChanged", "", True, m_ILogError, objExc)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the GotFocus event of the txtSpecialText control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub txtSpecialText_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpecialText.GotFocus
        Try
            ' The special-text box uses active control ID 3 and, like the title, pane 10.
            Me.m_iActiveControlID = 3
            Me.m_iLastSelectdPaneForRecordFunctions = 10
        Catch objExc As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "txtSpecialText_GotFocus", "", True, m_ILogError, objExc)
        End Try
    End Sub

    ''' <summary>
    ''' Same date shortcuts as the title box, using the shared Ctrl flag.
    ''' </summary>
    Private Sub txtSpecialText_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSpecialText.KeyDown
        Try
            If e.KeyCode = Keys.ControlKey Then Me.m_bControlKeyPressed = True
            If Me.m_bControlKeyPressed = True And e.KeyCode = Keys.OemPeriod Then Me.txtSpecialText.SelectedText = Now.ToShortDateString()
            If Me.m_bControlKeyPressed = True And e.KeyCode = Keys.Oemcomma Then Me.txtSpecialText.SelectedText = Now.ToString("yyyy.MM.dd")
        Catch objExc As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "txtSpecialText_KeyDown", "", True, m_ILogError, objExc)
        End Try
    End Sub

    Private Sub txtSpecialText_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSpecialText.KeyUp
        Try
            ' Shares the Ctrl flag with the title box, so releasing Ctrl here also clears it for
            ' the title.
            If e.KeyCode = Keys.ControlKey Then Me.m_bControlKeyPressed = False
        Catch objExc As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "txtSpecialText_KeyUp", "", True, m_ILogError, objExc)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the LostFocus event of the txtSpecialText control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub txtSpecialText_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpecialText.LostFocus
        Try
            Me.m_iActiveControlID = 0
        Catch objExc As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "txtSpecialText_LostFocus", "", True, m_ILogError, objExc)
        End Try
    End Sub

    Private Sub txtSpecialText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpecialText.TextChanged
        Try
            ' Unlike the title, this text is not mirrored to the tree view; it only marks the open
            ' record as changed.
            Me.m_bOpenRecordChanged = True
        Catch objExc As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "txtSpecialText_TextChanged", "", True, m_ILogError, objExc)
        End Try
    End Sub
#End Region 'Control Events - Text Changed

#End Region 'RecordTracking - Control Events

    Private Sub picLogo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picLogo.Click
        Try
            ' A click on the logo runs the same handler path as menu command 1101.
            Me.ExecuteMenue(1101)
        Catch objExc As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "picLogo_Click", "", True, m_ILogError, objExc)
        End Try
    End Sub

#Region "File"
    Private Sub PageSetup()
        Try
            Dim MySetup As New KnowHowDB.View.Divers.clsPageSetup
            ' The record is marked changed only when the dialog returns True. Cancelling leaves
            ' the changed flag as it was.
            If MySetup.ShowDialog(Me.TextControl1) Then Me.m_bOpenRecordChanged = True
        Catch objExc As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "PageSetup", "", True, m_ILogError, objExc)
        End Try
    End Sub

    Private Sub PrintPreview()
        Try
            Dim ViewMode As TXTextControl.ViewMode
            ' Saves the current view mode so the display can return to it after the preview.
            ViewMode = Me.TextControl1.ViewMode
            ' Switches to print layout so the preview matches the page setup, then restores the
            ' saved mode afterwards.
            Me.TextControl1.ViewMode = TXTextControl.ViewMode.PrintLayout
            Me.TextControl1.PrintPreview("KnowHowDB")
            Me.TextControl1.ViewMode = ViewMode
        Catch objExc As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "PrintPreview", "", True, m_ILogError, objExc)
        End Try
    End Sub

    Private Sub Print()
        Try
            Dim ViewMode As TXTextControl.ViewMode
            ' Same save, switch and restore of the view mode as PrintPreview, here wrapped around
            ' printing. The document name "KnowHowDB" is passed to the print call.
            ViewMode = Me.TextControl1.ViewMode
            Me.TextControl1.ViewMode = TXTextControl.ViewMode.PrintLayout
            Me.TextControl1.Print("KnowHowDB")
            Me.TextControl1.ViewMode = ViewMode
        Catch objExc As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "Print", "", True, m_ILogError, objExc)
        End Try
    End Sub
#End Region

#Region "PopUpMenueTextControl"
    'Called if Visual style changed
    Sub SetPopUpStyle() Implements KnowHowDB.View.Interface.I_frmMain.SetPopUpStyle
        Try
            ' Takes the icon set from the main menu's image manager, so popup items built later
            ' can show the same images by command ID.
            Me.AxCommandBars_frmMain.Icons = Me.m_I_mdiMain_Menue.GetImageManager_MainMenue.Icons
            ' Maps the logged-in user's GUI surface ID to a theme. IDs 1 to 5 each pick one theme;
            ' any other value, including 0, falls back to Office 2003, the same as ID 2.
            Select Case m_IDBSystem.LogedInUser.TS_User_Design_GuiSurfaceID
                Case 1
                    Me.AxCommandBars_frmMain.VisualTheme = XtremeCommandBars.XTPVisualTheme.xtpThemeOfficeXP
                Case 2
                    Me.AxCommandBars_frmMain.VisualTheme = XtremeCommandBars.XTPVisualTheme.xtpThemeOffice2003
                Case 3
                    Me.AxCommandBars_frmMain.VisualTheme = XtremeCommandBars.XTPVisualTheme.xtpThemeOffice2000
                Case 4
                    Me.AxCommandBars_frmMain.VisualTheme = XtremeCommandBars.XTPVisualTheme.xtpThemeNativeWinXP
                Case 5
                    Me.AxCommandBars_frmMain.VisualTheme = XtremeCommandBars.XTPVisualTheme.xtpThemeWhidbey
                Case Else
                    Me.AxCommandBars_frmMain.VisualTheme = XtremeCommandBars.XTPVisualTheme.xtpThemeOffice2003
            End Select
            ' Recalculates the layout so the new theme and icons take effect on bars that are
            ' already built.
            Me.AxCommandBars_frmMain.RecalcLayout()
        Catch objExc As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "SetPopUpStyle", "", True, m_ILogError, objExc)
        End Try
    End Sub

    Private Sub ShowPopUpTextControl()
        Try
            'Set Last Selcted pane to Text-Module, cause changes in the TextControl
            Me.m_iLastSelectdPaneForRecordFunctions = 10
            'Add Pop-Up Commandbar for Textcontrol
            Dim Popup As XtremeCommandBars.CommandBar
            ' Builds a new popup bar on every call, then fills it with buttons. Each button's
            ' command ID is also its language-text key under "mdiMain" and its permission code.
            Popup = Me.AxCommandBars_frmMain.Add("Popup Textcontrol", XtremeCommandBars.XTPBarPosition.xtpBarPopup)

            'Add FONT----------------------------------------------------------------
            Me.mnu_PopUp_TextControl_Font = Popup.Controls.Add(XtremeCommandBars.XTPControlType.xtpControlButton, _
                1501, Me.m_ILanguages.GetLanguageText("mdiMain", 1501))
            ' BeginGroup draws a separator before this item. The popup has four groups: Font;
            ' clipboard and format (Cut to Take Format); text style (Bold to Underlined); indent
            ' items; and objects (Graphic to Hyperlink).
            Me.mnu_PopUp_TextControl_Font.BeginGroup = True
            'CUT----------------------------------------------------------------
            Me.mnu_PopUp_TextControl_Cut = Popup.Controls.Add(XtremeCommandBars.XTPControlType.xtpControlButton, _
               1205, Me.m_ILanguages.GetLanguageText("mdiMain", 1205))
            Me.mnu_PopUp_TextControl_Cut.BeginGroup = True
            'Copy-----------------------------------------------------------------
            Me.mnu_PopUp_TextControl_Copy = Popup.Controls.Add(XtremeCommandBars.XTPControlType.xtpControlButton, _
                    1206, Me.m_ILanguages.GetLanguageText("mdiMain", 1206))
            'Paste----------------------------------------------------------------
            Me.mnu_PopUp_TextControl_Paste = Popup.Controls.Add(XtremeCommandBars.XTPControlType.xtpControlButton, _
                   1207, Me.m_ILanguages.GetLanguageText("mdiMain", 1207))
            'Paste-as-Text----------------------------------------------------------------
            Me.mnu_PopUp_TextControl_Text = Popup.Controls.Add(XtremeCommandBars.XTPControlType.xtpControlButton, _
                   1208, Me.m_ILanguages.GetLanguageText("mdiMain", 1208))
            'Take_Format----------------------------------------------------------------
            Me.mnu_PopUp_Textcontrol_TakeFormat = Popup.Controls.Add(XtremeCommandBars.XTPControlType.xtpControlButton, _
                1209, Me.m_ILanguages.GetLanguageText("mdiMain", 1209))
            'BOLD----------------------------------------------------------------
            Me.mnu_PopUp_TextControl_Bold = Popup.Controls.Add(XtremeCommandBars.XTPControlType.xtpControlButton, _
                1502, Me.m_ILanguages.GetLanguageText("mdiMain", 1502))
            Me.mnu_PopUp_TextControl_Bold.BeginGroup = True
            'ITALIC----------------------------------------------------------------
            Me.mnu_PopUp_TextControl_Italic = Popup.Controls.Add(XtremeCommandBars.XTPControlType.xtpControlButton, _
                1503, Me.m_ILanguages.GetLanguageText("mdiMain", 1503))
            'UNDERLINED----------------------------------------------------------------
            Me.mnu_PopUp_TextControl_Underlined = Popup.Controls.Add(XtremeCommandBars.XTPControlType.xtpControlButton, _
                1504, Me.m_ILanguages.GetLanguageText("mdiMain", 1504))
            'IDENT----------------------------------------------------------------
            Me.mnu_PopUp_TextControl_Ident = Popup.Controls.Add(XtremeCommandBars.XTPControlType.xtpControlButton, _
                1511, Me.m_ILanguages.GetLanguageText("mdiMain", 1511))
            Me.mnu_PopUp_TextControl_Ident.BeginGroup = True
            'BULLET-IDENT----------------------------------------------------------------
            Me.mnu_PopUp_TextControl_BulledIdent = Popup.Controls.Add(XtremeCommandBars.XTPControlType.xtpControlButton, _
                1510, Me.m_ILanguages.GetLanguageText("mdiMain", 1510))
            'GRAPHIC----------------------------------------------------------------
            Me.mnu_PopUp_TextControl_Graphic = Popup.Controls.Add(XtremeCommandBars.XTPControlType.xtpControlButton, _
                1513, Me.m_ILanguages.GetLanguageText("mdiMain", 1513))
            Me.mnu_PopUp_TextControl_Graphic.BeginGroup = True
            'EDIT-TEXTFRAME----------------------------------------------------------------
            Me.mnu_PopUp_TextControl_TextFrame_Edit = Popup.Controls.Add(XtremeCommandBars.XTPControlType.xtpControlButton, _
                1515, Me.m_ILanguages.GetLanguageText("mdiMain", 1515))

            'EDIT-TABLE----------------------------------------------------------------
            Me.mnu_PopUp_TextControl_Table_Edit = Popup.Controls.Add(XtremeCommandBars.XTPControlType.xtpControlButton, _
                2011, Me.m_ILanguages.GetLanguageText("mdiMain", 2011))
            'EDIT-HYPERLINK----------------------------------------------------------------
            Me.mnu_PopUp_TextControl_EditHyperlink = Popup.Controls.Add(XtremeCommandBars.XTPControlType.xtpControlButton, _
                1212, Me.m_ILanguages.GetLanguageText("mdiMain", 1212))

            'Set Authorization---------------------------------
            Me.mnu_PopUp_TextControl_Font.Visible = Me.m_I_AppAuth.GetAuthorization(1501)
            ' Each item's visibility comes from the app permission check for that item's own
            ' command ID. Hidden items stay in the bar but are not shown.
            Me.mnu_PopUp_TextControl_Cut.Visible = Me.m_I_AppAuth.GetAuthorization(1205)
            Me.mnu_PopUp_TextControl_Copy.Visible = Me.m_I_AppAuth.GetAuthorization(1206)
            Me.mnu_PopUp_TextControl_Paste.Visible = Me.m_I_AppAuth.GetAuthorization(1207)
            Me.mnu_PopUp_TextControl_Text.Visible = Me.m_I_AppAuth.GetAuthorization(1208)
            Me.mnu_PopUp_Textcontrol_TakeFormat.Visible = Me.m_I_AppAuth.GetAuthorization(1209)
            Me.mnu_PopUp_TextControl_Bold.Visible = Me.m_I_AppAuth.GetAuthorization(1502)
            Me.mnu_PopUp_TextControl_Italic.Visible = Me.m_I_AppAuth.GetAuthorization(1503)
            Me.mnu_PopUp_TextControl_Underlined.Visible = Me.m_I_AppAuth.GetAuthorization(1504)
            Me.mnu_PopUp_TextControl_Ident.Visible = Me.m_I_AppAuth.GetAuthorization(1511)
            Me.mnu_PopUp_TextControl_BulledIdent.Visible = Me.m_I_AppAuth.GetAuthorization(1510)
            Me.mnu_PopUp_TextControl_Graphic.Visible = Me.m_I_AppAuth.GetAuthorization(1513)
            Me.mnu_PopUp_TextControl_TextFrame_Edit.Visible = Me.m_I_AppAuth.GetAuthorization(1515)
            Me.mnu_PopUp_TextControl_Table_Edit.Visible = Me.m_I_AppAuth.GetAuthorization(2011)
            ' The popup opens only after every item exists and its visibility is set, so the user
            ' never sees an item their rights would hide.
            Me.mnu_PopUp_TextControl_EditHyperlink.Visible = Me.m_I_AppAuth.GetAuthorization(1212)

            'Show Pop-Up as context-menue
            Popup.ShowPopup()
        Catch objExc As Exception
            Log.Error.clsLogError.ErrorOccured(Me.Name, "ShowPopUpTextControl", "", True, m_ILogError, objExc)
        End Try
    End Sub
#End Region

End Class
End Namespace
