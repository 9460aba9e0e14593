' Lets the user choose which knowledge records to export and then writes them to disk. The
' constructor loads the workspace tree, picks a default source (search results, selected records
' or tree checkboxes) and enables only the options that have data. Next hides the form and shows
' frmExportOptions, which edits the shared m_ExportOptions instance. On OK, Export gathers the
' record IDs and either streams them all into one XML file through clsXmlImportExport or loads
' each record into an off-screen text control and saves one file per chosen document format. The
' tree checkbox handlers spread check state down to children and up to parents, steered by the
' m_bLowerNodesSelected and m_bAllClicked flags.
Imports KnowHowDB.DB.Common
Imports KnowHowDB.Model.DB
Imports System.Xml
Imports System.IO

Namespace View.Forms
Public Class frmExport
    ''' <summary>
    ''' Logger and language lookup, both taken from their singletons in the constructor and used by
    ''' every Catch block and every caption.
    ''' </summary>
    Private m_ILogError As ch.daltador.utils.Log.Error.ILogError
    Private m_ILanguages As ch.daltador.utils.Xml.Languages.ILanguages

    ''' <summary>
    ''' Data and system access handed in by the caller; m_IDBSystem also supplies the logged-in
    ''' user's export path and the image path used when exporting.
    ''' </summary>
    Private m_IDBData As IDBData
    Private m_IDBSystem As IDBSystem

    ''' <summary>
    ''' True while AfterCheck is pushing a check up to a parent, so the parent's own AfterCheck
    ''' skips its downward cascade and the checked node's siblings stay unchecked.
    ''' </summary>
    Private m_bLowerNodesSelected As Boolean = False
    ''' <summary>
    ''' Off-screen text control used to render records for document export; it is disposed and
    ''' recreated at the start of each document export.
    ''' </summary>
    Private m_DummyTextControl As TXTextControl.TextControl
    ''' <summary>
    ''' Root node of the tree; its RecordID is compared in AfterCheck to stop a downward cascade
    ''' from the root, and in Export to blank the category of items that sit directly in the
    ''' workspace.
    ''' </summary>
    Private m_nodeWorkspace As modTreeNode = Nothing
    ''' <summary>
    ''' True only while Select All or Deselect All loops over the root nodes, which lets AfterCheck
    ''' cascade down from the workspace root as well.
    ''' </summary>
    Private m_bAllClicked As Boolean = False
    ''' <summary>
    ''' Shared by reference with frmExportOptions, which edits it; DestinationPath is seeded from
    ''' the user's export path and written back on cancel.
    ''' </summary>
    Private m_ExportOptions As modExportOptions
    Private m_guidCurrentRecordID As Guid
    ''' <summary>
    ''' Lists passed in by the caller; Export uses these list objects themselves as the ID list,
    ''' without building new ones.
    ''' </summary>
    Private m_SelectedRecordList As List(Of Guid)
    Private m_SearchResultsList As List(Of Guid)
    ''' <summary>
    ''' Stays False until FormLoad starts, so SetControlsEnableDisable does nothing when option
    ''' buttons raise CheckedChanged before the lists are assigned.
    ''' </summary>
    Private m_bFormLoaded As Boolean = False
    ''' <summary>
    ''' Indices of this form's texts in the language lookup, always passed together with Me.Name.
    ''' </summary>
    Private Const i_frm_TITLE As Short = 0
    Private Const i_node_WORKSPACE As Short = 1
    Private Const i_msg_ERROR_DURING_FILL_TREEVIEW As Short = 2
    Private Const i_gbx_Select As Short = 3
    Private Const i_cmd_Cancel As Short = 4
    Private Const i_cmd_DiselectAll As Short = 5
    Private Const i_cmd_Next As Short = 6
    Private Const i_cmd_SelectAll As Short = 7

    Private Const i_msg_EXPORT_SUCCESSFULL As Short = 8
    Private Const i_msg_EXPORT_FAILD As Short = 9
    Private Const i_cmd_ALLBELOW As Short = 10
    Private Const i_opt_ALLSEARCHRESULTS As Short = 11
    Private Const i_opt_ALLSELECTEDRECORDS As Short = 12
    Private Const i_opt_EXPORTCURRENTRECORD As Short = 13
    Private Const i_opt_SELECTFROMTREEVIEW As Short = 14


    ''' <summary>
    ''' Image list indices for tree nodes; only img_WORKSPACE is set in this form, other node images
    ''' come from FillNodes.
    ''' </summary>
    Private Const img_WORKSPACE As Short = 0
    Private Const img_RECYLE_BIN As Short = 1
    Private Const img_CATEGORY_CLOSE As Short = 2
    Private Const img_CATEGORY_OPEN As Short = 3
    Private Const img_RECORD As Short = 4
    Private Const img_TEMPLATE As Short = 5
    Private Const img_LINK_TO_OTHER_RECORD As Short = 6

    ''' <summary>
    ''' Stores the caller's data and lists, then runs FormLoad last so that the controls and all
    ''' fields exist before defaults are applied.
    ''' </summary>
    Public Sub New(ByRef IDBSystem As IDBSystem, ByRef IDBData As IDBData, ByVal guidCurrentRecordID As Guid, ByRef SelectedRecordList As List(Of Guid), ByRef SearchResultsList As List(Of Guid))
        Me.InitializeComponent()

        m_ILogError = ch.daltador.utils.Log.Error.clsLogError.GetInstance
        m_ILanguages = ch.daltador.utils.Xml.Languages.clsXmlLanguages.GetInstance
        m_IDBData = IDBData
        m_IDBSystem = IDBSystem
        m_guidCurrentRecordID = guidCurrentRecordID
        m_SelectedRecordList = SelectedRecordList
        m_SearchResultsList = SearchResultsList

        If Not clsMain.ApplicationIcon Is Nothing Then
            Me.Icon = clsMain.ApplicationIcon
        End If
        ' FormLoad runs from the constructor rather than the Load event, so the defaults are in
        ' place before the caller shows the dialog.
        FormLoad()
    End Sub

    Private Sub FormLoad()
        Try
            ' Set before any option is checked so that each CheckedChanged below reaches
            ' SetControlsEnableDisable.
            m_bFormLoaded = True
            SetLanguageText()
            m_ExportOptions = New modExportOptions
            ' Starts from the user's stored export folder; the options dialog may change it later.
            m_ExportOptions.DestinationPath = m_IDBSystem.LogedInUser.TS_User_Export_Path
            FillTreeView()
            ' Defaults are chosen only when no current record was passed: search results win over
            ' selected records, which win over tree selection. Example: no search results and 3
            ' selected records gives optAllSelectedRecords. With a current record, no option is
            ' set here.
            If m_guidCurrentRecordID = Guid.Empty Then          'Not called from recordmanagement.
                If m_SearchResultsList.Count = 0 Then
                    If m_SelectedRecordList.Count = 0 Then
                        Me.optSelectFromTreeView.Checked = True
                    Else
                        Me.optAllSelectedRecords.Checked = True
                    End If
                Else
                    Me.optAllSearchResults.Checked = True
                End If
            End If
            ' Runs once more so the enabled state is right even when no option changed above, for
            ' example when a current record was passed.
            SetControlsEnableDisable()
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "FormLoad", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub SetLanguageText()
        Try
            Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_frm_TITLE)                                       'Beschriftung
            Me.gbxSelect.Text = m_ILanguages.GetLanguageText(Me.Name, i_gbx_Select)                'Beschriftung für Rahmen
            Me.cmdCancel.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_Cancel)                'Beschriftung für Button
            Me.cmdDiselectAll.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_DiselectAll)   'Beschriftung für Button
            Me.cmdNext.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_Next)                                'Beschriftung für Button
            Me.cmdSelectAll.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_SelectAll)          'Beschriftung für Button
            Me.cmdAllBelow.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_ALLBELOW)
            Me.optAllSearchResults.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_ALLSEARCHRESULTS)
            Me.optAllSelectedRecords.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_ALLSELECTEDRECORDS)
            Me.optExportCurrentRecord.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_EXPORTCURRENTRECORD)
            Me.optSelectFromTreeView.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_SELECTFROMTREEVIEW)
            Me.Refresh()
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the tree from scratch: finds the workspace item, creates the root node for it, then
    ''' lets FillNodes add the first level under it.
    ''' </summary>
    Private Sub FillTreeView()
        Dim dictWorkspace As Dictionary(Of Guid, modKnowHowItem)
        Dim modItem As modKnowHowItem
        Try
            TreeView1.Nodes.Clear()
            dictWorkspace = New Dictionary(Of Guid, modKnowHowItem)
            If m_IDBData.GetWorkspace(dictWorkspace) Then
                For Each modItem In dictWorkspace.Values
                    ' Only the item of type "d" becomes the root; if several have that type, the
                    ' last one enumerated wins.
                    If modItem.RecordType = "d" Then
                        'Workspace
                        m_nodeWorkspace = New modTreeNode
                        m_nodeWorkspace.RecordID = modItem.RecordID
                        m_nodeWorkspace.RecordType = "d"
                        ' The root shows a translated label instead of a stored title.
                        m_nodeWorkspace.Text = m_ILanguages.GetLanguageText(Me.Name, i_node_WORKSPACE)  'Beschriftung für Node
                        m_nodeWorkspace.ImageIndex = img_WORKSPACE
                        m_nodeWorkspace.SelectedImageIndex = img_WORKSPACE
                    End If


                Next
            End If
            TreeView1.Nodes.Add(m_nodeWorkspace)
            ' The root is expanded only when FillNodes reports success; deeper levels are loaded
            ' later by BeforeExpand.
            If m_IDBData.FillNodes(m_nodeWorkspace, TreeView1, False) Then
                'Workspace-Content
                m_nodeWorkspace.Expand()
            End If
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "FillTreeView", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Enables each source option only when it has data, and enables the tree and its three buttons
    ''' only while the tree is the chosen source.
    ''' </summary>
    Private Sub SetControlsEnableDisable()
        Try
            If m_bFormLoaded Then
                If m_guidCurrentRecordID = Guid.Empty Then
                    'not called from recordmanagement
                    optExportCurrentRecord.Enabled = False
                Else
                    optExportCurrentRecord.Enabled = True
                End If
                If m_SearchResultsList.Count = 0 Then
                    optAllSearchResults.Enabled = False
                Else
                    optAllSearchResults.Enabled = True
                End If
                If m_SelectedRecordList.Count = 0 Then
                    optAllSelectedRecords.Enabled = False
                Else
                    optAllSelectedRecords.Enabled = True
                End If

                ' Any of the three list-based options makes the tree read-only, so checks in the
                ' tree can't change what gets exported.
                If (optExportCurrentRecord.Checked Or optAllSearchResults.Checked Or optAllSelectedRecords.Checked) Then
                    Me.TreeView1.Enabled = False
                    Me.cmdDiselectAll.Enabled = False
                    Me.cmdSelectAll.Enabled = False
                    Me.cmdAllBelow.Enabled = False
                Else
                    Me.TreeView1.Enabled = True
                    Me.cmdDiselectAll.Enabled = True
                    Me.cmdSelectAll.Enabled = True
                    Me.cmdAllBelow.Enabled = True
                End If
            End If
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "SetControlsEnableDisable", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps check state consistent: checking a node checks its children and its parent chain;
    ''' unchecking only clears its children.
    ''' </summary>
    Private Sub TreeView1_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterCheck
        Dim objParent As modTreeNode
        Dim nodeChild As TreeNode
        Dim nodeSelected As modTreeNode
        Try
            nodeSelected = e.Node
            If m_bAllClicked = True Or Not nodeSelected.RecordID.Equals(m_nodeWorkspace.RecordID) Then
                'Nothing to to here
            End If
            If nodeSelected.Checked Then
                'node selected
                If Not m_bLowerNodesSelected Then
                    'lower nodes must be selected and are not selected yet
                    If m_bAllClicked = True Or Not nodeSelected.RecordID.Equals(m_nodeWorkspace.RecordID) Then
                        'workspace selected from SelectAll-button
                        For Each nodeChild In e.Node.Nodes
                            'Aggregate if parent is not equal
                            If Not nodeChild.Checked = e.Node.Checked Then nodeChild.Checked = e.Node.Checked
                        Next
                    End If
                End If

                ' From here the parent chain is updated; each parent's AfterCheck sees this flag
                ' and does not cascade back down to its other children.
                m_bLowerNodesSelected = True

                'Change parent node
                objParent = e.Node.Parent
                ' Only the workspace root has no parent, so the upward chain ends here.
                If objParent Is Nothing Then
                    'Workspace aktuallisieren checkbox von Workspace auslösen als erstes Kind einer Kategorie ausgelöst, der Workspace ist das eltern Kategorie (Treeview1.Nodes.Add(nodeWorkspace)) !!!!!!!!!!!
                Else
                    If Not objParent.Checked = e.Node.Checked Then objParent.Checked = e.Node.Checked
                End If
                ' Cleared after the parent call returns; nested handlers for higher parents clear
                ' it first, in deepest-first order.
                m_bLowerNodesSelected = False
            Else
                'node not selected
                For Each nodeChild In e.Node.Nodes
                    'Aggregate if parent is not equal
                    If Not nodeChild.Checked = e.Node.Checked Then nodeChild.Checked = e.Node.Checked
                Next
                m_bLowerNodesSelected = False
            End If
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "TreeView1_AfterSelect", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads a node's children on demand each time a node is about to expand; nodes of type "r" are
    ''' skipped.
    ''' </summary>
    Private Sub TreeView1_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand
        Try
            If CType(e.Node, modTreeNode).RecordType = "r" Then Exit Sub
            ' A failed load only shows a message; the expansion itself still goes ahead.
            If Not m_IDBData.FillNodes(e.Node, TreeView1, False) Then
                MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_ERROR_DURING_FILL_TREEVIEW), MsgBoxStyle.Critical, "KnowHowDB")   'Error during fill treeview"
            End If

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "TreeView1_BeforeExpand", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the possibly changed destination folder on the user before closing with Abort, so the
    ''' path survives even a cancelled export.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            m_IDBSystem.LogedInUser.TS_User_Export_Path = m_ExportOptions.DestinationPath
            'End without changes
            Me.DialogResult = Windows.Forms.DialogResult.Abort
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "cmdCancel_Click", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Hides this form while the options dialog edits m_ExportOptions. Abort closes this form too,
    ''' Cancel returns to the selection, and OK runs the export and leaves this form open for
    ''' another run.
    ''' </summary>
    Private Sub cmdNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        Dim frmExportOptions As frmExportOptions
        Try
            Me.Visible = False
            frmExportOptions = New frmExportOptions(m_ExportOptions)
            frmExportOptions.ShowDialog()
            Select Case frmExportOptions.DialogResult
                Case Windows.Forms.DialogResult.Abort
                    Me.Visible = True
                    Me.Close()
                Case Windows.Forms.DialogResult.Cancel
                    Me.Visible = True
                    Exit Sub
                Case Windows.Forms.DialogResult.OK
                    Me.Visible = True
                    Export(m_ExportOptions)
            End Select
        Catch ex As Exception
            ' Restores visibility so an exception can't leave the dialog hidden.
            Me.Visible = True
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "cmdNext_Click", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Expands every node before checking it so BeforeExpand has loaded the children that the
    ''' AfterCheck cascade must reach; m_bAllClicked lets that cascade start at the root.
    ''' </summary>
    Private Sub cmdSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        Dim node As TreeNode
        Try
            m_bAllClicked = True
            For Each node In TreeView1.Nodes
                node.ExpandAll()
                node.Checked = True
            Next
            m_bAllClicked = False
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "cmdSelectAll_Click", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike Select All, nothing is expanded here, so only nodes already loaded are cleared.
    ''' </summary>
    Private Sub cmdDiselectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDiselectAll.Click
        Dim node As TreeNode
        Try
            m_bAllClicked = True
            For Each node In TreeView1.Nodes
                node.Checked = False
            Next
            m_bAllClicked = False
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "cmdDiselectAll_Click", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each option's handler recomputes the enabled state; it fires both for the option being
    ''' checked and for the one being cleared.
    ''' </summary>
    Private Sub optAllSearchResults_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optAllSearchResults.CheckedChanged
        Try
            SetControlsEnableDisable()
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "optAllSearchResults_CheckedChanged", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub optAllSelectedRecords_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optAllSelectedRecords.CheckedChanged
        Try
            SetControlsEnableDisable()
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "optAllSelectedRecords_CheckedChanged", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub optExportCurrentRecord_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optExportCurrentRecord.CheckedChanged
        Try
            SetControlsEnableDisable()
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "optExportCurrentRecord_CheckedChanged", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub optSelectFromTreeView_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optSelectFromTreeView.CheckedChanged
        Try
            SetControlsEnableDisable()
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "optSelectFromTreeView_CheckedChanged", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles the selected node, or the first root node when nothing is selected, and then forces
    ''' its whole subtree to the same state.
    ''' </summary>
    Private Sub cmdAllBelow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAllBelow.Click
        Dim nodeSelected As modTreeNode
        Try
            If Not Me.TreeView1.SelectedNode Is Nothing Then
                'a node is selected in the tree
                nodeSelected = Me.TreeView1.SelectedNode
            Else
                'no node is selected in the tree --> search for the root node
                If Not Me.TreeView1.Nodes(0) Is Nothing Then
                    nodeSelected = Me.TreeView1.Nodes(0)
                End If
            End If

            ' Toggling raises AfterCheck, which may already cascade; SelectNode then covers
            ' children loaded by the ExpandAll below.
            If nodeSelected.Checked Then
                'node is already selected so we deselect it
                nodeSelected.Checked = False
            Else
                nodeSelected.Checked = True
            End If


            'select all subnodes
            nodeSelected.ExpandAll()
            ' Called after ExpandAll so that lazily loaded children exist before they are
            ' compared.
            SelectNode(nodeSelected)
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "cmdAllBelow_Click", "", True, m_ILogError, ex)
        End Try
    End Sub
    'recursive
    Private Sub SelectNode(ByVal TreeNode As TreeNode)
        Dim ChildNode As TreeNode
        Try
            For Each ChildNode In TreeNode.Nodes
                ' Expanding first triggers BeforeExpand, so the child's children are loaded before
                ' any recursion.
                ChildNode.ExpandAll()
                If Not ChildNode.Checked = TreeNode.Checked Then
                    ChildNode.Checked = TreeNode.Checked
                    SelectNode(ChildNode)
                End If
            Next
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "SelectNode", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the list of IDs for the chosen source and exports them with a progress window, either
    ''' as one XML file or as one document file per record and format.
    ''' </summary>
    Private Sub Export(ByRef ExportOptions As modExportOptions)
        Dim ExportIDList As List(Of Guid)
        Dim ID As Guid
        Dim objFrmProgress As frmProgress
        Dim intProgress As Integer
        Dim IImportExport As KnowHowDB.View.Interface.I_XmlImportExport
        Dim ModItem As modKnowHowItem

        Try
            ExportIDList = New List(Of Guid)
            Dim strFileName As String = ""
            Dim strFilePath As String = ""
            intProgress = 0
            If optAllSearchResults.Checked Then
                ' The caller's search result list itself becomes the export list.
                ExportIDList = m_SearchResultsList
            Else
                If optAllSelectedRecords.Checked Then
                    ExportIDList = m_SelectedRecordList
                Else
                    If optExportCurrentRecord.Checked Then
                        ExportIDList.Add(m_guidCurrentRecordID)
                    Else
                        'optSelectFromTreeView
                        GetSelectedNodeIDs(Me.TreeView1.Nodes, ExportIDList, m_ExportOptions.ExportCategories)
                    End If
                End If
            End If
            objFrmProgress = New frmProgress(True)
            objFrmProgress.Show()
            ' The bar's maximum is the ID count; each update passes the index before incrementing,
            ' so the last update is Count - 1.
            objFrmProgress.MaxValue = ExportIDList.Count
            ' XML export writes all records into a single file opened by ExportBegin and finished
            ' by ExportEnd.
            If ExportOptions.ExportFormatKnowHowDB Then
                Dim ImportExport As clsXmlImportExport = New clsXmlImportExport
                IImportExport = ImportExport
                Dim ExportFile As String = ExportOptions.DestinationPath
                ' Ensures a separator before the file name is appended.
                If Not ExportFile.EndsWith("\") Then ExportFile = ExportFile & "\"
                ' The result is the destination folder plus KnowHowDB_Export_, a yyyyMMdd_HHmmss
                ' stamp, and .xml.
                ExportFile = ExportFile & "KnowHowDB_Export_" & Now.ToString("yyyyMMdd_HHmmss") & ".xml"
                ' The system image path is passed twice, as both image arguments.
                ImportExport.ExportBegin(ExportIDList.Count, ExportFile, _
                                       m_IDBSystem.DBInformation.TS_System_ImagePath, _
                                       m_IDBSystem.DBInformation.TS_System_ImagePath)
                For Each ID In ExportIDList
                    ModItem = New modKnowHowItem
                    ' Records that GetRecord can't load are skipped, and in this branch the
                    ' progress does not advance for them.
                    If m_IDBData.GetRecord(ID, True, False, ModItem) Then
                        ' Items lying directly in the workspace get an empty category, so the
                        ' root's own ID is not written as a parent.
                        If ModItem.CategoryID = m_nodeWorkspace.RecordID Then
                            ModItem.CategoryID = Nothing
                        End If
                        ' Lets the progress window repaint between records.
                        Application.DoEvents()
                        ImportExport.ExportItem(ModItem)
                        objFrmProgress.UpdateProgressbar(intProgress)
                        intProgress = intProgress + 1
                    End If
                Next
                ' Finishes the file begun by ExportBegin; an exception inside the loop jumps to
                ' Catch without reaching this call.
                ImportExport.ExportEnd()
            Else
                'Create DummyTextControl for Export
                If Not m_DummyTextControl Is Nothing Then m_DummyTextControl.Dispose()
                m_DummyTextControl = New TXTextControl.TextControl
                ' Forces creation of the control's handle, since the control is never placed on a
                ' form.
                m_DummyTextControl.CreateControl()

                clsMain.SetStandardTextControlOptionsForImportExport(m_DummyTextControl)

                For Each ID In ExportIDList
                    ModItem = New KnowHowDB.Model.DB.modKnowHowItem
                    If m_IDBData.GetRecord(ID, True, False, ModItem) Then
                        If ModItem.CategoryID = m_nodeWorkspace.RecordID Then
                            ModItem.CategoryID = Nothing
                        End If

                        ' File name is the cleaned title, a timestamp and the running counter.
                        ' Example: two records both titled Notes exported in the same second get
                        ' the suffixes _0 and _1, so they don't overwrite each other.
                        strFileName = clsMain.PrepareFileNameWithoutSpectalCharacters(ModItem.Title) & "_" & Now.ToString("yyyyMMdd_HHmmss") & "_" & intProgress
                        strFilePath = ExportOptions.DestinationPath
                        ' An empty destination adds no separator, so the bare file name is
                        ' resolved against the current working directory.
                        If strFilePath <> "" AndAlso Not strFilePath.EndsWith("\") Then strFilePath = strFilePath & "\"
                        strFilePath = strFilePath & strFileName
                        ' Only records of type "t" or "k" produce files; other types pass through
                        ' and only advance the progress.
                        If ModItem.RecordType = "t" Or ModItem.RecordType = "k" Then
                            'Do load the templates into the DummyTextControl because we need to get the Images from the templates, too
                            clsMain.SetTextControlText(CType(ModItem, KnowHowDB.Model.DB.modKnowHowItem).Divers, m_IDBSystem.DBInformation.TS_System_ImagePath, m_IDBSystem.DBInformation.TS_System_ImagePath, m_DummyTextControl)
                            ' Page size and margins are taken from the loaded document so every
                            ' format keeps its layout.
                            Dim objSaveSettings As New TXTextControl.SaveSettings()
                            objSaveSettings.PageMargins = m_DummyTextControl.PageMargins
                            objSaveSettings.PageSize = m_DummyTextControl.PageSize

                            'In case a textcontrol is embedded as a fileimage and the Filemode 
                            'You can specify the binary data saving feature.
                            For Each objImage As TXTextControl.Image In m_DummyTextControl.Images
                                ' Images are saved as data inside the output files.
                                objImage.SaveMode = TXTextControl.ImageSaveMode.SaveAsData
                            Next

                            ' Every chosen format writes its own file with its own extension, so
                            ' one record can yield up to five files sharing one base name.
                            If ExportOptions.ExportFormatDoc Then
                                m_DummyTextControl.Save(strFilePath & ".doc", TXTextControl.StreamType.MSWord, objSaveSettings)
                            End If
                            If ExportOptions.ExportFormatRtf Then
                                m_DummyTextControl.Save(strFilePath & ".rtf", TXTextControl.StreamType.RichTextFormat, objSaveSettings)
                            End If
                            If ExportOptions.ExportFormatPDF Then
                                ' PDFs are written without passwords and with all permissions.
                                objSaveSettings.UserPassword = ""
                                objSaveSettings.MasterPassword = ""
                                objSaveSettings.DocumentAccessPermissions = TXTextControl.DocumentAccessPermissions.AllowAll
                                'Set the viewmode to show all pages at once
                                m_DummyTextControl.ViewMode = TXTextControl.ViewMode.PageView
                                'saving of files needs about 1 sec for every page --> it is way to long
                                m_DummyTextControl.Save(strFilePath & ".pdf", TXTextControl.StreamType.AdobePDF, objSaveSettings)
                            End If
                            If ExportOptions.ExportFormatHtml Then
                                m_DummyTextControl.Save(strFilePath & ".html", TXTextControl.StreamType.HTMLFormat, objSaveSettings)
                            End If
                            If ExportOptions.ExportFormatTxt Then
                                m_DummyTextControl.Save(strFilePath & ".txt", TXTextControl.StreamType.PlainText, objSaveSettings)
                            End If
                        End If
                        If ExportOptions.ExportFormatKnowHowDB Then
                            Dim ImportExport As clsXmlImportExport = New clsXmlImportExport
                            IImportExport = ImportExport
                        End If
                    End If
                    ' Here the progress advances for every ID, including those GetRecord could not
                    ' load.
                    objFrmProgress.UpdateProgressbar(intProgress)
                    intProgress = intProgress + 1
                Next
            End If
            objFrmProgress.Close()
            objFrmProgress = Nothing
            ' The success message is shown only when the whole loop finishes without an exception.
            MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_EXPORT_SUCCESSFULL), MsgBoxStyle.OkOnly, "KnowHowDB")    'Der Export wurde erfolgreich durchgeführt.
        Catch ex As Exception
            ' On failure the progress window is closed, the error logged and a failure message
            ' shown; files written before the error stay on disk.
            If Not objFrmProgress Is Nothing Then objFrmProgress.Close()
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "Export", "", True, m_ILogError, ex)
            MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_EXPORT_FAILD), MsgBoxStyle.OkOnly, "KnowHowDB")   'Der Export wurde nicht erfolgreich durchgeführt. Es konnten höchstens einzelne Einträge exportiert werden."
        End Try
    End Sub

    ''' <summary>
    ''' Depth-first walk that appends the IDs of checked nodes of type "k" or "t", plus "c" when
    ''' bWithCategories is set. A parent is appended before its children, and children are visited
    ''' even when the parent is unchecked.
    ''' </summary>
    Private Sub GetSelectedNodeIDs(ByVal TreeNodes As TreeNodeCollection, ByRef ExportIDList As List(Of Guid), ByVal bWithCategories As Boolean)
        Dim node As modTreeNode
        Try
            For Each node In TreeNodes
                If node.Checked And (node.RecordType = "k" Or node.RecordType = "t" Or (bWithCategories And node.RecordType = "c")) Then
                    ExportIDList.Add(node.RecordID)
                End If
                If node.Nodes.Count > 0 Then
                    GetSelectedNodeIDs(node.Nodes, ExportIDList, bWithCategories)
                End If
            Next
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "GetSelectedNodeIDs", "", True, m_ILogError, ex)
        End Try
    End Sub
End Class
End Namespace
