' Contract for the search panel. It receives the list and tree view interfaces through the Put
' methods, and exposes its search text and the filled search descriptor.
Imports KnowHowDB.Model.DB

Namespace View.Interface
    Public Interface I_frmSearch
        Sub Search()
        Sub PutListViewInerface(ByVal IfrmListView As I_frmListView)
        Sub PutTreeViewInerface(ByVal IfrmTreeView As I_frmTreeView)
        Sub ShortCutFunction(ByVal iShortCutFunction As Integer)
        Sub SetTaskPanelDesign(ByVal iDesign As Integer)
        Sub SetSearchOptions()
        Function GetSearchText() As String
        ''' <summary>
        ''' The descriptor comes back ByRef, so the caller's variable may be replaced.
        ''' </summary>
        Function GetKnowHowSearchForItem(ByRef KnowHowSearchForItem As modKnowHowSearchForItem) As Boolean

    End Interface
End Namespace
