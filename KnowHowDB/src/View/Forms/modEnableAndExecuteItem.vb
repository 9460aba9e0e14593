Namespace View.Forms
''' <summary>
''' The selection a menu command acts on: the record, its type and title, the pane it was
''' selected in (2 tree, 3 list, 4 favourites, 9 main list, 0 none) and whether several items
''' are selected.
''' </summary>
Public Class modEnableAndExecuteItem
    ' VariableDeclarations
    Public Property RecordID() As Guid
    Public Property RecordType() As String
    Public Property Title() As String
    Public Property SelectedPane() As Integer
    Public Property IsActiveRecord() As Boolean
    Public Property MoreThanOneSelected() As Boolean
End Class
End Namespace
