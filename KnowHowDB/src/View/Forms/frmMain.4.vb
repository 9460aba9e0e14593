' Implements the record-handling part of the main form's I_frmMain interface: creating entries,
' saving and deleting the open record, moving items to the recycle bin, applying drag-and-drop
' moves and copies, and working out which record a menu command should act on. Data work goes
' through m_IDBData and settings come from m_IDBSystem.DBInformation, while the tree view, list,
' links, history and picture-preview forms are refreshed after each change. The methods share form
' state: m_bOpenRecordChanged marks unsaved edits, m_iActivePanel selects the visible panel (10
' for an open text record, 8 after a deletion), and RecordIsClosed tells whether an editable
' record is showing. CreateNewEntry calls SaveRecord before reloading the editor, so pending edits
' are saved or dropped first, and a Cancel there stops the creation. Each method catches its
' exceptions and logs them through clsLogError.
Imports KnowHowDB.View.[Interface]
Imports KnowHowDB.Model.DB

Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Languages

Imports KnowHowDB.View.clsMain

Imports KnowHowDB.DB.Common

Namespace View.Forms
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements I_frmMain

#Region "init"

#Region "members"

    'entry has been opened and change to the record and a save dialog is up but the user has clicked on a second entry for opening -> then the Closed process is finished and the new opening process starts but are "disturbed" by the open dialog for saving -> therfore this variable is set to true when the first process starts and is set to false when the process is terminated

#End Region 'members

#End Region 'init

