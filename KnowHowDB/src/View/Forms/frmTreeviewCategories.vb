Imports KnowHowDB.DB.Common
Imports KnowHowDB.Model.DB

Namespace View.Forms
    ''' <summary>
    ''' Category picker: shows the workspace and its categories and hands back the chosen one in
    ''' SelectedKnowHowItemShort. Only the workspace ("d", if allowed) and categories ("c") can be
    ''' chosen; OK with anything else keeps the dialog open.
    ''' </summary>
    Public Class frmTreeviewCategories
        Private m_ILogError As ch.daltador.utils.Log.Error.ILogError
        Private m_ILanguages As ch.daltador.utils.Xml.Languages.ILanguages

        Private m_IDBData As IDBData
        ''' <summary>
        ''' This is the single root node, set in FillTreeView. BeforeExpand also uses it to skip the
        ''' root, because the root's children are filled at load.
        ''' </summary>
        Private m_nodeWorkspace As modTreeNode = Nothing
        ''' <summary>
        ''' This flag is passed to every FillNodes call, both at load and on each expand.
        ''' </summary>
        Private m_bFillOnlyCategories As Boolean
        Private m_bWorkspaceSelectable As Boolean
        ''' <summary>
        ''' The field starts as an empty item and is replaced only by a successful OK, so after
        ''' Cancel the caller gets the empty item.
        ''' </summary>
        Private m_SelectedKnowHowItemShort As New modKnowHowItemShort

#Region "const"
        Private Const i_frm_TITLE As Short = 0
        Private Const i_node_WORKSPACE As Short = 1
        Private Const i_msg_ERROR_DURING_FILL_TREEVIEW As Short = 2
        Private Const i_msg_SELECT_CATEGORY As Short = 3
        Private Const i_cmd_OK As Short = 4
        Private Const i_cmd_CANCEL As Short = 5
