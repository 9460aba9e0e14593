' Builds a dialog that lets the user pick records from another KnowHowDB database and import them
' under either the active category or the desktop. On load, the source database version is read
' once and decides the import format tag stored in m_sImportVersion. The tree is filled lazily
' through IDBDataImport.FillNodes: first the root level, then each node's children as it expands.
' Check marks cascade through TreeView1_AfterCheck, and cmdImport_Click gathers the checked record
' IDs and passes them to IDBData.ImportFromKnowHowDB with a progress form. Every handler catches
' its own exceptions and reports them through clsLogError.ErrorOccured.
Imports KnowHowDB.DB.Import.Common
Imports KnowHowDB.DB.Common
Imports KnowHowDB.Model.DB
Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Languages

Namespace View.Forms
Public Class frmImportTreeView

#Region "Constants"
    Private Const img_CATEGORY_CLOSE As Short = 0
    Private Const img_CATEGORY_OPEN As Short = 1
    Private Const img_RECORD As Short = 2

    ''' <summary>
    ''' Indexes passed to GetLanguageText together with Me.Name, so each picks one localized text
    ''' for this form.
    ''' </summary>
    Private Const i_frm_TITLE As Short = 0
    Private Const i_msg_IMPORT_V4_NOT_SUPPORTED As Short = 1
    Private Const i_gbx_TREEVIEW As Short = 2
    Private Const i_chk_WITHCATEGORES As Short = 3
    Private Const i_opt_ADDUNDERACTIVECATEGORY As Short = 4
    Private Const i_opt_ADDUNDERDESKTOP As Short = 5
    Private Const i_cmd_ABORT As Short = 6
    Private Const i_cmd_BACK As Short = 7
    Private Const i_cmd_DISELECTALL As Short = 8
    Private Const i_cmd_SELECTALL As Short = 9
    Private Const i_cmd_IMPORT As Short = 10
    Private Const i_msg_IMPORT_SUCCEEDED As Short = 11
    Private Const i_msg_IMPORT_FAILD As Short = 12
    Private Const i_msg_IMPORT_PARTS_SUCCEEDED As Short = 13
#End Region

#Region "Class Variables"
    Private m_ILogError As ILogError
    Private m_ILanguages As ILanguages
    Private m_IDBData As IDBData
    ''' <summary>
    ''' Target for the import when optAddUnderActiveCategory is checked; m_DesktopID is used
    ''' otherwise.
    ''' </summary>
    Private m_CategoryID As Guid
    Private m_DesktopID As Guid

    Private m_IDBDataImport As IDBDataImport
    Private m_SearchNodeCounter As Integer
    Private m_iNodesFound As Integer
    ''' <summary>
    ''' Set once in FormLoad from the source database; FillTreeview and cmdImport_Click both branch
    ''' on it.
    ''' </summary>
    Private m_sDBVersion As String = ""
    ''' <summary>
    ''' Format tag chosen by FillTreeview and reused by every later FillNodes call and by the 3.6
    ''' import, so it must be set before the tree expands.
    ''' </summary>
    Private m_sImportVersion As String = ""
    ''' <summary>
    ''' Set to True while TreeView1_AfterCheck checks a node's ancestors, so that their AfterCheck
    ''' events do not also check all of their other children.
    ''' </summary>
    Private m_bLowerNodesSelected As Boolean = False
