''' <summary>
''' A tree node that carries the KnowHowDB record it shows. iRecordID holds the integer ID of
''' records imported from old databases.
''' </summary>
Public Class modTreeNode
    Inherits System.Windows.Forms.TreeNode

    ' VariableDeclarations
    Public Property RecordID() As Guid
    Public Property iRecordID() As Integer
    Public Property RecordType() As String
    Public Property RecordIsDeleted() As Boolean
    Public Property SubNodesFilled() As Boolean

    ''' <summary>
    ''' Copies the node with its record values and all child nodes, so a moved node keeps them.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Dim NewNode As New modTreeNode
        Try
            NewNode.Text = Me.Text
            NewNode.Name = Me.Name
            NewNode.Tag = Me.Tag
            NewNode.ImageIndex = Me.ImageIndex
            NewNode.SelectedImageIndex = Me.SelectedImageIndex
            NewNode.Checked = Me.Checked
            NewNode.RecordID = Me.RecordID
            NewNode.iRecordID = Me.iRecordID
            NewNode.RecordType = Me.RecordType
            NewNode.RecordIsDeleted = Me.RecordIsDeleted
            NewNode.SubNodesFilled = Me.SubNodesFilled
            For Each ChildNode As System.Windows.Forms.TreeNode In Me.Nodes
                NewNode.Nodes.Add(CType(ChildNode.Clone(), System.Windows.Forms.TreeNode))
            Next
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured("modTreeNode", "Clone", "", True, Nothing, ex)
        End Try
        Return NewNode
    End Function
End Class