#End Region

        ''' <summary>
        ''' iLeft, iTop and iHeight place the dialog (0 keeps the designer's centred place and
        ''' height); bFillOnlyCategories hides the entries; bWorkspaceSelectable lets the workspace
        ''' itself be chosen.
        ''' </summary>
        Public Sub New(ByRef IDBData As IDBData, ByVal iLeft As Integer, ByVal iTop As Integer, ByVal iHeight As Integer, _
                       ByVal bFillOnlyCategories As Boolean, ByVal bWorkspaceSelectable As Boolean)
            Me.InitializeComponent()

            m_ILogError = ch.daltador.utils.Log.Error.clsLogError.GetInstance
            m_ILanguages = ch.daltador.utils.Xml.Languages.clsXmlLanguages.GetInstance
            m_IDBData = IDBData
            m_bFillOnlyCategories = bFillOnlyCategories
            m_bWorkspaceSelectable = bWorkspaceSelectable

            ' Either coordinate above 0 switches to manual placement. For example, iLeft 0 and
            ' iTop 200 places the dialog at x 0, y 200. Zero or negative values count as not
            ' given.
            If iLeft > 0 Or iTop > 0 Then
                Me.StartPosition = FormStartPosition.Manual
                Me.Location = New System.Drawing.Point(iLeft, iTop)
            End If
            If iHeight > 0 Then Me.Height = iHeight

            If Not clsMain.ApplicationIcon Is Nothing Then
                Me.Icon = clsMain.ApplicationIcon
            End If
            FormLoad()
        End Sub

#Region "Properties"
        ''' <summary>
        ''' The chosen category (RecordID, RecordType, Title); an empty RecordID when none.
        ''' </summary>
        Public ReadOnly Property SelectedKnowHowItemShort() As modKnowHowItemShort
            Get
                Return m_SelectedKnowHowItemShort
            End Get
        End Property
#End Region

        Private Sub FormLoad()
            Try
                SetLanguageText()
                FillTreeView()
            Catch ex As Exception
                ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "FormLoad", "", True, m_ILogError, ex)
            End Try
        End Sub

        Private Sub SetLanguageText()
            Try
                Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_frm_TITLE)
                Me.cmdOK.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_OK)
                Me.cmdCancel.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_CANCEL)
            Catch ex As Exception
                ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, m_ILogError, ex)
            End Try
        End Sub

        ''' <summary>
        ''' The steps are: read the workspace items, build the root node from the record of type
        ''' "d", add it, fill its children, expand it, and select it.
        ''' </summary>
        Private Sub FillTreeView()
            Dim dictWorkspace As Dictionary(Of Guid, modKnowHowItem)
            Try
                TreeView1.Nodes.Clear()
                If m_IDBData Is Nothing Then Exit Sub
                dictWorkspace = New Dictionary(Of Guid, modKnowHowItem)
                If m_IDBData.GetWorkspace(dictWorkspace) Then
                    ' Each item of type "d" overwrites m_nodeWorkspace, so if there are several,
                    ' the last one in the dictionary's order wins. The node's text comes from the
                    ' language file, not from the record.
                    For Each modItem As modKnowHowItem In dictWorkspace.Values
                        If modItem.RecordType = "d" Then
                            m_nodeWorkspace = New modTreeNode
                            m_nodeWorkspace.RecordID = modItem.RecordID
                            m_nodeWorkspace.RecordType = "d"
                            m_nodeWorkspace.Text = m_ILanguages.GetLanguageText(Me.Name, i_node_WORKSPACE)
                        End If
                    Next
                End If
                ' If GetWorkspace fails or returns no "d" item, the tree stays empty. SelectedNode
                ' is then Nothing, IsSelectable returns False, and OK only shows the
                ' select-category message.
                If m_nodeWorkspace Is Nothing Then Exit Sub
                TreeView1.Nodes.Add(m_nodeWorkspace)
                ' The root's children are filled once, here. If this fails, a message is shown,
                ' but the root stays in the tree and is still selected.
                If m_IDBData.FillNodes(m_nodeWorkspace, TreeView1, m_bFillOnlyCategories) Then
                    m_nodeWorkspace.Expand()
                Else
                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_ERROR_DURING_FILL_TREEVIEW), MsgBoxStyle.Critical, "KnowHowDB")
                End If
                ' Selecting the root raises AfterSelect, which enables OK only when the workspace
                ' may be chosen.
                TreeView1.SelectedNode = m_nodeWorkspace
            Catch ex As Exception
                ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "FillTreeView", "", True, m_ILogError, ex)
            End Try
        End Sub

        ''' <summary>
        ''' True when the node may be chosen: a category, or the workspace if allowed.
        ''' </summary>
        Public Function IsSelectable(ByVal Node As TreeNode) As Boolean
            ' Nothing, or a plain TreeNode, is never selectable.
            If Not TypeOf Node Is modTreeNode Then Return False
            Select Case CType(Node, modTreeNode).RecordType
                Case "c"
                    ' Deleted categories may show in the tree but cannot be chosen.
                    Return Not CType(Node, modTreeNode).RecordIsDeleted
                Case "d"
                    Return m_bWorkspaceSelectable
                Case Else
                    Return False
            End Select
        End Function

        ''' <summary>
        ''' Children are loaded through FillNodes each time a node expands; nodes of type "r" and
        ''' the root are skipped.
        ''' </summary>
        Private Sub TreeView1_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand
            Try
                If Not TypeOf e.Node Is modTreeNode Then Exit Sub
                If CType(e.Node, modTreeNode).RecordType = "r" Or e.Node Is m_nodeWorkspace Then Exit Sub
                If Not m_IDBData.FillNodes(e.Node, TreeView1, m_bFillOnlyCategories) Then
                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_ERROR_DURING_FILL_TREEVIEW), MsgBoxStyle.Critical, "KnowHowDB")
                End If
            Catch ex As Exception
                ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "TreeView1_BeforeExpand", "", True, m_ILogError, ex)
            End Try
        End Sub

        Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
            Try
                cmdOK.Enabled = IsSelectable(e.Node)
            Catch ex As Exception
                ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "TreeView1_AfterSelect", "", True, m_ILogError, ex)
            End Try
        End Sub

        ''' <summary>
        ''' A double click confirms only a selectable node without child nodes; on a node that has
        ''' children, the double click just expands or collapses it.
        ''' </summary>
        Private Sub TreeView1_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseDoubleClick
            Try
                If IsSelectable(e.Node) And e.Node.Nodes.Count = 0 Then cmdOK.PerformClick()
            Catch ex As Exception
                ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "TreeView1_NodeMouseDoubleClick", "", True, m_ILogError, ex)
            End Try
        End Sub

        Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
            Try
                ' The check is repeated here because OK can also be reached through PerformClick,
                ' and with an empty tree no node is selected.
                If Not IsSelectable(TreeView1.SelectedNode) Then
                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_SELECT_CATEGORY), MsgBoxStyle.Information, "KnowHowDB")
                    Exit Sub
                End If
                Dim node As modTreeNode = CType(TreeView1.SelectedNode, modTreeNode)
                ' A new item replaces the old one, so no field of an earlier choice is left
                ' behind. Title is the node's shown text, so for the workspace it is the language
                ' text. FullPath joins the node texts with the TreeView's PathSeparator, for
                ' example "Workspace\Cat\Sub" with the default "\".
                m_SelectedKnowHowItemShort = New modKnowHowItemShort
                m_SelectedKnowHowItemShort.RecordID = node.RecordID
                m_SelectedKnowHowItemShort.RecordType = node.RecordType
                m_SelectedKnowHowItemShort.Title = node.Text
                m_SelectedKnowHowItemShort.FullPath = node.FullPath
                ' CategoryID is the parent's RecordID. The workspace root has no parent, so there
                ' CategoryID keeps the new item's default.
                If Not node.Parent Is Nothing Then m_SelectedKnowHowItemShort.CategoryID = CType(node.Parent, modTreeNode).RecordID
                Me.DialogResult = DialogResult.OK
            Catch ex As Exception
                ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "cmdOK_Click", "", True, m_ILogError, ex)
            End Try
        End Sub

        Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
            Try
                ' Cancel does not touch m_SelectedKnowHowItemShort, so it stays the empty item.
                Me.DialogResult = DialogResult.Cancel
            Catch ex As Exception
                ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "cmdCancel_Click", "", True, m_ILogError, ex)
            End Try
        End Sub

    End Class
End Namespace