#End Region


    ''' <summary>
    ''' Stores the data sources and target IDs, then enables the two target options according to the
    ''' two import rights, and finally loads texts and the tree. When both rights are False, none of
    ''' the three If blocks runs and the options keep their designer state.
    ''' </summary>
    Public Sub New(ByRef IDBDataImport As IDBDataImport, _
                   ByRef IDBData As IDBData, _
                   ByVal CategoryID As Guid, _
                   ByVal DesktopID As Guid, _
                   ByVal bAuthorizationForImportInActiveCategory As Boolean, _
                   ByVal bAuthorizationForImportInDesktop As Boolean)

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()


        ' Instance of the shared Error Log Management
        m_ILogError = clsLogError.GetInstance()
        ' Instance of the shared Language Resource
        m_ILanguages = clsXmlLanguages.GetInstance()

        m_IDBDataImport = IDBDataImport
        m_IDBData = IDBData
        m_CategoryID = CategoryID
        m_DesktopID = DesktopID

        If Not clsMain.ApplicationIcon Is Nothing Then
            Me.Icon = clsMain.ApplicationIcon
        End If

        If bAuthorizationForImportInActiveCategory And bAuthorizationForImportInDesktop Then
            optAddUnderActiveCategory.Enabled = True
            optAddUnderDesktop.Enabled = True
        End If

        ' With only the desktop right, the desktop option is forced on, so the import can only go
        ' to m_DesktopID.
        If Not bAuthorizationForImportInActiveCategory And bAuthorizationForImportInDesktop Then
            optAddUnderActiveCategory.Enabled = False
            optAddUnderDesktop.Enabled = True
            optAddUnderDesktop.Checked = True
        End If

        ' With only the active category right, the active category option is forced on, so the
        ' import can only go to m_CategoryID.
        If bAuthorizationForImportInActiveCategory And Not bAuthorizationForImportInDesktop Then
            optAddUnderActiveCategory.Enabled = True
            optAddUnderActiveCategory.Checked = True
            optAddUnderDesktop.Enabled = False
        End If

        FormLoad()

    End Sub

    ''' <summary>
    ''' Order matters: the version must be read before FillTreeview, which branches on it.
    ''' </summary>
    Private Sub FormLoad()
        Try

            SetLanguageText()
            m_sDBVersion = m_IDBDataImport.GetDBVersion()
            FillTreeview()

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "FormLoad", , True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub SetLanguageText()
        Try
            Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_frm_TITLE)
            gbxTreeView.Text = m_ILanguages.GetLanguageText(Me.Name, i_gbx_TREEVIEW)
            chkWithCategores.Text = m_ILanguages.GetLanguageText(Me.Name, i_chk_WITHCATEGORES)
            optAddUnderActiveCategory.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_ADDUNDERACTIVECATEGORY)
            optAddUnderDesktop.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_ADDUNDERDESKTOP)
            cmdAbort.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_ABORT)
            cmdBack.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_BACK)
            cmdDiselectAll.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_DISELECTALL)
            cmdImport.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_IMPORT)
            cmdSelectAll.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_SELECTALL)

            Me.Refresh()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SetLanguageText", , True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Maps the source version to a format tag and loads the root level (parent Nothing, level 0)
    ''' into TreeView1. When GetDBVersion yields no version text, the source is treated as the 2.x
    ''' format. Version "4.0" only shows a message and leaves the tree empty, and any other value
    ''' loads nothing.
    ''' </summary>
    Private Sub FillTreeview()
        Try
            Dim colNodes As New List(Of modImport)
            Select Case m_sDBVersion

                Case ""
                    'old 2.x
                    m_sImportVersion = "V2"
                    If m_IDBDataImport.FillNodes(Nothing, 0, TreeView1, m_sImportVersion) Then

                    End If

                Case "3.3"
                    m_sImportVersion = "V33"
                    If m_IDBDataImport.FillNodes(Nothing, 0, TreeView1, m_sImportVersion) Then

                    End If

                Case "3.6"
                    m_sImportVersion = "V36"
                    If m_IDBDataImport.FillNodes(Nothing, 0, TreeView1, m_sImportVersion) Then

                    End If

                Case "4.0"
                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_IMPORT_V4_NOT_SUPPORTED), MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "KnowHowDB")

            End Select

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "FillTreeview", , True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Walks the whole subtree and sets Checked on nodes by RecordType: "c" nodes only when
    ''' bCategories is set, and "k" nodes only when bRecords is set. Nodes of any other type are
    ''' left alone, but the walk still descends into them.
    ''' </summary>
    Private Sub SelectNodesRecursive(ByVal TreeNodes As TreeNodeCollection, _
                                 ByVal bCheck As Boolean, _
                                 ByVal bCategories As Boolean, _
                                 ByVal bRecords As Boolean)
        Try

            For Each CurrentNode As modTreeNode In TreeNodes
                Select Case CurrentNode.RecordType
                    Case "c"
                        If bCategories Then CurrentNode.Checked = bCheck
                    Case "k"
                        If bRecords Then CurrentNode.Checked = bCheck
                End Select
                'has lower items?
                If CurrentNode.Nodes.Count > 0 Then
                    SelectNodesRecursive(CurrentNode.Nodes, bCheck, bCategories, bRecords)
                End If
            Next

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SelectNodesRecursive", , True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Collects the RecordID of each checked "k" node anywhere below TreeNodes, in depth-first
    ''' order. Checked "c" nodes add nothing themselves, but their children are still visited. This
    ''' overload serves the 3.6 import, which works with Guid keys.
    ''' </summary>
    Private Sub GetSelectedNodeIDs(ByVal TreeNodes As TreeNodeCollection, ByRef ImportIDList As List(Of Guid))
        Try

            For Each CurrentNode As modTreeNode In TreeNodes
                If CurrentNode.Checked And CurrentNode.RecordType = "k" Then
                    ImportIDList.Add(CurrentNode.RecordID)
                End If
                If CurrentNode.Nodes.Count > 0 Then
                    GetSelectedNodeIDs(CurrentNode.Nodes, ImportIDList)
                End If
            Next

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "GetSelectedNodeIDs", , True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same walk as the Guid overload, but it collects iRecordID. The compiler picks this overload
    ''' when it is given a List(Of Integer), as the 2.x and 3.3 imports do.
    ''' </summary>
    Private Sub GetSelectedNodeIDs(ByVal TreeNodes As TreeNodeCollection, ByRef ImportIDList As List(Of Integer))
        Try

            For Each CurrentNode As modTreeNode In TreeNodes
                If CurrentNode.Checked And CurrentNode.RecordType = "k" Then
                    ImportIDList.Add(CurrentNode.iRecordID)
                End If
                If CurrentNode.Nodes.Count > 0 Then
                    GetSelectedNodeIDs(CurrentNode.Nodes, ImportIDList)
                End If
            Next

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "GetSelectedNodeIDs", , True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Counts the ancestors and adds one, so a root node gives 1 and a child of a root gives 2. The
    ''' result is passed to FillNodes as the level of the children to load.
    ''' </summary>
    Private Function GetNodeLevel(ByVal Node As modTreeNode) As Integer
        Try

            If Not Node Is Nothing Then
                Dim CurrentNode As modTreeNode = Node.Parent
                Dim iLevel As Integer
                Do While Not CurrentNode Is Nothing
                    iLevel += 1
                    CurrentNode = CurrentNode.Parent
                Loop
                Return iLevel + 1
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "GetNodeLevel", , True, m_ILogError, ex)
        End Try
    End Function

    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        Try

            ' Only root nodes are set directly. Expanding first lets BeforeExpand load the
            ' children, and the AfterCheck cascade then checks every descendant.
            For Each CurrentNode As TreeNode In TreeView1.Nodes
                CurrentNode.ExpandAll()
                CurrentNode.Checked = True
            Next

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdSelectAll_Click", , True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub cmdDiselectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDiselectAll.Click
        Try

            ' Unchecking a root fires AfterCheck, which unchecks its children and so on down the
            ' tree.
            For Each CurrentNode As TreeNode In TreeView1.Nodes
                CurrentNode.Checked = False
            Next

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdDiselectAll_Click", , True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub cmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBack.Click
        Try

            ' Setting DialogResult closes a form shown with ShowDialog and returns Cancel to the
            ' caller. cmdAbort_Click does the same but returns Abort.
            Me.DialogResult = DialogResult.Cancel

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdBack_Click", , True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the import for the checked records. Panel1 is disabled and a progress form is shown
    ''' while it runs. The progress form and the panel are restored both on the normal path and in
    ''' the Catch block, and the cursor is reset in Finally.
    ''' </summary>
    Private Sub cmdImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImport.Click
        Dim frmProgress As New frmProgress(True)
        Try

            Me.Cursor = Cursors.WaitCursor
            Dim ImportToCategoryID As Guid = New Guid()
            ' The option buttons decide the parent the imported records are placed under.
            If optAddUnderActiveCategory.Checked Then
                ImportToCategoryID = m_CategoryID
            Else
                ImportToCategoryID = m_DesktopID
            End If
            ' The progress range runs from 0 to the number of collected IDs. For example, 5
            ' checked records give MaxValue 5, and the progress value then goes into the messages
            ' as %1.
            frmProgress.MinValue = 0
            frmProgress.Show()
            Panel1.Enabled = False

            ' Only "", "3.3" and "3.6" start an import. For "4.0" or any other version, the
            ' progress form just opens and closes again.
            Select Case m_sDBVersion
                Case ""
                    'KnowHow 2.x
                    Dim ImportIDList As New List(Of Integer)
                    GetSelectedNodeIDs(TreeView1.Nodes, ImportIDList)


                    frmProgress.MaxValue = ImportIDList.Count
                    ' The 2.x import passes False for the Guid mode, Nothing for the Guid list and
                    ' the Integer IDs with the fixed tag "V2". A True result followed by the user
                    ' aborting the progress form shows the partial-success text instead of the
                    ' full one.
                    If m_IDBData.ImportFromKnowHowDB(m_IDBDataImport, False, chkWithCategores.Checked, ImportToCategoryID, frmProgress, Nothing, ImportIDList, "V2") Then
                        If frmProgress.Abort Then
                            MsgBox(Replace(m_ILanguages.GetLanguageText(Me.Name, i_msg_IMPORT_PARTS_SUCCEEDED), "%1", frmProgress.GetProgressBarValue.ToString), MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "KnowHowDB")
                        Else
                            MsgBox(Replace(m_ILanguages.GetLanguageText(Me.Name, i_msg_IMPORT_SUCCEEDED), "%1", CStr(frmProgress.GetProgressBarValue)), MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "KnowHowDB")
                        End If
                    Else
                        MsgBox(Replace(m_ILanguages.GetLanguageText(Me.Name, i_msg_IMPORT_FAILD), "%1", CStr(frmProgress.GetProgressBarValue)), MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "KnowHowDB")
                    End If

                Case "3.3"

                    Dim ImportIDList As New List(Of Integer)
                    GetSelectedNodeIDs(TreeView1.Nodes, ImportIDList)


                    frmProgress.MaxValue = ImportIDList.Count
                    If m_IDBData.ImportFromKnowHowDB(m_IDBDataImport, False, chkWithCategores.Checked, ImportToCategoryID, frmProgress, Nothing, ImportIDList, "V33") Then
                        If frmProgress.Abort Then
                            MsgBox(Replace(m_ILanguages.GetLanguageText(Me.Name, i_msg_IMPORT_PARTS_SUCCEEDED), "%1", frmProgress.GetProgressBarValue.ToString), MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "KnowHowDB")
                        Else
                            MsgBox(Replace(m_ILanguages.GetLanguageText(Me.Name, i_msg_IMPORT_SUCCEEDED), "%1", CStr(frmProgress.GetProgressBarValue)), MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "KnowHowDB")
                        End If
                    Else
                        MsgBox(Replace(m_ILanguages.GetLanguageText(Me.Name, i_msg_IMPORT_FAILD), "%1", CStr(frmProgress.GetProgressBarValue)), MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "KnowHowDB")
                    End If

                Case "3.6"

                    Dim ImportIDListGuid As New List(Of Guid)
                    GetSelectedNodeIDs(TreeView1.Nodes, ImportIDListGuid)


                    frmProgress.MaxValue = ImportIDListGuid.Count
                    ' The 3.6 import is the only one that passes True and a Guid list, with
                    ' Nothing for the Integer list, and it uses the tag stored by FillTreeview.
                    If m_IDBData.ImportFromKnowHowDB(m_IDBDataImport, True, chkWithCategores.Checked, ImportToCategoryID, frmProgress, ImportIDListGuid, Nothing, m_sImportVersion) Then
                        If frmProgress.Abort Then
                            MsgBox(Replace(m_ILanguages.GetLanguageText(Me.Name, i_msg_IMPORT_PARTS_SUCCEEDED), "%1", frmProgress.GetProgressBarValue.ToString), MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "KnowHowDB")
                        Else
                            MsgBox(Replace(m_ILanguages.GetLanguageText(Me.Name, i_msg_IMPORT_SUCCEEDED), "%1", CStr(frmProgress.GetProgressBarValue)), MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "KnowHowDB")
                        End If
                    Else
                        MsgBox(Replace(m_ILanguages.GetLanguageText(Me.Name, i_msg_IMPORT_FAILD), "%1", CStr(frmProgress.GetProgressBarValue)), MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "KnowHowDB")
                    End If


            End Select


            ' Closing the progress form before re-enabling the panel gives control back to this
            ' dialog once the result message has been confirmed.
            frmProgress.Close()

            Panel1.Enabled = True

        Catch ex As Exception
            Panel1.Enabled = True
            If Not frmProgress Is Nothing Then
                frmProgress.Close()
            End If

            clsLogError.ErrorOccured(Me.Name, "cmdImport_Click", , True, m_ILogError, ex)

        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Checking a node checks all of its descendants and all of its ancestors, while unchecking a
    ''' node only clears its descendants. ExpandAll runs first so that BeforeExpand loads any
    ''' children not yet filled before the cascade walks them. Each Checked assignment raises
    ''' AfterCheck again at once, and this recursion carries the change further down or up.
    ''' </summary>
    Private Sub TreeView1_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterCheck
        Try
            e.Node.ExpandAll()
            If e.Node.Checked Then

                'alle subnodes auch selektieren
                If Not m_bLowerNodesSelected Then
                    For Each CurrentSubNode As TreeNode In e.Node.Nodes
                        ' The inequality test avoids raising AfterCheck for nodes that already
                        ' have the wanted state.
                        If CurrentSubNode.Checked <> e.Node.Checked Then
                            CurrentSubNode.Checked = e.Node.Checked
                        End If
                    Next
                End If

                ' Raised only around the upward step and cleared again afterwards, so a later
                ' check made by the user cascades downward as usual.
                m_bLowerNodesSelected = True
                'bei selektierten first-level-items auch den top node selektieren
                Dim CurrentTopNode As TreeNode = e.Node.Parent
                If CurrentTopNode Is Nothing Then
                Else
                    If CurrentTopNode.Checked <> e.Node.Checked Then
                        CurrentTopNode.Checked = e.Node.Checked
                    End If
                End If
                m_bLowerNodesSelected = False
            Else
                ' Unchecking never touches the parent, so a parent can stay checked with none of
                ' its children checked.
                For Each CurrentSubNode As TreeNode In e.Node.Nodes
                    If CurrentSubNode.Checked <> e.Node.Checked Then
                        CurrentSubNode.Checked = e.Node.Checked
                    End If
                Next
                m_bLowerNodesSelected = False
            End If


        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TreeView1_AfterCheck", , True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads a node's children on demand just before it opens, passing the node's depth from
    ''' GetNodeLevel and the stored format tag. Because ExpandAll in the check handlers goes through
    ''' here, checking a node can load its whole subtree.
    ''' </summary>
    Private Sub TreeView1_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand
        Try
            If Not e.Node Is Nothing Then
                Dim iNodeLevel As Integer = GetNodeLevel(e.Node)
                If m_IDBDataImport.FillNodes(e.Node, iNodeLevel, TreeView1, m_sImportVersion) Then

                End If
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "TreeView1_BeforeCheck", , True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub cmdAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbort.Click
        Try

            Me.DialogResult = DialogResult.Abort

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdAbort_Click", , True, m_ILogError, ex)
        End Try
    End Sub

End Class
End Namespace
