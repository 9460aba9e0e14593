' Contract for the favorites panel: filling, selection queries and removal. PutTreeViewInterface
' hands it an I_frmTreeView reference for later calls.
Imports KnowHowDB.Model.DB

Namespace View.Interface
    Public Interface I_frmFavorits
        Function FillFavorits() As Boolean
        Sub PutTreeViewInterface(ByRef I_frmTreeView As I_frmTreeView)
        Function GetAmountOfSelectedItems() As Integer
        Function GetSelectedRecordID() As Guid
        Function GetSelectedRecordType() As String
        Function GetSelectedItems(ByRef KnowHowItemsShortList As List(Of modKnowHowItemShort)) As Boolean
        Sub RemoveSelectedItems()
        Function GetSelectedRecordTitle() As String
        Sub RemoveSelection()
    End Interface
End Namespace
