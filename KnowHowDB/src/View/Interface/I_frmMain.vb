Imports KnowHowDB.Model.DB
Imports KnowHowDB.DB.Common

Namespace View.Interface
    ''' <summary>
    ''' Declares what the main form offers other code. It opens, creates, saves, deletes and moves
    ''' records, each identified by a Guid plus a record-type string. It also shows the context
    ''' pop-up of each pane, handles drag-and-drop and items dropped as a string, and applies
    ''' docking and task-panel design settings. Panes are addressed by Integer IDs and menu entries
    ''' by Integer menu IDs, which ActivatePane, LastSelectionDoneIn, ExecuteMenue and
    ''' GetEnableDisableForMenue rely on.
    ''' </summary>
    Public Interface I_frmMain
        ''' <summary>
        ''' Three Boolean flags sit side by side, so swapped arguments still compile. Named
        ''' arguments keep calls unambiguous.
        ''' </summary>
        Function OpenSelectedRecord(ByVal guidSelectedRecordID As Guid, ByVal sRecordType As String, ByVal sTitle As String, _
                                     ByVal bAddInOpenedList As Boolean, ByVal bFillNodesUnderCategoryInTreeView As Boolean, ByVal bCheckIfRecordExist As Boolean) As Boolean
        Function NewRecordFromTemplate(ByVal guidSelectedRecordID As Guid) As Boolean
        Sub SearchInTextField(ByVal sSearchText As String)
        Function SaveRecord(ByVal bWithoutCheckSave As Boolean) As Boolean

        Sub ActivatePane(ByVal iPaneID As Integer)
        ''' <summary>
        ''' Four String parameters sit side by side (sRecordType, sTitle, sFullPath, sDivers), as do
        ''' two Guids, so swapped arguments still compile. Named arguments keep calls unambiguous.
        ''' </summary>
        Function CreateNewEntry(ByVal guidRecordID As Guid, ByVal guidCategoryID As Guid, ByVal sRecordType As String, ByVal sTitle As String, ByVal sFullPath As String, _
                                    ByVal sDivers As String, ByVal bRecordFromTemplate As Boolean) As Boolean
        Function DeleteActiveRecord(ByVal bWithoutAsking As Boolean) As Boolean
        ''' <summary>
        ''' DeleteItems is ByVal, so the callee cannot replace the caller's list reference, though
        ''' it can still change the list's contents.
        ''' </summary>
        Function MoveRecordsToRecycledBin(ByVal bWithoutAsking As Boolean, ByVal DeleteItems As List(Of modKnowHowItemShort)) As Boolean

        Sub ShowPopUpTreeview()
        Sub ShowPopUpTreeviewRecycledBin()
        Sub ShowPopUpListviewFrmMainRecycledBin()
        Sub ShowPopUpListviewFrmMain()
        Sub ShowPopUpListview()
        Sub ShowPopUpFavorits()
        Sub ShowPopUpLinks()
        Sub ShowPopUpHistory()

        ''' <summary>
        ''' This takes the same arguments as DragDropKnowHowItems: the dragged items ByRef, then the
        ''' destination record's ID and record-type string.
        ''' </summary>
        Function UpdateControlAfterDragDrop(ByRef DragKnowHowItemList As List(Of modDragKnowHowItem), ByVal guidDestinationRecordID As Guid, ByVal sDestinationRecordType As String) As Boolean
        Function DragDropKnowHowItems(ByRef DragDropItemList As List(Of modDragKnowHowItem), ByVal guidDestinationRecordID As Guid, ByVal sDestinationRecordType As String) As Boolean

        'settings
        Sub SetDockingDesign(ByVal iDesign As Integer)
        Sub SetTaskPanelDesign(ByVal iDesign As Integer)
        Sub SetPopUpStyle()
        Function GetDockingLayout() As String

        Sub FillStatusBar()
        Function GetEnableDisableForMenue(ByVal iMenueID As Integer, ByVal bMainMenue As Boolean) As Boolean

        ''' <summary>
        ''' This takes the same Integer pane ID as ActivatePane.
        ''' </summary>
        Sub LastSelectionDoneIn(ByVal iPaneID As Integer)
        Sub ExecuteMenue(ByVal iMenueID As Integer)

        Function CheckIfRenameAllowed(ByVal bSelectAndBeginEditNode As Boolean) As Boolean

        Sub SetFocusToFrmMain()
        ''' <summary>
        ''' The drop payload arrives as one string. DropsFaild is ByRef, so the callee can replace
        ''' the caller's list.
        ''' </summary>
        Function DropOutlookItem(ByVal DropStringFromOutlook As String, ByVal guidCategoryID As Guid, ByVal sRecordType As String, ByRef DropsFaild As List(Of String)) As Boolean
    End Interface
End Namespace
