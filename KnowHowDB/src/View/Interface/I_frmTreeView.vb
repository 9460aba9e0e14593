' Contract for the category tree panel. It fills the tree, inserts and selects nodes by record ID,
' and reports the selected node's ID, type, title and path. It also moves nodes on drag-and-drop,
' edits titles and empties the recycle bin. PutSearchInterface gives it a search panel to call.
' SelectAfterExpand is shared state that controls what expanding a node does next.
Namespace View.Interface
    Public Interface I_frmTreeView
        Sub FillTreeView()
        Function FillNodesUnderCategoryID(ByVal guidRecordID As Guid) As Boolean
        Sub ExpandParentNode(ByVal guidRecordID As Guid)
        ''' <summary>
        ''' Inserts by record ID under a category ID. The final flag chooses whether focus moves to
        ''' the new node.
        ''' </summary>
        Function InsertNode(ByVal guidRecordID As Guid, ByVal guidCategoryID As Guid, ByVal sRecordType As String, _
                            ByVal sTitle As String, ByVal sFullPath As String, ByVal bSetFocusToNodeAfterInsert As Boolean) As Boolean
        Function GetSelectedNodeFullPath() As String
        Function GetSelectedNodeRecordID() As Guid
        Sub SelectedNode_ExpandAllNodesBelow()
        Sub SelectedNode_CollapseAllNodesBelow()
        Sub SelectedNode_BeginEdit()
        Sub PutSearchInterface(ByRef IfrmSearch As I_frmSearch)
        Function GetSelectedNodeRecordType() As String
        Function EmptyRecycledBin() As Boolean
        Function UpdateTitle(ByVal sTitle As String, ByVal guidRecordID As Guid) As Boolean
        ''' <summary>
        ''' bJustSelectAndNotOpen lets a caller highlight a node without opening its record.
        ''' </summary>
        Function SelectNode(ByVal guidRecordID As Guid, ByVal bJustSelectAndNotOpen As Boolean) As Boolean
        Function SearchNodeAndBeginEdit(ByVal guidRecordID As Guid) As Boolean
        Function GetDesktopID() As Guid
        ''' <summary>
        ''' Takes the destination's record type as well as its ID, so the tree can react to the kind
        ''' of target node.
        ''' </summary>
        Function MoveNodes(ByRef DragKnowHowItemList As List(Of Model.DB.modDragKnowHowItem), ByVal guidDestinationRecordID As Guid, ByVal sDestinationRecordType As String) As Boolean
        ''' <summary>
        ''' RecursiveNode is ByRef, so the implementation may replace the caller's node while
        ''' walking up from the category.
        ''' </summary>
        Sub FillRecordRecursiveUntilDesktop(ByVal guidCategoryID As Guid, ByRef RecursiveNode As modTreeNode)
        Function ExpandTreeOfRecord(ByVal guidRecordID As Guid) As Boolean
        ''' <summary>
        ''' Collects category Guids into the caller's ByRef list.
        ''' </summary>
        Sub GetListOfCategories(ByVal guidRecordID As Guid, ByRef CategoryList As List(Of Guid))
        Function GetSelectedNodeTitle() As String
        Sub RemoveSelection()
        Property SelectAfterExpand() As Boolean
        Sub SetFocusToTreeView()

    End Interface
End Namespace
