' Handles the main form's editor panels, docking layout, closing and the record list. Search
' keywords are highlighted in TXTextControl: each keyword gets a background colour, and a later
' reload of the stored record from the database removes the colours. A text frame is drawn as a
' temporary panel during mouse moves, and on mouse-up it becomes a real frame. Docking-pane events
' give each pane its sub-form's window handle, stack the content panels inside the client
' rectangle and can block pane moves for the logged-in user. The list handlers share form-level
' flags for the right-click menu, modifier keys and the active control, and they open records
' through the tree-view sub-form.
Imports ch.daltador.utils.Enums
Imports ch.daltador.utils.Divers
Imports ch.daltador.utils.Log.Error
Imports KnowHowDB.DB.Common
Imports KnowHowDB.DB.SqlServer
Imports KnowHowDB.Model.DB
Imports KnowHowDB.Model.Log
Imports TXTextControl
Imports KnowHowDB.View.Interface
Imports XtremeDockingPane

Namespace View.Forms
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements I_frmMain_MenueVisibility
    Implements I_frmMain_MenueClicks
    Implements I_frmMain

#Region "Declarations"

    'Insert TextFrame

    'Listview

#End Region

#Region "Panels"

#Region "Insert Text Frame"
    Private Sub InsertTextFrame_MouseUp()
        Try
            Dim textFrame As TextFrame
            Dim textFrameSize As Size
            Dim textFrameLocation As Point
            ' Clearing m_bInsertTextFrame first means only the first mouse-up after insert mode
            ' was armed turns the panel into a frame; later mouse-ups do nothing.
            If m_bInsertTextFrame = True Then
                'Hide the panel
                m_bInsertTextFrame = False
                TextControl1.Cursor = Cursors.Arrow
                ' Panel pixel sizes are scaled by 15 for the frame, so a 100 x 40 panel gives a
                ' 1500 x 600 frame.
                textFrameSize = New Size(m_pnlTextFramePanel.Width * 15, m_pnlTextFramePanel.Height * 15)
                textFrame = New TextFrame(textFrameSize)

                textFrameLocation = New Point
                ' The position is the control's scroll offset plus the scaled panel offset. With
                ' the panel at (100, 80) and scroll (0, 1000), this gives X = 1500 and Y = 2200.
                textFrameLocation.X = TextControl1.ScrollLocation.X + m_pnlTextFramePanel.Left * 15
                textFrameLocation.Y = TextControl1.ScrollLocation.Y + m_pnlTextFramePanel.Top * 15
                ' In page view the scaled page margins and a fixed 567 are also subtracted. With
                ' margins of 20 and 20, the example above becomes X = 1200 and Y = 2200 - (300 +
                ' 567) = 1333.
                If TextControl1.ViewMode = ViewMode.PageView Then
                    textFrameLocation.X = textFrameLocation.X - TextControl1.PageMargins.Left * 15
                    textFrameLocation.Y = textFrameLocation.Y - (TextControl1.PageMargins.Top * 15 + 567)
                End If
                ' The two insertion-mode flags are combined with Or, so the frame pushes
                ' surrounding text aside by whole lines.
                TextControl1.TextFrames.Add(textFrame, textFrameLocation, 0, TextFrameInsertionMode.DisplaceText Or TextFrameInsertionMode.DisplaceCompleteLines)
                ' The drawing panel served only as a rubber band and is taken out of the text
                ' control once the real frame exists.
                TextControl1.Controls.Remove(m_pnlTextFramePanel)
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Name, "InsertTextFrame_MouseUp",, True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' While insert mode is on, the panel's bottom-right corner follows the mouse and its top-left
    ''' corner stays fixed. The Nothing check guards against moves before a panel has been created.
    ''' </summary>
    Private Sub InsertTextFrame_MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            If m_bInsertTextFrame = True And Not m_pnlTextFramePanel Is Nothing Then
                ' The size is the mouse position minus the panel's location, so dragging up or
                ' left of the start point gives zero or negative sizes.
                m_pnlTextFramePanel.Width = e.X - m_pnlTextFramePanel.Location.X
                m_pnlTextFramePanel.Height = e.Y - m_pnlTextFramePanel.Location.Y
                Debug.WriteLine(m_pnlTextFramePanel.Left * 15)
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Name, "InsertTextFrame_MouseMove",, True, m_ILogError, ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Splits the search text from the search pane into keywords and colours every occurrence of
    ''' each keyword in the editor. The record id is stored so ClearHighlight can later restore the
    ''' record's original text.
    ''' </summary>
    Private Sub HighlightText(guidGetRecordIDAfterHighlight As Guid)
        Try
            Dim StartPosition As Integer = 0
            Dim FindLength As Integer = 0
            Dim sSearchText As String
            Dim c As Color
            Dim iHighLightColorCounter As Integer = 0
            Dim bHighlightOn As Boolean = True

            ' The editor stays hidden during the find-and-colour loop; the Finally block shows it
            ' again and resets the cursor, even when an exception is logged.
            Cursor = Cursors.WaitCursor
            TextControl1.Visible = False


            sSearchText = m_IfrmSearch.GetSearchText()
            ' Empty search text only clears m_bHighlightedActive, which makes a later
            ' ClearHighlight do nothing.
            If sSearchText <> "" Then
                m_bHighlightedActive = True
                m_guidGetRecordIDAfterHighlight = guidGetRecordIDAfterHighlight
                'Array Search Item
                Dim iAnzahlStichworte As Integer
                Dim saStichworte() As String = Nothing
                ' GetKeyWords fills the array and the count through ByRef parameters. The count
                ' leaves out the internal end marker.
                GetKeyWords(sSearchText, iAnzahlStichworte, saStichworte)

                Dim i As Integer

                For i = 0 To iAnzahlStichworte - 1
                    StartPosition = 0
                    ' For each keyword the search starts at position 0. Each hit is selected, its
                    ' background is coloured, and the search moves on past the hit.
                    While TextControl1.Find(saStichworte(i), StartPosition, FindOptions.NoMessageBox) > -1
                        'Search from the last position to the end
                        StartPosition = TextControl1.Find(saStichworte(i), StartPosition, Nothing)
                        FindLength = TextControl1.Selection.Length
                        TextControl1.Selection.TextBackColor = HighlightColors(iHighLightColorCounter)
                        StartPosition += FindLength
                        ' The loop stops for this keyword when the position reaches the end of the
                        ' text or a find selected nothing, which prevents endless repeats at the
                        ' same spot.
                        If StartPosition >= TextControl1.Text.Length Or TextControl1.Selection.Length = 0 Then
                            Exit While
                        End If
                    End While
                    ' The colour index runs 0 to 6 and then wraps, so the eighth keyword gets the
                    ' same colour as the first.
                    iHighLightColorCounter = iHighLightColorCounter + 1
                    If iHighLightColorCounter > 6 Then
                        iHighLightColorCounter = 0
                    End If
                Next

                ' Collapses the last find selection and puts the caret at the start.
                TextControl1.Select(0, 0)
            Else
                m_bHighlightedActive = False
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Name, "HighlightText",, True, m_ILogError, ex)
        Finally
            ' Runs on both success and failure, so the editor never stays invisible.
            Cursor = Cursors.Default
            TextControl1.Visible = True
        End Try
    End Sub

    ''' <summary>
    ''' Removes highlighting by reloading the record stored by HighlightText from the database into
    ''' the editor, then places the caret at the given position. It does nothing unless a highlight
    ''' is active.
    ''' </summary>
    Private Sub ClearHighlight(Optional iSelectPositionAfterClear As Integer = 0)
        Try
            If m_bHighlightedActive Then
                Dim oKnowHowItem As New modKnowHowItem

                ' The record is read again because highlighting changed the background colours
                ' directly in the editor's content.
                m_IDBData.GetRecord(m_guidGetRecordIDAfterHighlight, False, False, oKnowHowItem)
                With oKnowHowItem
                    clsMain.SetTextControlText(.Divers, m_IDBSystem.DBInformation.TS_System_ImagePath, m_IDBSystem.DBInformation.TS_System_ImagePath, TextControl1)
                End With
                ' Lets pending messages from the reload run before focus and the caret position
                ' are set.
                Application.DoEvents()
                TextControl1.Focus()
                TextControl1.Select(iSelectPositionAfterClear, 0)
                m_bHighlightedActive = False
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Name, "ClearHighlight",, True, m_ILogError, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Splits search text into space-separated keywords after removing double quotes and hyphens.
    ''' For example, "a-b" c becomes the words ab and c, and the count is 2.
    ''' </summary>
    Private Sub GetKeyWords(ByVal sSearchText As String, ByRef iAnzahlStichworte As Integer, ByRef saStichworte() As String)
        Try
            Dim strEndeZeichenketteStichworte As String = ""

            Dim s As String = sSearchText
            s = Replace(s, Chr(34), "") '"
            s = Replace(s, "-", "")
            ' The end marker is appended as its own word so the loop below can find where the real
            ' words end.
            s = s + " " + ";end;"

            iAnzahlStichworte = 0
            ' Words are read by index until the marker is reached. For "ab c ;end;" indexes 0 to 2
            ' are read and the count reaches 3, and the step after the loop lowers it to 2.
            While strEndeZeichenketteStichworte <> ";end;"
                saStichworte = Split(s, " ")
                strEndeZeichenketteStichworte = saStichworte(iAnzahlStichworte)
                iAnzahlStichworte = iAnzahlStichworte + 1
            End While
            ' Removes the marker from the count, so callers loop from 0 to count - 1 over the real
            ' words only.
            iAnzahlStichworte = iAnzahlStichworte - 1

        Catch ex As Exception
            clsLogError.ErrorOccured(Name, "GetKeyWords",, True, m_ILogError, ex)
        End Try
    End Sub