#Region "I_frmMain_MenueClicks"

    ''' <summary>
    ''' Creates a record of type sRecordType under guidCategoryID, loads its starting style into
    ''' TextControl1, copies the category's authorizations onto it, and then shows it in the editor
    ''' or, for a category, opens it. Returns False when the pending save is cancelled, no workspace
    ''' can be read, a category title prompt is left empty, or an exception occurs. Otherwise it
    ''' returns True, including when MakeNewEntry itself fails.
    ''' </summary>
    Public Function CreateNewEntry(ByVal guidRecordID As Guid, ByVal guidCategoryID As Guid, ByVal sRecordType As String, ByVal sTitle As String, ByVal sFullPath As String, ByVal sDivers As String, ByVal bRecordFromTemplate As Boolean) As Boolean Implements I_frmMain.CreateNewEntry
        Try
            ' Pending edits must be resolved first, because TextControl1 is about to be
            ' overwritten. SaveRecord(False) returns False only when the user picks Cancel in its
            ' save prompt, and that also stops the creation.
            If m_bOpenRecordChanged = True Then
                If SaveRecord(False) = False Then
                    Return False
                End If
            End If
            ' A Guid compared with Nothing is tested against Guid.Empty. In that case the first
            ' workspace record (type "d") found in the dictionary is used as the parent. If there
            ' is no such record, the ID stays empty.
            If guidCategoryID = Nothing Then
                'with guidEmpty the method will not make a new entry (cause they are now im memory -> new entry is only possible with valid category ID)
                Dim htblWorkspaces As New Generic.Dictionary(Of Guid, modKnowHowItem)
                If m_IDBData.GetWorkspace(htblWorkspaces) = True Then
                    For Each entry As modKnowHowItem In htblWorkspaces.Values
                        If entry.RecordType = "d" Then
                            guidCategoryID = entry.RecordID
                            Exit For
                        End If
                    Next
                Else
                    Return False
                End If
            End If

            Dim KnowHowItem As New modKnowHowItem

            ' Only categories ask for a title when none was passed. Record types "k", "l" and "t"
            ' may start with an empty title, because the title box is editable afterwards.
            If sRecordType = "c" Then
                If sTitle = "" Then
                    sTitle = InputBox(m_ILanguages.GetLanguageText(Me.Name, 25), "KnowHowDB")
                    If sTitle = "" Then
                        ' Exit Function leaves the Boolean return at its default, so the caller
                        ' sees False, the same as a cancel.
                        Exit Function
                    End If
                End If
            End If

            Dim LoadSettings As New TXTextControl.LoadSettings()

            ' For a template-based record, a non-empty sDivers passed in is kept as the content.
            ' Only an empty one falls back to the standard style.
            If bRecordFromTemplate = True Then
                If sDivers = "" Then
                    sDivers = m_IDBSystem.DBInformation.TS_System_StandardStyle
                End If
            Else
                ' For a record that does not come from a template, any sDivers passed in is
                ' replaced. An empty style-record ID in the settings selects the built-in standard
                ' style; otherwise the Divers of that style record is used. The standard style is
                ' the fallback when that record can't be read or its Divers is Nothing or empty.
                If m_IDBSystem.DBInformation.TS_System_UserDefinedStyleRecordID = Guid.Empty Then
                    'standard KnowHowDB style
                    sDivers = m_IDBSystem.DBInformation.TS_System_StandardStyle
                Else
                    'user defined style
                    Dim KnowHowItemStandardDesign As New modKnowHowItem
                    If m_IDBData.GetRecord(m_IDBSystem.DBInformation.TS_System_UserDefinedStyleRecordID, False, False, KnowHowItemStandardDesign) = True Then
                        If KnowHowItemStandardDesign.Divers Is Nothing Then
                            sDivers = m_IDBSystem.DBInformation.TS_System_StandardStyle
                        Else
                            If KnowHowItemStandardDesign.Divers = "" Then
                                sDivers = m_IDBSystem.DBInformation.TS_System_StandardStyle
                            Else
                                sDivers = KnowHowItemStandardDesign.Divers
                            End If
                        End If
                    Else
                        sDivers = m_IDBSystem.DBInformation.TS_System_StandardStyle
                    End If
                End If
            End If

            ' The chosen content is loaded into the editor before the record is stored, and the
            ' same sDivers string is then passed to MakeNewEntry. The style combo box is refilled
            ' after the load so that it lists the styles of the new content.
            clsMain.SetTextControlText(sDivers, m_IDBSystem.DBInformation.TS_System_ImagePath, m_IDBSystem.DBInformation.TS_System_ImagePath, TextControl1)
            FillStylesInToolbarComboBox()
            ' On success, MakeNewEntry fills KnowHowItem, and the record ID, category ID, type,
            ' title and path used further down are read from it.
            If m_IDBData.MakeNewEntry(guidRecordID, guidCategoryID, sRecordType, sTitle, sFullPath, sDivers, "", "", KnowHowItem) = True Then
                'insert authorization for all users who have access to this category
                Dim htblAuthorizations As New Generic.List(Of modAuthorization)
                ' The new record gets the category's access rules. Each authorization object read
                ' for the category is pointed at the new record and given a fresh AuthorizationID
                ' so it is stored as a separate row. A failed add shows message 30, but the loop
                ' carries on with the remaining users.
                If m_IDBData.GetAuthorization(guidCategoryID, htblAuthorizations) = True Then
                    If htblAuthorizations.Count = 0 Then
                        'should not be -> but should not be any problem if no authorization is transfered
                    Else
                        For Each Authorization As modAuthorization In htblAuthorizations
                            Authorization.RecordID = KnowHowItem.RecordID
                            Authorization.AuthorizationID = Guid.NewGuid
                            If m_IDBData.AddAuthorization(Authorization) = False Then
                                MsgBox(m_ILanguages.GetLanguageText(Me.Name, 30), MsgBoxStyle.Information, "KnowHowDB")
                            End If
                        Next
                        ' Recomputes the effective rights for the new record and writes them into
                        ' ActiveRecord.MaxAuthorization.
                        m_IDBData.GetMaxAuthorization(KnowHowItem.RecordID, m_IDBData.ActiveRecord.MaxAuthorization)
                    End If
                Else
                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, 30), MsgBoxStyle.Information, "KnowHowDB")
                End If
                Select Case sRecordType
                    ' Text-style record types open straight into edit mode: the editor is
                    ' unlocked, panel 10 is shown, and the new node is inserted and selected in
                    ' the tree view.
                    Case "k", "l", "t"
                        txtTitle.ReadOnly = False
                        txtSpecialText.ReadOnly = False
                        TextControl1.Enabled = True
                        TextControl1.EditMode = TXTextControl.EditMode.Edit
                        TextControl1.BackColor = SystemColors.Window

                        m_iActivePanel = 10
                        ShowCorrectPanel()

                        TextControl1.Focus()

                        txtSpecialText.Text = ""
                        If sTitle = "" Then
                            txtTitle.Text = ""
                        Else
                            txtTitle.Text = sTitle
                        End If
                        txtCategory.Text = ""


                        ' Records of type "t" keep txtSpecialText disabled, while "k" and "l"
                        ' records can fill it in.
                        If sRecordType = "t" Then
                            txtSpecialText.Enabled = False
                        Else
                            txtSpecialText.Enabled = True
                        End If

                        m_IfrmTreeView.InsertNode(KnowHowItem.RecordID, KnowHowItem.CategoryID, KnowHowItem.RecordType, KnowHowItem.Title, KnowHowItem.FullPath, True)
                        m_IfrmTreeView.SelectNode(KnowHowItem.RecordID, True)

                        ' Links and history forms are bound to the new record, and the picture
                        ' preview is turned off because a text record is being shown.
                        m_IfrmLinks.SetFormActive()
                        m_IfrmLinks.ActiveRecordID = KnowHowItem.RecordID
                        m_IfrmLinks.FillLinks(False, Nothing)
                        m_IfrmHistory.SetFormActive()
                        m_IfrmHistory.FillHistory(KnowHowItem.RecordID)
                        m_IfrmPicturePreview.SetFormInactive()

                        txtTitle.Focus()

                        ' Marks that an editable record is now open.
                        RecordIsClosed = False

                    ' A category is not edited in place. After it has been inserted into the tree,
                    ' it is opened through OpenSelectedRecord, and RecordIsClosed stays True
                    ' because no text record is being edited.
                    Case "c" 'category
                        'this case should only occur when copy or move an category to a category

                        m_IfrmTreeView.InsertNode(KnowHowItem.RecordID, KnowHowItem.CategoryID, KnowHowItem.RecordType, KnowHowItem.Title, KnowHowItem.FullPath, True)
                        m_IfrmTreeView.SelectNode(KnowHowItem.RecordID, True)

                        OpenSelectedRecord(KnowHowItem.RecordID, KnowHowItem.RecordType, KnowHowItem.Title, True, True, True)

                        RecordIsClosed = True
                    Case Else

                End Select
            End If
            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "CreateNewEntry", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Writes the editor contents to the database. With bWithoutCheckSave True it saves without
    ''' asking. With False it asks Yes/No/Cancel, but only when the user may run the edit menu and
    ''' the record has changed. It returns False only for Cancel, and after an exception it returns
    ''' the default False once the error has been logged.
    ''' </summary>
    Public Function SaveRecord(ByVal bWithoutCheckSave As Boolean) As Boolean Implements I_frmMain.SaveRecord
        Try
            Dim bCreateHistoryArt As Boolean = False
            Dim sDescription As String = ""

            ' Runs before the text is normalized and read, so the saved text reflects whatever
            ' ClearHighlight changes.
            ClearHighlight(0)

            ' Ensures the text ends with vbCrLf. Mid is 1-based, so for a 10-character text
            ' Mid(text, 9) returns the last two characters. A one-character text always gets
            ' vbCrLf appended, and an empty text is left as it is.
            If TextControl1.Text.Length > 0 Then
                If (TextControl1.Text.Length - 1) > 0 Then
                    'there is always a \r\n written in the TextControl1 from the OnTextChanged event that contents recordDescription (comes from clsMaintenance.vb - SetClient
                    If Mid(TextControl1.Text, TextControl1.Text.Length - 1) = vbCrLf Then

                    Else
                        TextControl1.Select(TextControl1.Text.Length, 0)
                        TextControl1.Selection.Text = vbCrLf
                    End If
                Else
                    TextControl1.Select(TextControl1.Text.Length, 0)
                    TextControl1.Selection.Text = vbCrLf
                End If
            End If

            ' Saves without asking. A history entry is written only when all three hold: history
            ' is switched on, the user may use the edit menu, and CheckIfRecordMustBeSaved reports
            ' a change.
            If bWithoutCheckSave = True Then
                'close Record
                If GetTextControlText(sDescription, TextControl1) = False Then
                    Return True
                End If

                If m_IDBSystem.DBInformation.TS_System_History_Active = clsMain.enum_vbyesno.ja Then

                    If m_I_mdiMain_Menue.CheckExecuteMenue(enumMainMenues.mnuEditMenue) = True Then
                        If m_IDBData.CheckIfRecordMustBeSaved(txtTitle.Text, sDescription, txtSpecialText.Text) = True Then
                            bCreateHistoryArt = True
                        Else
                            bCreateHistoryArt = False
                        End If
                    Else
                        bCreateHistoryArt = False
                    End If
                Else
                    bCreateHistoryArt = False
                End If

                ' Both the description from GetTextControlText and the plain TextControl1.Text are
                ' stored, together with the current view zoom from the menu.
                m_IDBData.SaveRecord(txtTitle.Text, sDescription, TextControl1.Text, txtSpecialText.Text, bCreateHistoryArt, m_I_mdiMain_Menue.GetViewPercentage)
                ' Clears the unsaved-edit flag, so the next SaveRecord(False) or CreateNewEntry
                ' won't ask again.
                m_bOpenRecordChanged = False
                If bCreateHistoryArt = True Then
                    m_IfrmHistory.FillHistory(m_IDBData.ActiveRecord.RecordID)
                End If

                Return True
            Else
                ' A user without access to the edit menu is never asked, and the method falls
                ' through to return True without saving.
                If m_I_mdiMain_Menue.CheckExecuteMenue(enumMainMenues.mnuEditMenue) = True Then
                    If GetTextControlText(sDescription, TextControl1) = False Then
                        Return True
                    End If

                    ' The prompt appears only when the title, description or special text differ
                    ' from the stored record.
                    If m_IDBData.CheckIfRecordMustBeSaved(txtTitle.Text, sDescription, txtSpecialText.Text) = True Then
                        Select Case MsgBox(m_ILanguages.GetLanguageText(Me.Name, 16), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "KnowHowDB")
                            ' Cancel is the only path that returns False, and callers use it to
                            ' abort the action that triggered the save.
                            Case MsgBoxResult.Cancel
                                Return False
                            Case MsgBoxResult.Yes
                                'save record
                                'check whether to create a new history record
                                If m_IDBSystem.DBInformation.TS_System_History_Active = clsMain.enum_vbyesno.ja Then
                                    ' The Yes branch has already confirmed a change, so only the
                                    ' history setting decides whether a history entry is written.
                                    bCreateHistoryArt = True
                                Else
                                    bCreateHistoryArt = False
                                End If
                                m_IDBData.SaveRecord(txtTitle.Text, sDescription, TextControl1.Text, txtSpecialText.Text, bCreateHistoryArt, m_I_mdiMain_Menue.GetViewPercentage)
                                m_bOpenRecordChanged = False
                                If bCreateHistoryArt = True Then
                                    m_IfrmHistory.FillHistory(m_IDBData.ActiveRecord.RecordID)
                                End If
                                Return True

                            ' No drops the edits without saving. m_bOpenRecordChanged is not reset
                            ' here.
                            Case MsgBoxResult.No
                                Return True
                            Case Else

                        End Select
                    Else
                        'the user can execute the menue command but the warning already should no longer be there (that was the warning because it can not be seen in the CommandBar)
                    End If
                Else
                    'the user has no acess to save record
                End If

                Return True
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SaveRecord", "", True, m_ILogError, ex)
        End Try
    End Function

    ''' <summary>
    ''' Deletes the open record, but only while the text-record panel (10) is shown; in any other
    ''' panel nothing happens. Returns True both then and when the database delete fails, and False
    ''' only for a No answer or an exception.
    ''' </summary>
    Public Function DeleteActiveRecord(ByVal bWithoutAsking As Boolean) As Boolean Implements I_frmMain.DeleteActiveRecord
        Try
            If m_iActivePanel = 10 Then
                'record is a Textrecord
                If bWithoutAsking = False Then
                    Dim sText50 As String = m_ILanguages.GetLanguageText(Me.Name, 13)
                    ' The %1 placeholder in language text 13 is replaced by the title of the
                    ' active record.
                    sText50 = Replace(sText50, "%1", m_IDBData.ActiveRecord.Title)
                    If MsgBox(sText50, MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                        Return False
                    End If
                End If

                ' After a successful delete, the record is closed, the side forms are deactivated
                ' and panel 8 is shown, so no editor stays bound to the deleted record.
                If m_IDBData.DeleteActiveRecord = True Then
                    m_IDBData.CloseRecord()
                    m_IfrmLinks.SetFormInactive()
                    m_IfrmHistory.SetFormInactive()
                    m_IfrmPicturePreview.SetFormInactive()

                    m_iActivePanel = 8
                    ShowCorrectPanel()
                End If
            End If
            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "DeleteRecord", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Moves the given items to the recycle bin and rebuilds the tree view. The wait cursor set
    ''' here is restored in Finally on every exit, including the early returns.
    ''' </summary>
    Public Function MoveRecordsToRecycledBin(ByVal bWithoutAsking As Boolean, ByVal DeleteItems As Generic.List(Of modKnowHowItemShort)) As Boolean Implements I_frmMain.MoveRecordsToRecycledBin
        Try
            Me.Cursor = Cursors.WaitCursor
            If bWithoutAsking = False Then
                ' The recycle-bin and workspace check applies only when exactly one item is passed
                ' and asking is enabled; in that case the method returns True without moving
                ' anything. An empty list goes to the multi-item prompt (text 40).
                If DeleteItems.Count = 1 Then
                    'only one to delete
                    If DeleteItems(0).RecordType = "r" Or DeleteItems(0).RecordType = "d" Then
                        'recycled bin or workspace
                        Return True
                    End If

                    Dim sText50 As String = m_ILanguages.GetLanguageText(Me.Name, 13)
                    sText50 = Replace(sText50, "%1", DeleteItems(0).Title)
                    If MsgBox(sText50, MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                        Return False
                    End If
                Else
                    'more than one to delete

                    If MsgBox(m_ILanguages.GetLanguageText(Me.Name, 40), MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                        Return False
                    End If
                End If
            End If

            ' On failure, message 27 is shown and the method returns False, and the tree view is
            ' left as it was.
            If m_IDBData.MoveRecordsToRecycledBin(DeleteItems) = True Then
                'move successful
                m_IfrmTreeView.FillTreeView()
            Else
                MsgBox(m_ILanguages.GetLanguageText(Me.Name, 27), MsgBoxStyle.Critical)
                Return False
            End If

            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "DeleteRecord", "", True, m_ILogError, ex)
            Return False
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Removes the dragged items from lstList after a move and then rebuilds the tree view. Column
    ''' 7 of each list row holds the record ID as text. The inner Exit For stops after the first row
    ''' that matches each dragged item. The destination parameters are not used here.
    ''' </summary>
    Public Function UpdateControlAfterDragDrop(ByRef DragKnowHowItemList As Generic.List(Of modDragKnowHowItem), ByVal guidDestinationRecordID As Guid, ByVal sDestinationRecordType As String) As Boolean Implements I_frmMain.UpdateControlAfterDragDrop
        Dim bItemRemoved As Boolean
        Try
            If DragKnowHowItemList.Count > 0 Then
                bItemRemoved = False
                For Each DragItem As modDragKnowHowItem In DragKnowHowItemList
                    For Each ListItem As ListViewItem In lstList.Items
                        If clsMain.StringToGuid(ListItem.SubItems(7).Text) = DragItem.RecordID Then
                            ListItem.Remove()
                            bItemRemoved = True
                            Exit For
                        End If
                    Next
                Next
                m_IfrmTreeView.FillTreeView()
            End If
            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "RemoveItemsInListView", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Moves or copies the dragged items into a category ("c") or workspace ("d") destination; any
    ''' other destination type does nothing and returns True. The first item's DragDropEffects
    ''' decides between move and copy for the whole list.
    ''' </summary>
    Public Function DragDropKnowHowItems(ByRef DragKnowHowItemList As Generic.List(Of modDragKnowHowItem), ByVal guidDestinationRecordID As Guid, ByVal sDestinationRecordType As String) As Boolean Implements I_frmMain.DragDropKnowHowItems
        Try
            ' Paste before anything was cut or copied: nothing to drop.
            If DragKnowHowItemList Is Nothing Then Return False
            ' A single dragged recycle bin or workspace is ignored and reported as success. Lists
            ' with more than one item go on without this check.
            If DragKnowHowItemList.Count = 1 Then
                'only one item to drop
                If DragKnowHowItemList.Item(0).RecordType = "r" Or DragKnowHowItemList.Item(0).RecordType = "d" Then
                    'recycled bin or workspace
                    Return True
                End If
            Else
                'more than one
            End If

            Select Case sDestinationRecordType
                Case "c", "d"
                    'ditributed to open entry or to an category
                    If DragKnowHowItemList.Count > 0 Then
                        'get Authorization from database
                        Dim maxAuth As New modAuthorization
                        ' The destination's effective rights must include full or new access. When
                        ' GetMaxAuthorization fails, nothing is dropped and the method still
                        ' returns True.
                        If m_IDBData.GetMaxAuthorization(guidDestinationRecordID, maxAuth) = True Then
                            If maxAuth.AuthorizationFull = True Or maxAuth.AuthorizationNew = True Then

                            Else
                                'read only => no write into category
                                MsgBox(m_ILanguages.GetLanguageText(Me.Name, 54), MsgBoxStyle.Information, "KnowHowDB")

                                ' Exit Select skips the move or copy after the read-only message,
                                ' and the method then reaches Return True.
                                Exit Select
                            End If

                            ' A move goes through MoveRecords with the logged-in user's name and
                            ' ID, and only its source rows are removed from the list. A copy
                            ' leaves the sources in place, so only the tree is rebuilt and the
                            ' destination node is selected.
                            If DragKnowHowItemList.Item(0).DragDropEffects = clsMain.DragDropEffects.Move Then
                                'replace
                                If m_IDBData.MoveRecords(DragKnowHowItemList, guidDestinationRecordID, m_IDBSystem.LogedInUser.TS_User_UserName, m_IDBSystem.LogedInUser.TS_User_UserID) = True Then
                                    If DragKnowHowItemList.Count > 0 Then
                                       UpdateControlAfterDragDrop(DragKnowHowItemList, guidDestinationRecordID, sDestinationRecordType)
                                    End If
                                Else
                                    Return False
                                End If
                            Else
                                If m_IDBData.CopyRecords(DragKnowHowItemList, guidDestinationRecordID) = True Then
                                    m_IfrmTreeView.FillTreeView()
                                    m_IfrmTreeView.SelectNode(guidDestinationRecordID, False)
                                Else
                                    Return False
                                End If
                            End If
                        End If
                    End If

            End Select

            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "DragDropKnowHowItems", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

#End Region 'I_frmMain_MenueClicks

#Region "I_frmMain_MenueVisibility"

    ''' <summary>
    ''' Fills EnableAndExecuteItem with the record a menu command should act on, taken from the pane
    ''' last used for record functions. SelectedPane is set to 2 for the tree, 3 for the list form,
    ''' 4 for favorites, 9 for lstList, and 0 when the active record is used instead.
    ''' MoreThanOneSelected is only ever set to True here, so callers need to pass a freshly created
    ''' item.
    ''' </summary>
    Private Function GetActiveRecordForEnableAndExecute(ByRef EnableAndExecuteItem As modEnableAndExecuteItem) As Boolean
        Try
            Select Case m_iLastSelectdPaneForRecordFunctions
                Case enumFocusPane.ftv
                    'treeview
                    EnableAndExecuteItem.RecordID = m_IfrmTreeView.GetSelectedNodeRecordID()
                    EnableAndExecuteItem.RecordType = m_IfrmTreeView.GetSelectedNodeRecordType()
                    EnableAndExecuteItem.Title = m_IfrmTreeView.GetSelectedNodeTitle()
                    EnableAndExecuteItem.IsActiveRecord = False
                    EnableAndExecuteItem.SelectedPane = 2

                Case enumFocusPane.lst
                    'listview
                    Dim iAmountOfSelectedItems As Integer = m_IfrmListView.GetAmountOfSelectedItems()
                    ' With nothing selected, the ID stays empty so the fallback further down can
                    ' use the open record.
                    If iAmountOfSelectedItems = 0 Then
                        EnableAndExecuteItem.RecordID = Guid.Empty
                        EnableAndExecuteItem.RecordType = ""
                        EnableAndExecuteItem.Title = ""
                        EnableAndExecuteItem.IsActiveRecord = False
                        EnableAndExecuteItem.SelectedPane = 3
                    ElseIf iAmountOfSelectedItems = 1 Then
                        EnableAndExecuteItem.RecordID = m_IfrmListView.GetSelectedRecordID()
                        EnableAndExecuteItem.RecordType = m_IfrmListView.GetSelectedRecordType()
                        EnableAndExecuteItem.Title = m_IfrmListView.GetSelectedRecordTitle()
                        EnableAndExecuteItem.IsActiveRecord = False
                        EnableAndExecuteItem.SelectedPane = 3
                    ElseIf iAmountOfSelectedItems > 1 Then
                        EnableAndExecuteItem.RecordID = Guid.Empty
                        EnableAndExecuteItem.RecordType = ""
                        EnableAndExecuteItem.Title = ""
                        EnableAndExecuteItem.MoreThanOneSelected = True
                        EnableAndExecuteItem.IsActiveRecord = False
                        EnableAndExecuteItem.SelectedPane = 3
                    End If

                Case enumFocusPane.fav
                    'favorits
                    Dim iAmountOfSelectedItems As Integer = m_IfrmFavorits.GetAmountOfSelectedItems()
                    If iAmountOfSelectedItems = 0 Then
                        EnableAndExecuteItem.RecordID = Guid.Empty
                        EnableAndExecuteItem.RecordType = ""
                        EnableAndExecuteItem.Title = ""
                        EnableAndExecuteItem.IsActiveRecord = False
                        EnableAndExecuteItem.SelectedPane = 4
                    ElseIf iAmountOfSelectedItems = 1 Then
                        EnableAndExecuteItem.RecordID = m_IfrmFavorits.GetSelectedRecordID()
                        EnableAndExecuteItem.RecordType = m_IfrmFavorits.GetSelectedRecordType()
                        EnableAndExecuteItem.Title = m_IfrmFavorits.GetSelectedRecordTitle()
                        EnableAndExecuteItem.IsActiveRecord = False
                        EnableAndExecuteItem.SelectedPane = 4
                    ElseIf iAmountOfSelectedItems > 1 Then
                        EnableAndExecuteItem.RecordID = Guid.Empty
                        EnableAndExecuteItem.RecordType = ""
                        EnableAndExecuteItem.Title = ""
                        EnableAndExecuteItem.MoreThanOneSelected = True
                        EnableAndExecuteItem.IsActiveRecord = False
                        EnableAndExecuteItem.SelectedPane = 4
                    End If

                Case enumFocusPane.ho
                    ' lstList is read directly. Column 7 holds the record ID as text, column 8 the
                    ' record type and column 0 the title.
                    Dim iAmountOfSelectedItems As Integer = lstList.SelectedItems.Count
                    If iAmountOfSelectedItems = 0 Then
                        EnableAndExecuteItem.RecordID = Guid.Empty
                        EnableAndExecuteItem.RecordType = ""
                        EnableAndExecuteItem.Title = ""
                        EnableAndExecuteItem.IsActiveRecord = False
                        EnableAndExecuteItem.SelectedPane = 9
                    ElseIf iAmountOfSelectedItems = 1 Then
                        EnableAndExecuteItem.RecordID = clsMain.StringToGuid(lstList.SelectedItems(0).SubItems(7).Text)
                        EnableAndExecuteItem.RecordType = lstList.SelectedItems(0).SubItems(8).Text
                        EnableAndExecuteItem.Title = lstList.SelectedItems(0).SubItems(0).Text
                        EnableAndExecuteItem.IsActiveRecord = False
                        EnableAndExecuteItem.SelectedPane = 9
                    ElseIf iAmountOfSelectedItems > 1 Then
                        EnableAndExecuteItem.RecordID = Guid.Empty
                        EnableAndExecuteItem.RecordType = ""
                        EnableAndExecuteItem.Title = ""
                        EnableAndExecuteItem.MoreThanOneSelected = True
                        EnableAndExecuteItem.IsActiveRecord = False
                        EnableAndExecuteItem.SelectedPane = 9
                    End If

            End Select

            ' When no pane gave a record (an empty ID, and not a multi-selection), the open record
            ' is used if there is one. Example: the list pane has focus with 0 items selected, so
            ' RecordID is Guid.Empty, and this block fills in ActiveRecord and overwrites
            ' SelectedPane 3 with 0 and IsActiveRecord with True. If there is no data layer or no
            ' open record, the item is left empty with SelectedPane 0.
            If EnableAndExecuteItem.RecordID = Nothing And EnableAndExecuteItem.MoreThanOneSelected = False Then
                'no active record must be checked
                If m_IDBData Is Nothing Then
                    EnableAndExecuteItem.RecordID = Guid.Empty
                    EnableAndExecuteItem.RecordType = ""
                    EnableAndExecuteItem.Title = ""
                    EnableAndExecuteItem.IsActiveRecord = False
                    EnableAndExecuteItem.SelectedPane = 0
                Else
                    If m_IDBData.ActiveRecord Is Nothing Then
                        EnableAndExecuteItem.RecordID = Guid.Empty
                        EnableAndExecuteItem.RecordType = ""
                        EnableAndExecuteItem.Title = ""
                        EnableAndExecuteItem.IsActiveRecord = False
                        EnableAndExecuteItem.SelectedPane = 0
                    Else
                        EnableAndExecuteItem.RecordID = m_IDBData.ActiveRecord.RecordID
                        EnableAndExecuteItem.RecordType = m_IDBData.ActiveRecord.RecordType
                        EnableAndExecuteItem.Title = m_IDBData.ActiveRecord.Title
                        EnableAndExecuteItem.IsActiveRecord = True
                        EnableAndExecuteItem.SelectedPane = 0
                    End If
                End If
            End If

            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "GetActiveRecordForEnableAndExecute", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

#End Region 'I_frmMain_MenueVisibility

End Class
End Namespace
