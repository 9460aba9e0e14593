Imports KnowHowDB.Model.DB
Imports KnowHowDB.View.Interface
Imports KnowHowDB.DB.Common
Imports KnowHowDB.DB
Imports KnowHowDB.Model.Imports
Imports KnowHowDB.Model
Imports System.Runtime.InteropServices
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.IO
Imports System.IO.Compression
Imports KnowHowDB.Model.Enumerations
Imports ch.daltador.utils.Log.Error

Namespace View.Forms
Partial Public Class frmMain
    Inherits Form
    Implements I_frmMain_MenueClicks
    Implements I_frmMain_MenueVisibility
    Implements I_frmMain

#Region "Functions and Events"

#Region "Execute Menue"
    ''' <summary>
    ''' Runs the command behind a menu or toolbar ID. ClearHighlight runs first, then
    ''' CheckExecuteMenue on the menu object can cancel the command, and the Select dispatches by
    ''' ID. Most branches first fill a modEnableAndExecuteItem through
    ''' GetActiveRecordForEnableAndExecute and read the pane, record ID, type and title from it. IDs
    ''' with no Case, and Cases with an empty body, do nothing. Any exception is logged and the sub
    ''' returns normally, so callers never see the error.
    ''' </summary>
    Public Sub ExecuteMenue(ByVal iMenueID As Integer) Implements I_frmMain.ExecuteMenue

        ' A default Guid shared by several branches. It is compared with the chooser's result,
        ' passed as the first argument of CreateNewEntry, and given to the import dialog when
        ' there is no desktop record.
        Dim emptyGuid As New Guid

        Try


            'Clear highlighte Background color of strings
            Me.ClearHighlight(0)

            ' ClearHighlight has already run above, so highlights are cleared even when
            ' CheckExecuteMenue refuses the ID and the sub exits here.
            If m_I_mdiMain_Menue.CheckExecuteMenue(iMenueID) = False Then
                Exit Sub
            End If
            ' Visual Basic Case blocks never fall through, so a Case with an empty body simply
            ' ends the command.
            Select Case iMenueID

                ' The four create commands share one path. They check the record limit, pick a
                ' parent, and check new-rights on it. If that check fails they fall back to the
                ' desktop record, and then they create the entry.
                Case 1101, 1102, 1112, 1114

                    Dim modNewRecord As New modEnableAndExecuteItem
                    ' The record limit applies when LType is 0 and VType is not 0. For example,
                    ' with 31 records counted, text 61 is shown and nothing is created, while with
                    ' 30 creation goes on. Import (1108) uses the same check.
                    If clsMain.LType = 0 And Not clsMain.VType = 0 Then
                        If m_IDBData.GetAmountRecordsForLicense > 30 Then
                            MsgBox(m_ILanguages.GetLanguageText(Me.Name, 61), MsgBoxStyle.Information, "KnowHowDB")
                            Exit Sub
                        End If
                    End If

                    ' The current selection becomes the default parent of the new entry.
                    GetActiveRecordForEnableAndExecute(modNewRecord)

                    'Create New Knowledge, but choose Parent where it should be implemented
                    If (modNewRecord.RecordType = "k" Or modNewRecord.RecordType = "t" Or modNewRecord.RecordType = "") And Not iMenueID = 1114 Then

                        ' For record types "k", "t" or an empty type, the user must choose the
                        ' parent in the category tree. The exception is 1114, which always uses
                        ' the active record. For example, an active "c" record with 1101 skips
                        ' this dialog and creates under that record, while an active "k" record
                        ' opens the chooser.
                        Dim frmChoose As New frmTreeviewCategories(m_IDBData, 0, 0, 0, True, True)
                        ' Cancel, or OK with the default Guid as the chosen ID, closes the dialog
                        ' and ends the command without creating anything.
                        If frmChoose.ShowDialog = Windows.Forms.DialogResult.OK Then
                            If frmChoose.SelectedKnowHowItemShort.RecordID = emptyGuid Then
                                frmChoose.Close()
                                Exit Sub
                            Else
                                ' The chosen node replaces ID, type and title, so the permission
                                ' check and any message below refer to it rather than to the
                                ' active record.
                                modNewRecord.RecordID = frmChoose.SelectedKnowHowItemShort.RecordID
                                modNewRecord.RecordType = frmChoose.SelectedKnowHowItemShort.RecordType
                                modNewRecord.Title = frmChoose.SelectedKnowHowItemShort.Title
                            End If

                        Else
                            frmChoose.Close()
                            Exit Sub
                        End If
                        frmChoose.Close()
                    End If

                    'Check Permissions of parent for new items
                    If CheckRecordAuthorizationNew(modNewRecord.RecordID) = True Then

                        'Expand Parentnode
                        m_IfrmTreeView.ExpandTreeOfRecord(modNewRecord.RecordID)

                        ' Creates under the checked parent. 1101 gives type "k", 1102 type "c" and
                        ' 1112 type "t", each with the default Guid, empty strings and False. 1114
                        ' builds the entry from a template instead.
                        Select Case iMenueID
                            Case 1101
                                CreateNewEntry(emptyGuid, _
                                               modNewRecord.RecordID, _
                                               "k", "", "", "", False)
                            Case 1102
                                CreateNewEntry(emptyGuid, _
                                               modNewRecord.RecordID, _
                                               "c", "", "", "", False)
                            Case 1112
                                CreateNewEntry(emptyGuid, _
                                                modNewRecord.RecordID, _
                                                "t", "", "", "", False)
                            Case 1114
                                NewRecordFromTemplate(modNewRecord.RecordID)
                        End Select
                    Else
                        'Put Item in Desktop Comunity, because no Parent was choosen
                        If m_IDBData.Desktop Is Nothing Then
                            ' Without new-rights on the parent and without a desktop record,
                            ' nothing is created. Text 46 gets %1 replaced by the parent's title,
                            ' or by text 1 of frmTreeview when the title is empty.
                            If modNewRecord.Title = "" Then
                                MsgBox(Replace(m_ILanguages.GetLanguageText(Me.Name, 46), "%1", m_ILanguages.GetLanguageText("frmTreeview", 1)), MsgBoxStyle.Information, "KnowHowDB")
                            Else
                                MsgBox(Replace(m_ILanguages.GetLanguageText(Me.Name, 46), "%1", modNewRecord.Title), MsgBoxStyle.Information, "KnowHowDB")
                            End If
                            Exit Sub
                        Else
                            ' In the fallback the entry goes under the desktop record, if its
                            ' maximum authorization allows new entries. The tree is still expanded
                            ' at the original parent's ID, not at the desktop's.
                            If m_IDBData.Desktop.MaxAuthorization.AuthorizationNew Then

                                'Expand Parentnode
                                m_IfrmTreeView.ExpandTreeOfRecord(modNewRecord.RecordID)

                                Select Case iMenueID
                                    Case 1101
                                        CreateNewEntry(emptyGuid, _
                                                       m_IDBData.Desktop.RecordID, _
                                                       "k", "", "", "", False)
                                    Case 1102
                                        CreateNewEntry(emptyGuid, _
                                                       m_IDBData.Desktop.RecordID, _
                                                       "c", "", "", "", False)
                                    Case 1112
                                        CreateNewEntry(emptyGuid, _
                                                        m_IDBData.Desktop.RecordID, _
                                                        "t", "", "", "", False)
                                    Case 1114
                                        NewRecordFromTemplate(m_IDBData.Desktop.RecordID)
                                End Select
                            Else
                                ' The desktop also denies new entries, so the same message as
                                ' above is shown and nothing is created.
                                If modNewRecord.Title = "" Then
                                    MsgBox(Replace(m_ILanguages.GetLanguageText(Me.Name, 46), "%1", m_ILanguages.GetLanguageText("frmTreeview", 1)), MsgBoxStyle.Information, "KnowHowDB")
                                Else
                                    MsgBox(Replace(m_ILanguages.GetLanguageText(Me.Name, 46), "%1", modNewRecord.Title), MsgBoxStyle.Information, "KnowHowDB")
                                End If
                            End If
                        End If
                    End If

                ' Saves the open record. It first checks that the record still exists and then
                ' checks the edit right.
                Case 1103

                    Dim modSaveRecord As New modEnableAndExecuteItem

                    'Save actual record
                    GetActiveRecordForEnableAndExecute(modSaveRecord)

                    'Check if Item exist
                    If m_IDBData.CheckIfRecordExist(modSaveRecord.RecordID) = False Then
                        ' The record may have been removed since it was opened. Text 56 reports
                        ' this and the save is skipped.
                        MsgBox(m_ILanguages.GetLanguageText(Me.Name, 56), MsgBoxStyle.Information, "KnowHowDB")
                        Exit Sub
                    End If

                    ' Saving needs the edit right on the record. Without it, text 47 names the
                    ' record and nothing is written.
                    If CheckRecordAuthorizationEdit(modSaveRecord.RecordID) = True Then
                        SaveRecord(True)
                    Else
                        MsgBox(Replace(m_ILanguages.GetLanguageText(Me.Name, 47), "%1", modSaveRecord.Title), MsgBoxStyle.Information, "KnowHowDB")
                        Exit Sub
                    End If

                ' Delete works in two passes. It first collects the items from the pane that holds
                ' the selection, then checks the delete right on every one before anything is
                ' moved. A single refusal cancels the whole deletion.
                Case 1104
                    'Delete Items

                    Dim modDeleteActiveRecord As New modEnableAndExecuteItem
                    ' Set when the open record is among the deleted items, so the record can be
                    ' closed after the move.
                    Dim bDeleteActiveRecord As Boolean = False
                    GetActiveRecordForEnableAndExecute(modDeleteActiveRecord)

                    'List of items to delete
                    Dim DeleteItems As New List(Of modKnowHowItemShort)
                    ' The pane decides the source. Pane 2 gives the selected tree node, 9 the
                    ' selected rows of lstList, 3 the list view selection, 4 the favorites and 0
                    ' the open record.
                    Select Case modDeleteActiveRecord.SelectedPane

                        Case 2

                            Dim DeleteItem As New modKnowHowItemShort
                            DeleteItem.RecordID = m_IfrmTreeView.GetSelectedNodeRecordID()
                            DeleteItem.RecordType = m_IfrmTreeView.GetSelectedNodeRecordType()
                            DeleteItem.Title = m_IfrmTreeView.GetSelectedNodeTitle()
                            DeleteItems.Add(DeleteItem)

                        Case 9

                            'Delete all selected links
                            If lstList.SelectedItems.Count > 0 Then
                                For Each li As ListViewItem In lstList.SelectedItems
                                    Dim DeleteItem As New modKnowHowItemShort
                                    ' lstList rows keep the record ID as text in column 7, the
                                    ' type in column 8 and the title in column 0. Cut, copy,
                                    ' export and restore read the same layout.
                                    DeleteItem.RecordID = clsMain.StringToGuid(li.SubItems(7).Text)
                                    DeleteItem.RecordType = li.SubItems(8).Text
                                    DeleteItem.Title = li.SubItems(0).Text
                                    DeleteItems.Add(DeleteItem)
                                Next
                            End If

                        Case 3

                            'Delete all selected items
                            If m_IfrmListView.GetAmountOfSelectedItems > 0 Then
                                ' GetSelectedItems fills DeleteItems itself, and its Boolean
                                ' result changes nothing here.
                                If m_IfrmListView.GetSelectedItems(DeleteItems) Then

                                End If
                            End If

                        ' Favorites are taken off the favorites list only, right away. DeleteItems
                        ' stays empty, so the permission loop does nothing, and the second Select
                        ' below has no case for pane 4.
                        Case 4

                            'Delete all selected Favorites (just delete in favorit list, not in database!)
                            m_IfrmFavorits.RemoveSelectedItems()

                        Case 0

                            'Delete actual Record
                            If modDeleteActiveRecord.IsActiveRecord Then

                                ' Runs only when a record is actually open. Otherwise pane 0
                                ' yields an empty list and the command ends without effect.
                                Dim DeleteItem As New modKnowHowItemShort
                                DeleteItem.RecordID = m_IDBData.ActiveRecord.RecordID
                                DeleteItem.RecordType = m_IDBData.ActiveRecord.RecordType
                                DeleteItem.Title = m_IDBData.ActiveRecord.Title
                                DeleteItems.Add(DeleteItem)

                            End If

                    End Select

                    'Check if Permissions are enough
                    Dim failedDeleteItems As Integer = 0
                    ' Collects the titles of refused items, each starting on a new line, separated
                    ' by a comma. For example, refusing "A" and "B" gives a newline, A, a comma, a
                    ' newline, then B.
                    Dim failedDeleteItemsTitles As String = ""
                    For Each item As modKnowHowItemShort In DeleteItems
                        If CheckRecordAuthorizationDelete(item.RecordID) = False Then

                            'No deletion permissions
                            failedDeleteItems = failedDeleteItems + 1
                            'List only 20 Items, otherwise Messagebox is todo large
                            If failedDeleteItems <= 20 Then
                                ' The first title gets no leading comma. Later titles are appended
                                ' after a comma and a newline.
                                If failedDeleteItemsTitles = "" Then
                                    failedDeleteItemsTitles = vbNewLine & item.Title
                                Else
                                    failedDeleteItemsTitles = failedDeleteItemsTitles & ", " & vbNewLine & item.Title
                                End If
                            End If

                        End If
                        ' Every item is compared with the ID of m_IDBData.ActiveRecord, whether it
                        ' was refused or not.
                        If item.RecordID = m_IDBData.ActiveRecord.RecordID Then bDeleteActiveRecord = True
                    Next

                    ' More than 20 refusals show text 53 with %1 set to 20 instead of the titles.
                    ' From 1 to 20 refusals, text 52 is shown followed by the titles. In both
                    ' cases nothing is deleted. For example, 25 refused items collect 20 titles,
                    ' but only the short message appears.
                    If failedDeleteItems > 20 Then
                        MsgBox(Replace(m_ILanguages.GetLanguageText(Me.Name, 53), "%1", CStr(20)), MsgBoxStyle.Information, "KnowHowDB")
                        Exit Sub
                    ElseIf failedDeleteItems > 0 Then
                        MsgBox(m_ILanguages.GetLanguageText(Me.Name, 52) & failedDeleteItemsTitles, MsgBoxStyle.Information, "KnowHowDB")
                        Exit Sub
                    End If

                    ' Items are moved to the recycle bin through MoveRecordsToRecycledBin with
                    ' False. After a successful move the favorites are reloaded, since moved
                    ' records may be listed there.
                    Select Case modDeleteActiveRecord.SelectedPane
                        Case 2, 0
                            If Me.MoveRecordsToRecycledBin(False, DeleteItems) = True Then
                                m_IfrmFavorits.FillFavorits()
                            End If

                        Case 9
                            If Me.MoveRecordsToRecycledBin(False, DeleteItems) = True Then

                                'Links neu füllen
                                For Each li As ListViewItem In lstList.SelectedItems
                                    ' After a successful move the rows are also taken out of
                                    ' lstList, so the list matches the database without a reload.
                                    li.Remove()
                                Next
                                m_IfrmFavorits.FillFavorits()

                            End If

                        Case 3
                            ' After the move, the list view drops its selected rows itself.
                            If Me.MoveRecordsToRecycledBin(False, DeleteItems) = True Then

                                'Listview neu füllen
                                m_IfrmListView.RemoveSelectedItems()
                                m_IfrmFavorits.FillFavorits()

                            End If

                    End Select

                    'Close Record if active Record is deleted
                    If bDeleteActiveRecord = True Then Me.CloseRecord()

                Case 1105
                    Me.CloseRecord()
                Case 1106
                    Me.PrintPreview()
                Case 1107
                    Me.Print()
                Case 1116
                    ' Commands 1116 to 1118 pass their own ID to SendTo, which picks the target
                    ' from it.
                    Me.SendTo(1116)
                Case 1117
                    Me.SendTo(1117)
                Case 1118
                    Me.SendTo(1118)
                ' Import needs new-rights on the selected record or on the desktop record. Either
                ' one is enough to open the dialog. Both flags are passed, so the dialog knows
                ' which targets it may write to.
                Case 1108

                    Dim importItem As New modEnableAndExecuteItem
                    Dim bwriterPermission As Boolean = False
                    Dim bdesktopPermission As Boolean = False

                    ' The same record limit as for creating new entries.
                    If clsMain.LType = 0 And Not clsMain.VType = 0 Then
                        If m_IDBData.GetAmountRecordsForLicense > 30 Then
                            MsgBox(m_ILanguages.GetLanguageText(Me.Name, 61), MsgBoxStyle.Information, "KnowHowDB")
                            Exit Sub
                        End If
                    End If

                    GetActiveRecordForEnableAndExecute(importItem)

                    'Check Permission of selected Node
                    If CheckRecordAuthorizationNew(importItem.RecordID) = True Then
                        bwriterPermission = True
                    Else
                        bwriterPermission = False
                    End If

                    'Check Permission of Newspaper
                    If m_IDBData.Desktop Is Nothing Then
                        bdesktopPermission = False
                    Else
                        If m_IDBData.Desktop.MaxAuthorization.AuthorizationNew Then
                            bdesktopPermission = True
                        Else
                            bdesktopPermission = False
                        End If
                    End If

                    ' When both rights are denied, text 49 is shown and no dialog opens.
                    If bdesktopPermission = False And bwriterPermission = False Then
                        MsgBox(m_ILanguages.GetLanguageText(Me.Name, 49), MsgBoxStyle.Information, "KnowHowDB")
                        Exit Sub
                    Else
                        Dim importfrm As frmImport
                        ' Only records of type "c" or "d" keep the writer flag. For any other type
                        ' it is forced to False, so only the desktop remains as a target. The
                        ' desktop ID becomes the default Guid when no desktop record exists.
                        Select Case importItem.RecordType
                            Case "c", "d"
                                importfrm = New frmImport(m_IDBSystem, _
                                                          m_IDBData, _
                                                          Me, _
                                                          importItem.RecordID, _
                                                          If(m_IDBData.Desktop Is Nothing, emptyGuid, m_IDBData.Desktop.RecordID), _
                                                          bwriterPermission, _
                                                          bdesktopPermission)
                            Case Else
                                importfrm = New frmImport(m_IDBSystem, _
                                                          m_IDBData, _
                                                          Me, _
                                                          importItem.RecordID, _
                                                          If(m_IDBData.Desktop Is Nothing, emptyGuid, m_IDBData.Desktop.RecordID), _
                                                          False, _
                                                          bdesktopPermission)
                        End Select
                        ' After the modal dialog closes, it is disposed and the whole tree is
                        ' reloaded, so imported records appear.
                        importfrm.ShowDialog()
                        importfrm.Dispose()
                        m_IfrmTreeView.FillTreeView()
                    End If

                ' Export collects three inputs for frmExport: the open record's ID, the IDs
                ' selected in the active pane, and the IDs of the last search results.
                Case 1109

                    Dim actualRecordID As New Guid
                    Dim SelectedItems As New List(Of Guid)
                    Dim SearchResults As New List(Of Guid)

                    Dim exportItem As New modEnableAndExecuteItem
                    GetActiveRecordForEnableAndExecute(exportItem)

                    ' While no record is open, actualRecordID keeps its default value.
                    If RecordIsClosed = False Then actualRecordID = m_IDBData.ActiveRecord.RecordID

                    'Get list of last search results
                    m_IfrmListView.GetSearchResultsRecordIDList(SearchResults)

                    'Ausgewählte Items durchsuchen
                    Select Case exportItem.SelectedPane

                        ' The selection comes from the tree (pane 2), the list view (pane 3) or
                        ' lstList (pane 9, only while control 4 is active). Any other pane leaves
                        ' SelectedItems empty, and the dialog still opens.
                        Case 2

                            SelectedItems.Add(exportItem.RecordID)

                        Case 3

                            m_IfrmListView.GetSelectedRecordIDList(SelectedItems)

                        Case 9

                            Select Case m_iActiveControlID

                                Case 4
                                    For Each li As ListViewItem In Me.lstList.SelectedItems
                                        SelectedItems.Add(clsMain.StringToGuid(li.SubItems(7).Text))
                                    Next

                            End Select

                    End Select


                    'Open Exportform
                    Dim exportfrm As New frmExport(m_IDBSystem, m_IDBData, actualRecordID, SelectedItems, SearchResults)
                    exportfrm.ShowDialog()
                    exportfrm.Dispose()

                ' 1110 has an empty body, so the command may be enabled but does nothing here.
                Case 1110
                Case 1111
                    Me.PageSetup()
                Case 1113
                    Me.CheckIfRenameAllowed(True)
                ' 1201 and 1202 go through ShortCutFunction with 4 and 5.
                Case 1201
                    Me.ShortCutFunction(4)
                Case 1202
                    Me.ShortCutFunction(5)
                Case 1203
                    Me.PreviousRecord()
                Case 1204
                    Me.NextRecord()
                ' Cut stores the items in DragItemsForCopyAndCut with the Move effect. Nothing
                ' moves until paste (1207) hands that list to DragDropKnowHowItems. Cut and copy
                ' share this field, so whichever ran last wins.
                Case 1205

                    'Get edited Record
                    Dim modPasteactiveRecord As New modEnableAndExecuteItem
                    GetActiveRecordForEnableAndExecute(modPasteactiveRecord)

                    Select Case modPasteactiveRecord.SelectedPane
                        Case 2
                            ' Records of type "r" or "d" cannot be cut from the tree, and the
                            ' command ends without a message.
                            If modPasteactiveRecord.RecordType = "r" Or modPasteactiveRecord.RecordType = "d" Then Exit Sub

                            'Get max authorization
                            Dim cutRecordAuth As New modAuthorization
                            ' When GetMaxAuthorization returns False, nothing is stored and no
                            ' message appears, so an earlier cut or copy stays in place.
                            If m_IDBData.GetMaxAuthorization(modPasteactiveRecord.RecordID, cutRecordAuth) = True Then
                                ' The full or edit right is needed. DragedFromControl 1 marks the
                                ' tree as the source.
                                If cutRecordAuth.AuthorizationFull Or cutRecordAuth.AuthorizationEdit Then
                                    Dim DragItemsForCut As New List(Of modDragKnowHowItem)
                                    Dim DragItemForCut As New modDragKnowHowItem
                                    DragItemForCut.DragedFromControl = 1
                                    DragItemForCut.DragDropEffects = clsMain.DragDropEffects.Move
                                    DragItemForCut.RecordID = modPasteactiveRecord.RecordID
                                    DragItemForCut.RecordType = modPasteactiveRecord.RecordType
                                    DragItemForCut.SourceIDBData = m_IDBData
                                    DragItemForCut.Title = modPasteactiveRecord.Title
                                    DragItemsForCut.Add(DragItemForCut)
                                    DragItemsForCopyAndCut = DragItemsForCut
                                Else
                                    MsgBox(Replace(m_ILanguages.GetLanguageText(Me.Name, 76), "%1", modPasteactiveRecord.Title), MsgBoxStyle.Information, "KnowHowDB")
                                    Exit Sub
                                End If
                            End If

                        Case 9
                            ' lstList rows are used only while control 4 is active. Otherwise
                            ' ShortCutFunction 3 handles the cut for the focused control.
                            If m_iActiveControlID = 4 Then

                                Dim CutPermission As Boolean = True
                                Dim DragItemsForCut As New List(Of modDragKnowHowItem)
                                For Each li As ListViewItem In lstList.SelectedItems
                                    Dim DragItemForCut As New modDragKnowHowItem
                                    ' DragedFromControl 3 marks lstList as the source.
                                    DragItemForCut.DragedFromControl = 3
                                    DragItemForCut.DragDropEffects = clsMain.DragDropEffects.Move
                                    DragItemForCut.RecordID = clsMain.StringToGuid(li.SubItems(7).Text)
                                    DragItemForCut.RecordType = li.SubItems(8).Text
                                    DragItemForCut.SourceIDBData = m_IDBData
                                    DragItemForCut.Title = li.SubItems(0).Text
                                    'Check if user enough  permission is
                                    Dim cutRecordAuth As New modAuthorization
                                    ' An item whose authorization cannot be read is left out, and
                                    ' CutPermission stays True.
                                    If m_IDBData.GetMaxAuthorization(DragItemForCut.RecordID, cutRecordAuth) = True Then
                                        If cutRecordAuth.AuthorizationFull Or cutRecordAuth.AuthorizationEdit Then
                                            DragItemsForCut.Add(DragItemForCut)
                                        Else
                                            CutPermission = False
                                        End If
                                    End If
                                Next

                                ' One refused item discards the whole cut. Text 55 is shown, named
                                ' with the active record's title, and the stored list stays as
                                ' before. For example, three rows where one has no edit right
                                ' store nothing.
                                If CutPermission = True Then
                                    DragItemsForCopyAndCut = DragItemsForCut
                                Else
                                    MsgBox(Replace(m_ILanguages.GetLanguageText(Me.Name, 55), "%1", modPasteactiveRecord.Title), MsgBoxStyle.Information, "KnowHowDB")
                                    Exit Sub
                                End If
                            Else
                                Me.ShortCutFunction(3)
                            End If

                        Case Else
                            Me.ShortCutFunction(3)
                    End Select

                ' Copy works like cut but uses the Copy effect and no permission check. Outside
                ' the tree and lstList it goes to ShortCutFunction 1.
                Case 1206

                    'Get edited Record
                    Dim modPasteInsertactiveRecord As New modEnableAndExecuteItem
                    GetActiveRecordForEnableAndExecute(modPasteInsertactiveRecord)

                    Select Case modPasteInsertactiveRecord.SelectedPane

                        Case 2
                            'Copy items from treeview to textcontrol
                            Dim DragItemsForCopy As New List(Of modDragKnowHowItem)
                            Dim DragItemForCopy As New modDragKnowHowItem
                            DragItemForCopy.DragedFromControl = 1
                            DragItemForCopy.DragDropEffects = clsMain.DragDropEffects.Copy
                            DragItemForCopy.RecordID = modPasteInsertactiveRecord.RecordID
                            DragItemForCopy.RecordType = modPasteInsertactiveRecord.RecordType
                            DragItemForCopy.SourceIDBData = m_IDBData
                            DragItemForCopy.Title = modPasteInsertactiveRecord.Title
                            DragItemsForCopy.Add(DragItemForCopy)
                            ' Replaces any earlier cut or copy list.
                            DragItemsForCopyAndCut = DragItemsForCopy

                        Case 9

                            If m_iActiveControlID = 4 Then

                                'Get all selected items and Set DragItems
                                Dim DragItemsForCopy As New List(Of modDragKnowHowItem)
                                For Each li As ListViewItem In lstList.SelectedItems
                                    Dim DragItemForCopy As New modDragKnowHowItem
                                    DragItemForCopy.DragedFromControl = 3
                                    DragItemForCopy.DragDropEffects = clsMain.DragDropEffects.Copy
                                    DragItemForCopy.RecordID = clsMain.StringToGuid(li.SubItems(7).Text)
                                    DragItemForCopy.RecordType = li.SubItems(8).Text
                                    DragItemForCopy.SourceIDBData = m_IDBData
                                    DragItemForCopy.Title = li.SubItems(0).Text
                                    DragItemsForCopy.Add(DragItemForCopy)
                                Next

                                DragItemsForCopyAndCut = DragItemsForCopy

                            Else
                                Me.ShortCutFunction(1)
                            End If

                        Case Else
                            Me.ShortCutFunction(1)

                    End Select

                ' Paste hands the stored list to DragDropKnowHowItems, with the active record's ID
                ' and type as the target. The list is not cleared, so the same items can be pasted
                ' again. A False result shows text 77.
                Case 1207

                    'Get edited Record
                    Dim modPasteImportItemactiveRecord As New modEnableAndExecuteItem
                    GetActiveRecordForEnableAndExecute(modPasteImportItemactiveRecord)

                    Select Case modPasteImportItemactiveRecord.SelectedPane
                        Case 2

                            Dim Import As Boolean = Me.DragDropKnowHowItems(DragItemsForCopyAndCut, modPasteImportItemactiveRecord.RecordID, modPasteImportItemactiveRecord.RecordType)

                            If Import = False Then
                                MsgBox(m_ILanguages.GetLanguageText(Me.Name, 77), MsgBoxStyle.Information, "KnowHowDB")
                            End If

                        Case 9

                            If m_iActiveControlID = 4 Then

                                Dim Import As Boolean = Me.DragDropKnowHowItems(DragItemsForCopyAndCut, modPasteImportItemactiveRecord.RecordID, modPasteImportItemactiveRecord.RecordType)

                                If Not Import Then MsgBox(m_ILanguages.GetLanguageText(Me.Name, 77), MsgBoxStyle.Information, "KnowHowDB")

                            Else
                                ' Outside the tree and lstList, paste goes to ShortCutFunction 2.
                                Me.ShortCutFunction(2)
                            End If

                        Case Else
                            Me.ShortCutFunction(2)

                    End Select

                Case 1208
                    'Paste select text without style to textcontrol
                    Me.PasteOnlyAsText()


                Case 1209
                    'Get the text format of selected text and save it in clipboard
                    Me.GetTextFormat()
                Case 1210
                    m_IfrmLinks.DeleteSelectedLinks()
                Case 1211
                    Me.ShortCutFunction(6)
                Case 1212
                    ' HypertextLinks.GetItem decides the action. When it returns a link, that link
                    ' is edited, and when it returns Nothing a new one is inserted.
                    Dim ht As TXTextControl.HypertextLink
                    ht = TextControl1.HypertextLinks.GetItem
                    If ht Is Nothing Then
                        Me.InsertHyperlink()
                    Else
                        Me.EditHyperlink()
                    End If
                Case 1213
                    Me.EditTarget()
                Case 1215
                    Me.HeaderAndFooterDeleteAll()
                Case 1216
                    Me.HeaderAndFooterDeleteStandard()
                Case 1217
                    Me.HeaderAndFooterDeleteFirstPage()
                Case 1218
                    Me.TextControlFind()
                Case 1219
                    Me.TextControlReplace()
                Case 1222
                    ' Header and footer commands need view mode 3. In any other mode the user is
                    ' asked with text 62. Yes switches the control to mode 3, sets the menu to
                    ' view mode 0, redoes the layout and then runs the command, while No changes
                    ' nothing. The same pattern guards 1223 to 1225, 1330 and 1411 to 1414.
                    If Me.TextControl1.ViewMode = CType(3, TXTextControl.ViewMode) Then
                        Me.HeaderAndFooterGotoStandardHeader()
                    Else
                        If MsgBox(m_ILanguages.GetLanguageText(Me.Name, 62), MsgBoxStyle.Information + MsgBoxStyle.YesNo, "KnowHowDB") = MsgBoxResult.Yes Then
                            Me.TextControl1.ViewMode = CType(3, TXTextControl.ViewMode)
                            Me.m_I_mdiMain_Menue.SetViewMode(0)
                            ' The resize handler is called directly, with Nothing as both
                            ' arguments, to lay out the panes again after the mode change.
                            Me.AxDockingPane_frmMain_ResizeEvent(Nothing, Nothing)
                            Me.HeaderAndFooterGotoStandardHeader()
                        End If
                    End If
                Case 1223
                    If Me.TextControl1.ViewMode = CType(3, TXTextControl.ViewMode) Then
                        Me.HeaderAndFooterGotoFirstPageHeader()
                    Else
                        If MsgBox(m_ILanguages.GetLanguageText(Me.Name, 62), MsgBoxStyle.Information + MsgBoxStyle.YesNo, "KnowHowDB") = MsgBoxResult.Yes Then
                            Me.TextControl1.ViewMode = CType(3, TXTextControl.ViewMode)
                            Me.m_I_mdiMain_Menue.SetViewMode(0)
                            Me.AxDockingPane_frmMain_ResizeEvent(Nothing, Nothing)
                            Me.HeaderAndFooterGotoFirstPageHeader()
                        End If
                    End If
                Case 1224
                    If Me.TextControl1.ViewMode = CType(3, TXTextControl.ViewMode) Then
                        Me.HeaderAndFooterGotoStandardFooter()
                    Else
                        If MsgBox(m_ILanguages.GetLanguageText(Me.Name, 62), MsgBoxStyle.Information + MsgBoxStyle.YesNo, "KnowHowDB") = MsgBoxResult.Yes Then
                            Me.TextControl1.ViewMode = CType(3, TXTextControl.ViewMode)
                            Me.m_I_mdiMain_Menue.SetViewMode(0)
                            Me.AxDockingPane_frmMain_ResizeEvent(Nothing, Nothing)
                            Me.HeaderAndFooterGotoStandardFooter()
                        End If
                    End If
                Case 1225
                    If Me.TextControl1.ViewMode = CType(3, TXTextControl.ViewMode) Then
                        Me.HeaderAndFooterGotoFirstPageFooter()
                    Else
                        If MsgBox(m_ILanguages.GetLanguageText(Me.Name, 62), MsgBoxStyle.Information + MsgBoxStyle.YesNo, "KnowHowDB") = MsgBoxResult.Yes Then
                            Me.TextControl1.ViewMode = CType(3, TXTextControl.ViewMode)
                            Me.m_I_mdiMain_Menue.SetViewMode(0)
                            Me.AxDockingPane_frmMain_ResizeEvent(Nothing, Nothing)
                            Me.HeaderAndFooterGotoFirstPageFooter()
                        End If
                    End If
                ' Shows the rights of the selected record. A record that no longer exists gets
                ' text 56, as with save.
                Case 1226

                    'Show Authorizations
                    Dim modShowAuthorizationactiveRecord As New modEnableAndExecuteItem
                    GetActiveRecordForEnableAndExecute(modShowAuthorizationactiveRecord)

                    'Check if Item exist
                    If m_IDBData.CheckIfRecordExist(modShowAuthorizationactiveRecord.RecordID) = False Then
                        MsgBox(m_ILanguages.GetLanguageText(Me.Name, 56), MsgBoxStyle.Information, "KnowHowDB")
                        Exit Sub
                    End If

                    ' ID, type and title all come from the same selection that passed the
                    ' existence check.
                    Me.ShowAuthorization(modShowAuthorizationactiveRecord.RecordID, modShowAuthorizationactiveRecord.RecordType, modShowAuthorizationactiveRecord.Title)

                Case 1227
                ' 1227 has an empty body.
                Case 1228

                    'Add actual item to favorites
                    Dim modShowAdd2Favoritesactiveactiveitem As New modEnableAndExecuteItem
                    GetActiveRecordForEnableAndExecute(modShowAdd2Favoritesactiveactiveitem)

                    'Check if Item exist
                    If m_IDBData.CheckIfRecordExist(modShowAdd2Favoritesactiveactiveitem.RecordID) = False Then
                        MsgBox(m_ILanguages.GetLanguageText(Me.Name, 56), MsgBoxStyle.Information, "KnowHowDB")
                        Exit Sub
                    End If

                    Dim FavoritesToInsert As New List(Of modFavorit)
                    Dim Favorit As New modFavorit
                    ' A new FavoritID is made on every call. Whether a second favorite for the
                    ' same record is kept is up to AddFavorits.
                    Favorit.FavoritID = Guid.NewGuid
                    Favorit.RecordID = modShowAdd2Favoritesactiveactiveitem.RecordID
                    FavoritesToInsert.Add(Favorit)
                    ' The favorite is stored for the logged-in user, and then the favorites pane
                    ' is reloaded so it shows the new entry.
                    m_IDBData.AddFavorits(FavoritesToInsert, m_IDBSystem.LogedInUser.TS_User_UserID)
                    m_IfrmFavorits.FillFavorits()

                Case 1229
                    'remove actual Item from favorites
                    Me.m_IfrmFavorits.RemoveSelectedItems()
                Case 1230
                    ' Renaming through favorites happens only when exactly one favorite is
                    ' selected. Zero or several do nothing.
                    If Me.m_IfrmFavorits.GetAmountOfSelectedItems = 1 Then Me.CheckIfRenameAllowed(True)
                Case 1231
                    Me.m_IfrmFavorits.FillFavorits()
                Case 1232
                ' Restore reads m_iLastSelectdPaneForRecordFunctions, not the pane from
                ' GetActiveRecordForEnableAndExecute. Pane 2 restores the selected tree node and
                ' pane 9 all selected lstList rows, while panes 3 and 4 do nothing.
                Case 1233

                    Select Case m_iLastSelectdPaneForRecordFunctions
                        Case 2

                            'Restore items
                            Dim restoreItem As New modKnowHowItemShort
                            Dim restoreItems As New List(Of modKnowHowItemShort)

                            ' Only RecordID is filled, so RestoreItems gets no type or title.
                            restoreItem.RecordID = m_IfrmTreeView.GetSelectedNodeRecordID()
                            restoreItems.Add(restoreItem)

                            ' On success the tree is reloaded. On failure text 26 is shown and the
                            ' tree stays as it was.
                            If m_IDBData.RestoreItems(restoreItems) Then
                                m_IfrmTreeView.FillTreeView()
                            Else
                                MsgBox(m_ILanguages.GetLanguageText(Me.Name, 26), MsgBoxStyle.Information, "KnowHowDB")
                            End If
                        Case 9
                            'Restore items

                            If lstList.SelectedItems.Count > 0 Then

                                'Recover selected Item
                                Dim restoreItem As modKnowHowItemShort = Nothing
                                Dim restoreItems As New List(Of modKnowHowItemShort)

                                For Each li As ListViewItem In lstList.SelectedItems
                                    restoreItem = New modKnowHowItemShort
                                    restoreItem.RecordID = clsMain.StringToGuid(li.SubItems(7).Text)
                                    restoreItems.Add(restoreItem)
                                Next


                                If m_IDBData.RestoreItems(restoreItems) Then
                                    'Remove all restored Items from listview (before the tree is
                                    'filled again, which clears the list's selection)
                                    For Each li As ListViewItem In lstList.SelectedItems
                                        lstList.Items.Remove(li)
                                    Next
                                    m_IfrmTreeView.FillTreeView()
                                Else
                                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, 26), MsgBoxStyle.Information, "KnowHowDB")
                                End If

                            End If

                        Case 3
                        Case 4

                    End Select

                ' Emptying the recycle bin first asks with text 33, in pane 2 or 9. Both panes
                ' call the tree's EmptyRecycledBin, and other panes do nothing.
                Case 1234

                    Select Case m_iLastSelectdPaneForRecordFunctions

                        Case 2
                            If MsgBox(m_ILanguages.GetLanguageText(Me.Name, 33), MsgBoxStyle.YesNo + MsgBoxStyle.Question, "KnowHowDB") = MsgBoxResult.Yes Then
                                'Delete all items in recbin
                                m_IfrmTreeView.EmptyRecycledBin()
                            End If
                        Case 9
                            If MsgBox(m_ILanguages.GetLanguageText(Me.Name, 33), MsgBoxStyle.YesNo + MsgBoxStyle.Question, "KnowHowDB") = MsgBoxResult.Yes Then
                                'Delete all items in recbin
                                m_IfrmTreeView.EmptyRecycledBin()
                            End If
                        Case 3
                        Case 4

                    End Select

                Case 1235
                Case 1236
                    ' 1236, 1237 and 1239 act on the history pane's selection, and 1238 on the
                    ' links pane's selection.
                    m_IfrmHistory.RecoverSelectedItem()
                Case 1237
                    m_IfrmHistory.DeleteSelectedItems()
                Case 1238
                    m_IfrmLinks.EditSelectedLink()
                Case 1239
                    m_IfrmHistory.OpenSelectedHistoryItem()
                Case 1314
                    ' 1314 to 1316 set view modes 2, 3 and 1 and redo the layout. Unlike the
                    ' header and footer commands, they do not call SetViewMode on the menu.
                    Me.TextControl1.ViewMode = CType(2, TXTextControl.ViewMode)
                    Me.AxDockingPane_frmMain_ResizeEvent(Nothing, Nothing)
                Case 1315
                    Me.TextControl1.ViewMode = CType(3, TXTextControl.ViewMode)
                    Me.AxDockingPane_frmMain_ResizeEvent(Nothing, Nothing)
                Case 1316
                    Me.TextControl1.ViewMode = CType(1, TXTextControl.ViewMode)
                    Me.AxDockingPane_frmMain_ResizeEvent(Nothing, Nothing)

                Case 1330
                    If Me.TextControl1.ViewMode = CType(3, TXTextControl.ViewMode) Then
                        Me.HeaderAndFooterSwitch()
                    Else
                        If MsgBox(m_ILanguages.GetLanguageText(Me.Name, 62), MsgBoxStyle.Information + MsgBoxStyle.YesNo, "KnowHowDB") = MsgBoxResult.Yes Then
                            Me.TextControl1.ViewMode = CType(3, TXTextControl.ViewMode)
                            Me.m_I_mdiMain_Menue.SetViewMode(0)
                            Me.AxDockingPane_frmMain_ResizeEvent(Nothing, Nothing)
                            Me.HeaderAndFooterSwitch()
                        End If
                    End If
                ' 1333 toggles through ShowControlChars, which needs no selection or record check
                ' here.
                Case 1333
                    Me.ShowControlChars()
                ' 1301, 1302, 1303 and 1305 have empty bodies. In Visual Basic they do not fall
                ' through to 1307.
                Case 1301
                Case 1302
                Case 1303
                Case 1305
                Case 1307
                    ' 1307 to 1312 and 1334 open docking panes 1 to 7. Pane 2 is the only one
                    ' followed by RecalcLayout.
                    Me.AxDockingPane_frmMain.ShowPane(1)
                Case 1308
                    Me.AxDockingPane_frmMain.ShowPane(2)
                    Me.AxDockingPane_frmMain.RecalcLayout()
                Case 1309
                    Me.AxDockingPane_frmMain.ShowPane(3)
                Case 1310
                    Me.AxDockingPane_frmMain.ShowPane(4)
                Case 1311
                    Me.AxDockingPane_frmMain.ShowPane(5)
                Case 1312
                    Me.AxDockingPane_frmMain.ShowPane(6)
                Case 1334
                    Me.AxDockingPane_frmMain.ShowPane(7)
                Case 1313
                    ' 1313 reloads the tree. 1335 and 1336 expand or collapse all nodes below the
                    ' selected one.
                    m_IfrmTreeView.FillTreeView()
                Case 1335
                    m_IfrmTreeView.SelectedNode_ExpandAllNodesBelow()
                Case 1336
                    m_IfrmTreeView.SelectedNode_CollapseAllNodesBelow()
                ' Inserts one or more image files. Each file gets an export filter chosen from its
                ' extension, and that extension also ends the export file name.
                Case 1401

                    Dim imf As String = ""
                    Dim timage As TXTextControl.Image = Nothing

                    If OpenFileDialogGraphic.ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' FileNames holds every chosen file, so several images can be inserted in
                        ' one go, each at the current selection start.
                        Dim images() As String = OpenFileDialogGraphic.FileNames

                        For Each filename As String In images
                            timage = New TXTextControl.Image
                            timage.FileName = filename
                            timage.ExportMaxResolution = 300

                            ' Known extensions map to fixed filters: .bmp to 1, .wmf to 2, .png to
                            ' 3 and .jpg to 4. LCase lets ".PNG" match ".png".
                            Select Case LCase(IO.Path.GetExtension(filename))
                                Case ".bmp"
                                    timage.ExportFilterIndex = 1
                                    imf = ".bmp"
                                Case ".wmf"
                                    timage.ExportFilterIndex = 2
                                    imf = ".wmf"
                                Case ".png"
                                    timage.ExportFilterIndex = 3
                                    imf = ".png"
                                Case ".jpg"
                                    timage.ExportFilterIndex = 4
                                    imf = ".jpg"
                                Case Else
                                    ' For other extensions frmPictureFormat is asked. The table
                                    ' starts with ".png", so if the dialog leaves it unchanged PNG
                                    ' is used, and any unlisted value also falls back to filter 3
                                    ' and ".png". For example, a .gif file with no choice made is
                                    ' exported as PNG.
                                    Dim hashFileOut As New Hashtable
                                    hashFileOut.Add("FileExtension", ".png")
                                    Dim frmPF As New frmPictureFormat(hashFileOut)
                                    frmPF.ShowDialog()
                                    Select Case hashFileOut.Item("FileExtension")
                                        Case ".bmp"
                                            timage.ExportFilterIndex = 1
                                            imf = ".bmp"
                                        Case ".wmf"
                                            timage.ExportFilterIndex = 2
                                            imf = ".wmf"
                                        Case ".png"
                                            timage.ExportFilterIndex = 3
                                            imf = ".png"
                                        Case ".jpg"
                                            timage.ExportFilterIndex = 4
                                            imf = ".jpg"
                                        Case Else
                                            timage.ExportFilterIndex = 3
                                            imf = ".png"
                                    End Select
                            End Select

                            ' The name is the open record's ID, an underscore, the image count
                            ' plus one, and the extension. For example, two images already in the
                            ' text and a .jpg give ID_3.jpg. The count grows after each Add, so
                            ' images inserted in one loop get different names. An open record is
                            ' needed, since ActiveRecord is read.
                            timage.ExportFileName = m_IDBData.ActiveRecord.RecordID.ToString & "_" & (TextControl1.Images.Count + 1).ToString & imf
                            timage.SaveMode = CType(1, TXTextControl.ImageSaveMode)
                            TextControl1.Images.Add(timage, CType(1, TXTextControl.HorizontalAlignment), TextControl1.Selection.Start, CType(3, TXTextControl.ImageInsertionMode))

                        Next

                    End If

                Case 1409
                    Me.InsertTextFrame()

                Case 1408
                    Me.InsertTarget()
                Case 1411

                    ' The same view mode 3 check and prompt as the header and footer navigation
                    ' commands.
                    If Me.TextControl1.ViewMode = CType(3, TXTextControl.ViewMode) Then
                        Me.HeaderAndFooterInsertStandard()
                    Else
                        If MsgBox(m_ILanguages.GetLanguageText(Me.Name, 62), MsgBoxStyle.Information + MsgBoxStyle.YesNo, "KnowHowDB") = MsgBoxResult.Yes Then
                            Me.TextControl1.ViewMode = CType(3, TXTextControl.ViewMode)
                            Me.m_I_mdiMain_Menue.SetViewMode(0)
                            Me.AxDockingPane_frmMain_ResizeEvent(Nothing, Nothing)
                            Me.HeaderAndFooterInsertStandard()
                        End If
                    End If

                Case 1412

                    If Me.TextControl1.ViewMode = CType(3, TXTextControl.ViewMode) Then
                        Me.HeaderAndFooterInsertFirstPage()
                    Else
                        If MsgBox(m_ILanguages.GetLanguageText(Me.Name, 62), MsgBoxStyle.Information + MsgBoxStyle.YesNo, "KnowHowDB") = MsgBoxResult.Yes Then
                            Me.TextControl1.ViewMode = CType(3, TXTextControl.ViewMode)
                            Me.m_I_mdiMain_Menue.SetViewMode(0)
                            Me.AxDockingPane_frmMain_ResizeEvent(Nothing, Nothing)
                            Me.HeaderAndFooterInsertFirstPage()
                        End If
                    End If

                Case 1413

                    If Me.TextControl1.ViewMode = CType(3, TXTextControl.ViewMode) Then
                        Me.HeaderAndFooterCurrPage()
                    Else
                        If MsgBox(m_ILanguages.GetLanguageText(Me.Name, 62), MsgBoxStyle.Information + MsgBoxStyle.YesNo, "KnowHowDB") = MsgBoxResult.Yes Then
                            Me.TextControl1.ViewMode = CType(3, TXTextControl.ViewMode)
                            Me.m_I_mdiMain_Menue.SetViewMode(0)
                            Me.AxDockingPane_frmMain_ResizeEvent(Nothing, Nothing)
                            Me.HeaderAndFooterCurrPage()
                        End If
                    End If

                Case 1414

                    If Me.TextControl1.ViewMode = CType(3, TXTextControl.ViewMode) Then
                        Me.HeaderAndFooterPages()
                    Else
                        If MsgBox(m_ILanguages.GetLanguageText(Me.Name, 62), MsgBoxStyle.Information + MsgBoxStyle.YesNo, "KnowHowDB") = MsgBoxResult.Yes Then
                            Me.TextControl1.ViewMode = CType(3, TXTextControl.ViewMode)
                            Me.m_I_mdiMain_Menue.SetViewMode(0)
                            Me.AxDockingPane_frmMain_ResizeEvent(Nothing, Nothing)
                            Me.HeaderAndFooterPages()
                        End If
                    End If

                Case 1407
                    Me.InsertHyperlink()

                Case 1402
                    ' The number passed to AddLink selects the kind of link. 1402 to 1405 pass 1,
                    ' 4, 5 and 6.
                    m_IfrmLinks.AddLink(1)
                Case 1403
                    m_IfrmLinks.AddLink(4)
                Case 1404
                    m_IfrmLinks.AddLink(5)
                Case 1405
                    m_IfrmLinks.AddLink(6)
                Case 1406

                    ' Inserts a date chosen in frmInsertDate, which writes its result into the
                    ' dates list. Date.MinValue in the first entry means cancel. The list must
                    ' hold at least one entry after the dialog, otherwise the index throws and the
                    ' exception goes to the log.
                    Dim timeToInsert As String = ""

                    'Choose between Date or Date/Time
                    Dim dates As New List(Of DateTime)
                    Dim frmUserInputDate As New frmInsertDate(dates)
                    'The dialog takes the focus, which resets the active control
                    Dim iActiveControlID As Integer = m_iActiveControlID
                    frmUserInputDate.ShowDialog()
                    If dates(0) = Date.MinValue Then
                        'cancel clicked, so do nothing: no control takes a date
                        iActiveControlID = 0
                    Else
                        ' ToShortDateString formats with the current culture and keeps only the
                        ' date part.
                        timeToInsert = dates(0).ToShortDateString
                    End If


                    ' The saved control ID picks the target: 2 replaces the text control
                    ' selection, 1 the title box and 3 the special text box. After cancel the ID
                    ' is 0, so no target matches.
                    Select Case iActiveControlID

                        Case 2
                            Me.TextControl1.Selection.Text = timeToInsert
                        Case 1
                            'Switch title name
                            Me.txtTitle.Text = timeToInsert
                        Case 3
                            'Insert Special Text in List
                            Me.txtSpecialText.Text = timeToInsert

                    End Select

                Case 1415

                    ' Chr(12) is the form-feed character. It replaces the current selection in the
                    ' text control.
                    Me.TextControl1.Selection.Text = Chr(12)

                Case 1501
                    Me.ShowFontDialog()
                Case 1512
                    ' After the styles dialog, the toolbar combo box is refilled so that added or
                    ' renamed styles appear in it.
                    Me.TextControl1.FormattingStylesDialog()
                    Me.FillStylesInToolbarComboBox()
                Case 1511
                    Me.ShowParagraphDialog()
                Case 1510
                    Me.ShowListFormatDialog()
                Case 1502
                    Me.FontBold()
                Case 1503
                    Me.FontItalic()
                Case 1504
                    Me.FontUnderlined()
                Case 1505
                    Me.FontLeftAligned()
                Case 1506
                    Me.FontCenterAligned()
                Case 1507
                    Me.FontRightAligned()
                Case 1514
                    Me.FontJustifyAligned()
                Case 1508
                    If Me.TextControl1.Selection.Length > 0 Then
                        ' Acts only on selected text. It raises the selection's FontSize by 20 in
                        ' the control's units, for example from 240 to 260. 1509 lowers it by 20
                        ' in the same way.
                        Me.TextControl1.Selection.FontSize = Me.TextControl1.Selection.FontSize + 20
                    End If
                Case 1509
                    If Me.TextControl1.Selection.Length > 0 Then
                        Me.TextControl1.Selection.FontSize = Me.TextControl1.Selection.FontSize - 20
                    End If
                Case 1513
                    Me.ShowImageAttributeDialog()
                Case 1515
                    Me.ShowTextFrameAttributeDialog()
                Case 1602
                    'User management with the menu image of the main window
                    Dim fUserManage As New frmUserManage(m_IDBSystem, clsMain.mdiMain.MenueImage, m_I_AppAuth)
                    fUserManage.ShowDialog()
                    ' The status bar is refreshed after the user dialog closes, so any change
                    ' there is shown.
                    Me.FillStatusBar()
                Case 1603
                    'Show User changepassword Form
                    Dim htUserChangePassword As New Hashtable
                    Dim fUserChangePassword As New frmUserChangePassword(m_IDBSystem, htUserChangePassword)
                    ' Cancelling the dialog does nothing. On OK, the old password entered must
                    ' equal TS_User_UserPassword of the logged-in user, or text 36 is shown.
                    If fUserChangePassword.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        If htUserChangePassword.Item("OldPassword") = m_IDBSystem.LogedInUser.TS_User_UserPassword Then
                            ' When ChangeUserPassword succeeds, the cached password is updated
                            ' too, so a second change in the same session compares against the new
                            ' one. A failed change shows text 38 and leaves the cache unchanged.
                            If m_IDBSystem.ChangeUserPassword(m_IDBSystem.LogedInUser.TS_User_UserID, htUserChangePassword.Item("NewPassword")) Then
                                m_IDBSystem.LogedInUser.TS_User_UserPassword = CType(htUserChangePassword.Item("NewPassword"), String)
                                MsgBox(m_ILanguages.GetLanguageText(Me.Name, 37), MsgBoxStyle.Information, "KnowHowDB")
                            Else
                                MsgBox(m_ILanguages.GetLanguageText(Me.Name, 38), MsgBoxStyle.Critical, "KnowHowDB")
                            End If
                        Else
                            MsgBox(m_ILanguages.GetLanguageText(Me.Name, 36), MsgBoxStyle.Critical, "KnowHowDB")
                        End If
                    End If

                ' 1604, 1607, 1608 and 1613 have empty bodies.
                Case 1604
                Case 1606
                    Me.NewDatabase()
                Case 1607
                Case 1608
                Case 1609
                    Me.ReconnectDatabase()
                Case 1610
                    Me.ChangeDatabasePassword()
                Case 1612
                    Me.CompactDatabase()
                Case 1613
                Case 1614
                    ' After link paths are replaced, the links pane reloads only while a record is
                    ' open. 1620 does the same for the open record's history.
                    Dim fReplaceLinkPath As New frmReplaceLinkPath(m_IDBSystem, m_IDBData)
                    fReplaceLinkPath.ShowDialog()
                    If RecordIsClosed = False Then m_IfrmLinks.FillLinks()
                Case 1620
                    Dim fHistoryTool As New frmHistoryTool(m_IDBSystem, m_IDBData)
                    fHistoryTool.ShowDialog()
                    If RecordIsClosed = False Then m_IfrmHistory.FillHistory(m_IDBData.ActiveRecord.RecordID)
                Case 1616
                    ' StartTool gets a Windows program name and a list of other program names, and
                    ' it decides how they are used.
                    Me.StartTool("calc.exe", New String() {"gnome-calculator", "kcalc", "galculator", "xcalc"})
                Case 1617
                    Me.StartTool("charmap.exe", New String() {"gucharmap", "kcharselect"})
                Case 1618
                    Me.StartTool("notepad.exe", New String() {"gedit", "kate", "mousepad", "leafpad", "xedit"})
                Case 1619
                    Dim fOptions As New frmOptions(m_IDBSystem, Me)
                    fOptions.ShowDialog()
                Case 1622
                    Dim fConfig As New frmConfig(m_IConfig, m_IDBSystem)
                    fConfig.ShowDialog()
                Case 1623
                    Me.BackupEnvironment()
                ' The ID itself tells OpenHelpLink which link to open.
                Case 1801, 1802, 1803, 1804, 1805
                    Me.OpenHelpLink(iMenueID)
                ' Table commands. The Boolean given to InsertColumn, InsertRow and DeleteColumnRow
                ' selects between two variants of the same operation.
                Case 2002
                    Me.CreateNewTable()
                Case 2003
                    Me.InsertColumn(True)
                Case 2004
                    Me.InsertColumn(False)
                Case 2005
                    Me.InsertRow(True)
                Case 2006
                    Me.InsertRow(False)
                Case 2008
                    Me.DeleteTable()
                Case 2009
                    Me.DeleteColumnRow(True)
                Case 2010
                    Me.DeleteColumnRow(False)
                Case 2011
                    Me.EditTable()
                Case 2012
                    Me.AutofitTable()
                ' 1701 to 1705 have empty bodies.
                Case 1701
                Case 1702
                Case 1703
                Case 1704
                Case 1705
                ' 1810 opens frmAbout with the application authorization object.
                Case 1810
                    Dim fAbout As New frmAbout(m_I_AppAuth)
                    fAbout.ShowDialog()
                Case 1900
                    'Licence screen: order or unlock with a key file, never unlocked without one
                    Dim fRegister As New frmRegisterFullVersion(m_IConfig, clsMain.VType, True)
                    fRegister.ShowDialog()
            End Select
        Catch ex As Exception
            ' Errors from any branch end here. The exception is logged under the name ExecuteMenue
            ' and the command stops where it failed, so steps already done, such as a view mode
            ' change, stay in place.
            clsLogError.ErrorOccured(Me.Name, "ExecuteMenue", "", True, m_ILogError, ex)
        End Try

    End Sub
#End Region

#End Region


End Class
End Namespace