#End Region

#Region "Docking Pane"

    ''' <summary>
    ''' Pane ids start at 1 and the array starts at 0. The first time a pane attaches, its slot is
    ''' filled with the matching sub-form: ids 1 to 7 are search, tree, list, favourites, links,
    ''' picture preview and history.
    ''' </summary>
    Private Sub AxDockingPane_frmMain_AttachPaneEvent(ByVal sender As System.Object, ByVal e As AxXtremeDockingPane._DDockingPaneEvents_AttachPaneEvent) Handles AxDockingPane_frmMain.AttachPaneEvent
        Try
            Dim lPaneID As Integer = e.item.Id - 1
            If arrPanes(lPaneID) Is Nothing Then
                Select Case lPaneID
                    Case 0
                        arrPanes(lPaneID) = m_IfrmSearch
                    Case 1
                        arrPanes(lPaneID) = m_IfrmTreeView
                    Case 2
                        arrPanes(lPaneID) = m_IfrmListView
                    Case 3
                        arrPanes(lPaneID) = m_IfrmFavorits
                    Case 4
                        arrPanes(lPaneID) = m_IfrmLinks
                    Case 5
                        arrPanes(lPaneID) = m_IfrmPicturePreview
                    Case 6
                        arrPanes(lPaneID) = m_IfrmHistory
                End Select
            End If

            ' The pane hosts the sub-form through its window handle, passed as a 32-bit value. A
            ' pane id outside 1 to 7 leaves nothing to attach and ends in the logged exception.
            e.item.Handle = arrPanes(lPaneID).Handle.ToInt32
        Catch ex As Exception
            clsLogError.ErrorOccured(Name, "AxDockingPane_frmMain_AttachPaneEvent",, True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fits the content panels, rulers, editor, list and centred placeholders into the area the
    ''' docking panes leave free, then has the pane manager lay out and repaint.
    ''' </summary>
    Private Sub AxDockingPane_frmMain_ResizeEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AxDockingPane_frmMain.ResizeEvent
        Try
            Dim ClientTop, ClientLeft, ClientWidth, ClientHeight As Integer
            Dim lImageHeight, lImageWidth As Integer

            ' Returns the client coordinates
            AxDockingPane_frmMain.GetClientRect(ClientLeft, ClientTop, ClientWidth, ClientHeight)

            'TXText Control
            pnlTextControl.Left = ClientLeft
            pnlTextControl.Top = ClientTop
            ' The third and fourth values are used as right and bottom edges, so the size is the
            ' difference to the left and top values. All four panels get the same rectangle.
            pnlTextControl.Width = ClientWidth - ClientLeft
            pnlTextControl.Height = ClientHeight - ClientTop

            'ListView
            pnlListView.Left = ClientLeft
            pnlListView.Top = ClientTop
            pnlListView.Width = ClientWidth - ClientLeft
            pnlListView.Height = ClientHeight - ClientTop

            'pnlRecordClosed
            pnlRecordClosed.Left = ClientLeft
            pnlRecordClosed.Top = ClientTop
            pnlRecordClosed.Width = ClientWidth - ClientLeft
            pnlRecordClosed.Height = ClientHeight - ClientTop

            'pnlReconnect
            pnlReconnect.Left = ClientLeft
            pnlReconnect.Top = ClientTop
            pnlReconnect.Width = ClientWidth - ClientLeft
            pnlReconnect.Height = ClientHeight - ClientTop

            'Text control between the rulers
            TextControl1.Top = RulerBar1.Top + RulerBar1.Height
            ' The editor sits below the horizontal ruler RulerBar1 and right of the vertical ruler
            ' RulerBar2, and it fills the remaining width and height.
            TextControl1.Left = RulerBar2.Left + RulerBar2.Width
            TextControl1.Height = RulerBar2.Height
            TextControl1.Width = RulerBar1.Width - RulerBar2.Width

            'listView
            lstList.Left = 0
            lstList.Top = 0
            lstList.Width = pnlListView.Width
            lstList.Height = pnlListView.Height

            'newRecord Link
            llblNewRecord.Left = (Me.Width - ClientLeft - (Me.Width - ClientWidth) - llblNewRecord.Width) / 2
            llblNewRecord.Top = (Me.Height - ClientTop - (Me.Height - ClientHeight) - llblNewRecord.Height) / 2

            'Image
            lImageWidth = 200
            lImageHeight = 200
            picLogo.Width = lImageWidth
            picLogo.Height = lImageHeight
            picLogo.Left = (Me.Width - ClientLeft - (Me.Width - ClientWidth) - lImageWidth) / 2
            picLogo.Top = (Me.Height - ClientTop - (Me.Height - ClientHeight) - lImageHeight) / 2

            'Reconnect to DB Link
            llblReconnectDB.Left = (Me.Width - ClientLeft - (Me.Width - ClientWidth) - llblReconnectDB.Width) / 2
            llblReconnectDB.Top = (Me.Height - ClientTop - (Me.Height - ClientHeight) - llblReconnectDB.Height) / 2

            ' After the panels are resized the pane manager lays out again and repaints, so the
            ' panes match the new client area.
            AxDockingPane_frmMain.RecalcLayout()

            AxDockingPane_frmMain.Refresh()
        Catch ex As Exception
            clsLogError.ErrorOccured(Name, "AxDockingPane_frmMain_ResizeEvent",, True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reserves the visible status strip's height at the bottom, so docked panes and the client
    ''' area don't cover it.
    ''' </summary>
    Private Sub AxDockingPane_frmMain_GetClientBordersWidth(ByVal sender As System.Object, ByVal e As AxXtremeDockingPane._DDockingPaneEvents_GetClientBordersWidthEvent) Handles AxDockingPane_frmMain.GetClientBordersWidth
        Try
            If StatusStrip1.Visible Then
                e.bottom = StatusStrip1.Height
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Name, "AxDockingPane_frmMain_GetClientBordersWidth",, True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the logged-in user lock the pane layout.
    ''' </summary>
    Private Sub AxDockingPane_frmMain_Action(ByVal sender As System.Object, ByVal e As AxXtremeDockingPane._DDockingPaneEvents_ActionEvent) Handles AxDockingPane_frmMain.Action
        Try
            ' With the lock setting on, floating, docking, attaching, docked and pinning actions
            ' are cancelled. All other pane actions still pass.
            If m_IDBSystem.LogedInUser.TS_User_Design_LockDocking Then
                ' Cancel the action if a pane is about to float
                If e.action = XtremeDockingPane.DockingPaneAction.xtpPaneActionFloating Then e.cancel = True
                ' Cancel the action if a pane is about to dock
                If e.action = XtremeDockingPane.DockingPaneAction.xtpPaneActionDocking Then e.cancel = True
                ' Cancel the action if a pane is about to be attached
                If e.action = XtremeDockingPane.DockingPaneAction.xtpPaneActionAttaching Then e.cancel = True
                ' Cancel the action if a pane is docked
                If e.action = XtremeDockingPane.DockingPaneAction.xtpPaneActionDocked Then e.cancel = True
                ' Cancel the action if a pane is about to be pinned
                If e.action = XtremeDockingPane.DockingPaneAction.xtpPaneActionPinning Then e.cancel = True
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Name, "AxDockingPane_frmMain_Action",, True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region "Form Events"
    ''' <summary>
    ''' Unsaved record changes must be saved before the window closes and before the column and
    ''' search settings are stored.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If m_bOpenRecordChanged Then
                ' If SaveRecord returns False, closing is cancelled and none of the settings below
                ' are written.
                If SaveRecord(False) = False Then
                    e.Cancel = True
                    Exit Sub
                End If
            End If
            ' Each sub-form and the main list store their own column or search settings while the
            ' form is closing.
            m_IfrmListView.SetSearchColumnOptions()
            m_IfrmLinks.SetLinkColumnOptions()
            SetMainListColumnOptions()
            m_IfrmHistory.SetHistoryColumnOptions()
            m_IfrmSearch.SetSearchOptions()
        Catch ex As Exception
            clsLogError.ErrorOccured(Name, "frmMain_FormClosing",, True, m_ILogError, ex)
        End Try
    End Sub

#End Region

#Region "ListView"

    ''' <summary>
    ''' m_iActiveControlID marks which control has focus: 4 while this list has it, and 0 once it
    ''' loses focus.
    ''' </summary>
    Private Sub lstList_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstList.GotFocus
        Try
            m_iActiveControlID = 4
        Catch ex As Exception
            clsLogError.ErrorOccured(Name, "lstList_GotFocus",, True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub lstList_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstList.LostFocus
        Try
            m_iActiveControlID = 0
            ' The Control key flag is reset here because the list won't get the key-up once focus
            ' has moved elsewhere, and the flag would otherwise stay set.
            m_bControlKeyPressed = False

        Catch ex As Exception
            clsLogError.ErrorOccured(Name, "lstList_LostFocus",, True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' On a right click, the recycle-bin menu appears when the first selected item is marked
    ''' deleted, and the normal list menu appears otherwise. Setting the flag stops MouseUp from
    ''' opening a second menu.
    ''' </summary>
    Private Sub lstList_MouseClick(sender As Object, e As MouseEventArgs) Handles lstList.MouseClick
        Try
            m_bListViewMouseRightClicked = True
            If e.Button = Windows.Forms.MouseButtons.Right Then
                If lstList.SelectedItems.Count = 0 Then
                    ShowPopUpListviewFrmMain()
                End If
                If lstList.SelectedItems.Count > 0 Then
                    ' Sub-item 9 holds the deleted flag as text. Text that can't be converted to
                    ' Boolean throws, and the exception is logged.
                    Dim bRecordDeleted As Boolean = CType(lstList.SelectedItems(0).SubItems.Item(9).Text, Boolean)
                    If bRecordDeleted Then
                        ShowPopUpListviewFrmMainRecycledBin()
                    Else
                        ShowPopUpListviewFrmMain()
                    End If
                End If
            End If
            m_bListViewMouseRightClicked = True
        Catch ex As Exception
            clsLogError.ErrorOccured(Name, "lstList_MouseClick",, True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub lstList_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstList.MouseUp
        Try
            ' This covers right-button releases that reached no MouseClick: MouseDown cleared the
            ' flag, so the normal list menu opens here only when nothing is selected.
            If e.Button = Windows.Forms.MouseButtons.Right And m_bListViewMouseRightClicked = False Then
                If lstList.SelectedItems.Count = 0 Then
                    m_bListViewMouseRightClicked = True
                    ShowPopUpListviewFrmMain()
                    m_bListViewMouseRightClicked = True
                End If
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Name, "lstList_MouseUp",, True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each press clears the flag, so MouseClick and MouseUp decide afresh which of them shows the
    ''' menu.
    ''' </summary>
    Private Sub lstList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstList.MouseDown
        Try
            m_bListViewMouseRightClicked = False

        Catch ex As Exception
            clsLogError.ErrorOccured(Name, "lstList_MouseDown",, True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking the current sort column reverses its order; clicking a new column sorts it
    ''' ascending. The list is re-sorted each time.
    ''' </summary>
    Private Sub lstListView_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstList.ColumnClick
        Try
            If Not e Is Nothing Then
                'klick auf die gleiche Spalte => rückwärts sortieren
                If e.Column = m_lvwColumnSorter.SortColumn Then
                    If m_lvwColumnSorter.Order = SortOrder.Ascending Then
                        m_lvwColumnSorter.Order = SortOrder.Descending
                    Else
                        m_lvwColumnSorter.Order = SortOrder.Ascending
                    End If

                Else 'neue Spalte Vorwärts sortieren
                    m_lvwColumnSorter.SortColumn = e.Column
                    m_lvwColumnSorter.Order = SortOrder.Ascending
                End If
                'Listview sortieren
                lstList.Sort()
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Name, "lstListView_ColumnClick",, True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub lstList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstList.DoubleClick
        Try
            Dim lvwItem As ListViewItem

            If lstList.SelectedItems.Count > 0 Then
                lvwItem = lstList.SelectedItems(0)
                ' Sub-item 8 holds the item type, sub-item 7 the record id as text and sub-item 0
                ' the display text.
                Select Case lvwItem.SubItems(8).Text
                    Case "c" 'Records
                        ' Record items expand the parent in the tree, select their node and open
                        ' the record.
                        m_IfrmTreeView.ExpandParentNode(clsMain.StringToGuid(lvwItem.SubItems(7).Text))

                        m_IfrmTreeView.SelectNode(clsMain.StringToGuid(lvwItem.SubItems(7).Text), False)
                        OpenSelectedRecord(clsMain.StringToGuid(lvwItem.SubItems(7).Text), lvwItem.SubItems(8).Text, lvwItem.SubItems(0).Text, True, True, True)

                    ' Keyword-type items expand the parent and open the record without selecting
                    ' the tree node. Any other type is ignored.
                    Case "k", "l", "t" 'Keywords
                        m_IfrmTreeView.ExpandParentNode(clsMain.StringToGuid(lvwItem.SubItems(7).Text))
                        OpenSelectedRecord(clsMain.StringToGuid(lvwItem.SubItems(7).Text), lvwItem.SubItems(8).Text, lvwItem.SubItems(0).Text, True, True, True)
                    Case Else
                End Select
                ' Only after a record item is opened does focus go back to the list.
                Select Case lvwItem.SubItems(8).Text
                    Case "c"
                        lstList.Focus()
                    Case Else

                End Select
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Name, "lstList_DoubleClick",, True, m_ILogError, ex)
        End Try
    End Sub
    Private Sub lstList_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lstList.KeyPress
        ' Marks every typed character as handled, so the list itself does nothing with it.
        e.Handled = True
    End Sub
    ''' <summary>
    ''' Tracks Shift and Control in form-level flags that KeyUp clears. Ctrl+C, Ctrl+X and Ctrl+V go
    ''' to the form's menu dispatcher as commands 1206, 1205 and 1207.
    ''' </summary>
    Private Sub lstList_KeyDown(ByVal sender As System.Object, ByVal e As KeyEventArgs) Handles lstList.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.ShiftKey
                    m_bShiftKeyPressed = True
                Case Keys.ControlKey
                    m_bControlKeyPressed = True

                Case Keys.C
                    If m_bControlKeyPressed Then
                        ExecuteMenue(1206)
                    End If
                Case Keys.X
                    If m_bControlKeyPressed Then
                        ExecuteMenue(1205)
                    End If
                Case Keys.V
                    If m_bControlKeyPressed Then
                        ExecuteMenue(1207)
                    End If
            End Select

        Catch ex As Exception
            clsLogError.ErrorOccured(Name, "lstList_KeyDown",, True, m_ILogError, ex)
        End Try
    End Sub
    Private Sub lstListView_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstList.KeyUp
        Try
            Dim lvwItem As ListViewItem

            Select Case e.KeyCode

                ' The Delete key is passed to the menu dispatcher as command 1104.
                Case Keys.Delete
                    ExecuteMenue(1104)

                Case Keys.Return
                    ' Enter opens a record only when exactly one item is selected.
                    If lstList.SelectedItems.Count = 1 Then
                        lvwItem = lstList.SelectedItems(0)
                        ' Tree selection during expansion is turned off and turned back on
                        ' afterwards, so the record's node is selected only once, by the explicit
                        ' SelectNode call below.
                        m_IfrmTreeView.SelectAfterExpand = False
                        m_IfrmTreeView.ExpandTreeOfRecord(clsMain.StringToGuid(lvwItem.SubItems(7).Text))
                        m_IfrmTreeView.SelectAfterExpand = True
                        m_IfrmTreeView.SelectNode(clsMain.StringToGuid(lvwItem.SubItems(7).Text), False)
                        OpenSelectedRecord(clsMain.StringToGuid(lvwItem.SubItems(7).Text), lvwItem.SubItems(8).Text, lvwItem.SubItems(0).Text, True, True, True)

                        Select Case lvwItem.SubItems(8).Text
                            Case "c"
                                lstList.Focus()
                            Case Else

                        End Select
                    End If

                ' Shift+F10 opens the list menu through the keyboard.
                Case Keys.F10
                    If m_bShiftKeyPressed Then
                        ShowPopUpListviewFrmMain()
                    End If
                Case Keys.ShiftKey
                    m_bShiftKeyPressed = False
                ' Shift+Tab moves focus to the tree view, and Tab moves it to the list view
                ' sub-form.
                Case Keys.Tab
                    If m_bShiftKeyPressed Then
                        m_IfrmTreeView.SetFocusToTreeView()
                    Else
                        m_IfrmListView.SetFocusToListView()
                    End If
                Case Keys.ControlKey
                    m_bControlKeyPressed = False
            End Select


        Catch ex As Exception
            clsLogError.ErrorOccured(Name, "lstListView_KeyUp",, True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts drags only when the data is a List(Of modDragKnowHowItem). Data of any other type
    ''' leaves the drop effect unchanged.
    ''' </summary>
    Private Sub lstList_DragEnter(sender As Object, e As DragEventArgs) Handles lstList.DragEnter
        Try
            If TypeOf e.Data.GetData(GetType(List(Of modDragKnowHowItem))) Is List(Of modDragKnowHowItem) Then
                Dim lstDragedItems As New List(Of modDragKnowHowItem)

                lstDragedItems = e.Data.GetData(GetType(List(Of modDragKnowHowItem)))
                If lstDragedItems.Count > 0 Then
                    ' When bit value 8 of the key state is set, the drag is a copy; otherwise it
                    ' is a move.
                    If (e.KeyState And 8) = 8 Then
                        e.Effect = DragDropEffects.Copy
                    Else
                        e.Effect = DragDropEffects.Move
                    End If
                    ' Each dragged item records the program's own codes (clsMain.DragDropEffects),
                    ' which differ from the Windows Forms values (Copy = 1, Move = 2).
                    For Each oDragDropItem As modDragKnowHowItem In lstDragedItems
                        If (e.KeyState And 8) = 8 Then
                            oDragDropItem.DragDropEffects = clsMain.DragDropEffects.Copy
                        Else
                            oDragDropItem.DragDropEffects = clsMain.DragDropEffects.Move
                        End If
                    Next
                Else
                    ' An empty dragged list gets no drop effect.
                    e.Effect = DragDropEffects.None
                End If

            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Name, "lstList_DragEnter",, True, m_ILogError, ex)
        End Try
    End Sub

#End Region

End Class
End Namespace
