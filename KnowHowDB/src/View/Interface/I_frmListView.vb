' Contract for the result list. FillListView runs a search descriptor into the list, and
' ShowNextResults continues with further results. The selection accessors let other panels read
' the chosen records, with IDs returned through ByRef Guid lists.
Imports KnowHowDB.Model.DB

Namespace View.Interface
    Public Interface I_frmListView
        Sub ShowNextResults()
        Sub FillListView(ByVal KnowHowSearchForItem As modKnowHowSearchForItem)
        ''' <summary>
        ''' Gives the list a tree-view reference, in the same way as the favorites and search
        ''' panels.
        ''' </summary>
        Sub PutTreeViewInterface(ByRef I_frmTreeView As I_frmTreeView)
        Function GetAmountOfSelectedItems() As Integer
        Function GetSelectedRecordID() As Guid
        Function GetSelectedRecordType() As String
        Function GetSelectedItems(ByRef KnowHowItemsShortList As List(Of modKnowHowItemShort)) As Boolean
        Sub RemoveSelectedItems()
        Function GetAmountSearchResults() As Integer
        Function GetSelectedRecordTitle() As String
        Sub RemoveSelection()
        Sub SetSearchColumnOptions()
        Sub SetFocusToListView()
        Function GetSelectedRecordIDList(ByRef GuidList As List(Of Guid)) As Boolean
        ''' <summary>
        ''' Returns the IDs of all search results, whereas GetSelectedRecordIDList returns only the
        ''' selected ones.
        ''' </summary>
        Function GetSearchResultsRecordIDList(ByRef GuidList As List(Of Guid)) As Boolean
    End Interface
End Namespace
