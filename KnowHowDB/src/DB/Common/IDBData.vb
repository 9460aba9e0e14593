' Declares the data-access contract for knowledge records. It covers creating, saving, opening,
' locking, moving, copying and deleting records, along with their authorizations, links,
' favorites, history, recycle bin, import and search. Most members return a Boolean and pass
' results back through ByRef parameters, so the implementation may replace the caller's collection
' or model variable. SaveRecord, CloseRecord and DeleteActiveRecord take no record ID, so they act
' on record state the implementation holds. The recycle-bin list members likewise share a list
' that lives inside the implementation.
Imports KnowHowDB.Model.DB
Imports System.Windows.Forms

Namespace DB.Common
    Public Interface IDBData

#Region "Properties"
        ''' <summary>
        ''' Both accessors are part of the contract, so callers as well as the implementation may
        ''' replace this record model.
        ''' </summary>
        Property ActiveRecord() As modKnowHowItem
        Property Desktop() As modKnowHowItem
#End Region

#Region "Method Record"
        ''' <summary>
        ''' The caller supplies the new record's Guid and its category Guid, so the ID is created
        ''' before the call. CurrentEntryValues is ByRef, so the implementation may hand back a
        ''' different model object.
        ''' </summary>
        Function MakeNewEntry(ByVal guidNewGuid As Guid, ByVal guidCategoryID As Guid, ByVal sRecordType As String, ByVal sTitle As String, ByVal sFullPath As String, _
                                    ByVal sDivers As String, ByVal sDiversJustText As String, ByVal sSpecialText As String, ByRef CurrentEntryValues As modKnowHowItem) As Boolean
        ''' <summary>
        ''' Unlike UpdateRecord, this takes no record ID and so works on a record the implementation
        ''' already holds. It is the only save member that also receives a view percentage.
        ''' </summary>
        Function SaveRecord(ByVal sTitle As String, ByVal sDivers As String, ByVal sDiversJustText As String, ByVal sSpecialText As String, ByVal bSaveIntoHistory As Boolean, ByVal iViewPercentage As Integer) As Boolean
        Function UpdateRecord(ByVal guidRecordID As Guid, ByVal sTitle As String, ByVal sDivers As String, ByVal sDiversJustText As String, ByVal sSpecialText As String, ByVal bSaveIntoHistory As Boolean) As Boolean
        Sub AbortFunction()
        Function MoveRecordsToRecycledBin(ByVal DeleteItems As List(Of modKnowHowItemShort)) As Boolean
        Function DeleteActiveRecord() As Boolean
        Function LockRecords(ByVal guidRecordIDs As List(Of Guid), ByVal guidUserID As Guid, ByVal sUserName As String) As Boolean
        Function CloseRecord() As Boolean
        ''' <summary>
        ''' Takes the title, divers and special text but not the just-text variant, so any change
        ''' check can compare only those three values.
        ''' </summary>
        Function CheckIfRecordMustBeSaved(ByVal sTitle As String, ByVal sDivers As String, ByVal sSpecialText As String) As Boolean
        ''' <summary>
        ''' ProgressBar defaults to Nothing, so an implementation must work without one. The list
        ''' view is passed ByRef and may be replaced.
        ''' </summary>
        Function FillListView(ByVal KnowHowSearchForItem As modKnowHowSearchForItem, ByRef lstListView As ListView, Optional ByRef ProgressBar As ProgressBar = Nothing) As Boolean
        Function OpenRecord(ByVal guidRecordID As Guid, ByRef KnowHowItem As modKnowHowItem) As Boolean
        Function GetSortOrderNumber(ByVal sRecordType As String) As Integer
        Function GetHistoryItems(ByVal guidRecordID As Guid, ByRef KnowHowItems As Collections.Generic.Dictionary(Of Guid, modKnowHowItem)) As Boolean
        Function GetHistoryRecord(ByVal guidKnowHowHistoryID As Guid) As modKnowHowItem
        ''' <summary>
        ''' Returns Object rather than a Boolean like its neighbours. The entries themselves come
        ''' back through the ByRef list.
        ''' </summary>
        Function GetEntriesUnderThisCategory(ByVal guidRecordID As Guid, ByVal sTitle As String, ByVal bRecordIsDesktop As Boolean, ByRef KnowHowItems As List(Of modKnowHowItem)) As Object
        Function GetRecycledItems(ByRef KnowHowRecordsRecyled As Collections.Generic.Dictionary(Of Guid, modKnowHowItem)) As Boolean
        Function UpdateTitle(ByVal guidRecordID As Guid, ByVal sTitle As String) As Boolean
        Function DislockRecordsWithGuid(ByRef guidRecordIDs As List(Of Guid)) As Boolean
        Function DislockAllRecordsWithCurrentUser(ByVal guidUserID As Guid) As Boolean
        Function AddLink(ByVal guidLinkID As Guid, ByVal guidRecordID As Guid, ByVal sName As String, ByVal sLocation As String, ByVal guidLinkToRecordID As Guid, ByVal sDescription As String, ByVal iNumber As Integer, ByVal iTypeID As Integer, ByVal sRecordType As String, ByVal bCopyAndReference As Boolean) As Boolean
        Function UpdateLink(ByVal guidLinkID As Guid, ByVal guidRecordID As Guid, ByVal sName As String, ByVal sLocation As String, ByVal guidLinkToRecordID As Guid, ByVal sDescription As String, ByVal iNumber As Integer, ByVal iTypeID As Integer, ByVal sRecordType As String, ByVal bCopyAndReference As Boolean) As Boolean
        ''' <summary>
        ''' This overload changes only the link's location, for callers that lack the other link
        ''' fields.
        ''' </summary>
        Function UpdateLink(ByVal guidLinkID As Guid, ByVal sLocation As String) As Boolean
        Function MoveEntryToCategory(ByVal guidEntryID As Guid, ByVal guidNewCategoryID As Guid) As Boolean

#End Region

#Region "Method Authorisation"
        Function AddAuthorization(ByRef AuthorizationItem As modAuthorization) As Boolean
        ''' <summary>
        ''' Both GetAuthorization overloads take a Guid and then a ByRef output. The output's type
        ''' (a list or a single item) selects the overload, and with it whether the Guid is a record
        ''' ID or an authorization ID.
        ''' </summary>
        Function GetAuthorization(ByVal guidRecordID As Guid, ByRef AuthorizationList As List(Of modAuthorization)) As Boolean
        Function GetAuthorization(ByVal guidAuthorizationID As Guid, ByRef AuthorizationItem As modAuthorization) As Boolean
        Function SaveAuthorization(ByVal guidAuthorizationID As Guid, _
                                   ByVal bAuthorizationFull As Boolean, ByVal bAuthorizationNew As Boolean, ByVal bAuthorizationEdit As Boolean, _
                                   ByVal bAuthorizationDelete As Boolean, ByVal bAuthorizationRead As Boolean, ByVal bAuthorizationAuthorization As Boolean) As Boolean
        Function RemoveAuthorization(ByVal guidAuthorizationID As Guid) As Boolean
        Function GetMaxAuthorization(ByVal guidRecordID As Guid, ByRef MaxAuthorization As modAuthorization) As Boolean
        Function GetWorkspace(ByRef WorkspaceList As Collections.Generic.Dictionary(Of Guid, modKnowHowItem)) As Boolean
        Function OvertakeAuthorization(ByVal guidRecordID As Guid, ByRef AuthorizationList As List(Of modAuthorization)) As Boolean
#End Region

#Region "Method RecycledBin"
        Function EmptyRecycledBin(ByRef EmptyList As List(Of modKnowHowItemShort)) As Boolean
        ''' <summary>
        ''' Works with GetRecursiveList and SetNewRecursiveList on a list that is never passed in,
        ''' so all three calls must go to the same implementation instance.
        ''' </summary>
        Function PutRecordsToRecursiveList(ByVal guidRecordID As Guid) As Boolean
        Function GetRecursiveList() As List(Of modKnowHowItemShort)
        Sub SetNewRecursiveList()
        Function RestoreItems(ByRef RestoreList As List(Of modKnowHowItemShort)) As Boolean
#End Region

#Region "Method Category"
        Function GetAllCategories(ByVal bWithDesktopCategory As Boolean, ByRef Categories As Collections.Generic.Dictionary(Of Guid, modKnowHowItemShort)) As Boolean
        Function GetRecord(ByVal guidRecordID As Guid, ByVal bWithLinks As Boolean, ByVal bWithMaxAuthorization As Boolean, ByRef KnowHowItem As modKnowHowItem) As Boolean
        Function GetRecord(ByVal guidRecordID As Guid, ByRef KnowHowItemShort As modKnowHowItemShort) As Boolean
        Function CheckIfRemoveAuthorizationIsAllowed(ByVal guidRecordID As Guid, ByVal guidUserGroupID As Guid) As Boolean
#End Region

#Region "Method Favorit"
        Function GetFavorites(ByRef Favorites As List(Of modFavorit)) As Boolean
        Function AddFavorits(ByRef Favorits As List(Of modFavorit), ByVal guidUserID As Guid) As Boolean
        Function RemoveFavorits(ByRef Favorits As List(Of Guid)) As Boolean
#End Region

#Region "Method Links"
        Function GetLinks(ByVal guidRecordID As Guid, ByRef Links As List(Of modLinks)) As Boolean
        Function DeleteLinks(ByRef LinkList As List(Of Guid)) As Boolean
        Function GetMediaNameList(ByRef MediaNameList As List(Of String)) As Boolean
        Function GetMediaLocationList(ByRef MediaLocationList As List(Of String)) As Boolean
#End Region

#Region "Method Import"
        ''' <summary>
        ''' bKnowHowIDIsGuid states which kind of source ID is in play, and separate ByRef lists
        ''' exist for Guid and Integer IDs. The progress form is passed ByRef so the import can
        ''' drive it.
        ''' </summary>
        Function ImportFromKnowHowDB(ByRef IDBDataImport As Import.Common.IDBDataImport, ByVal bKnowHowIDIsGuid As Boolean, ByVal bWithCategories As Boolean, ByVal guidImportInCategory As Guid, ByRef frmProgress As View.Forms.frmProgress, ByRef ImportIDListGuid As List(Of Guid), ByRef ImportIDListInteger As List(Of Integer), ByVal sImportVersion As String) As Boolean
#End Region

#Region "Method Drag Drop"
        ''' <summary>
        ''' Takes both a user name and a user ID, as LockRecords does.
        ''' </summary>
        Function MoveRecords(ByRef DragKnowHowItemList As List(Of modDragKnowHowItem), ByVal guidDestinationRecordID As Guid, ByVal sUserName As String, ByVal guidUserID As Guid) As Boolean
#End Region

#Region "Method OnStartApplication"
        Function GetFullPathOfRecord(ByVal guidRecordID As Guid) As String
        Function CheckOrCreateDesktopAndRecyledBinInDB() As Boolean
        Function FillNodes(ByRef CategoryNode As modTreeNode, ByRef TreeView As TreeView, ByVal bFillOnlyCategories As Boolean) As Boolean
#End Region

#Region "Method History"
        Function GetCategoryOfRecord(ByVal guidRecordID As Guid, ByRef KnowHowItemShort As modKnowHowItemShort) As Boolean
        Function RecoverHistoryRecord(ByVal guidKnowHowHistoryID As Guid, ByVal guidKnowHowRecordID As Guid) As Boolean
        Function DeleteHistorySelectedItems(ByRef DeleteList As List(Of Guid)) As Boolean
        Function CheckIfRecordExist(ByVal guidRecordID As Guid) As Boolean
        Function DeleteHistoryItems(ByVal dateUntilDate As Date) As Boolean
#End Region

#Region "Method OnStartup"
        Function CheckIfRecordIsDeleted(ByVal guidRecordID As Guid) As Boolean
        ''' <summary>
        ''' Takes no arguments, so it can only draw on state the implementation already holds, such
        ''' as the Desktop property.
        ''' </summary>
        Sub SetDesktop()
#End Region

#Region "Method System"
        Function GetMaxLinkNumber() As Integer
        Function GetAmountRecordsForLicense() As Integer
#End Region

#Region "Method Copy and Reference"
        ''' <summary>
        ''' Uses the same drag-item list type as MoveRecords but takes no user arguments.
        ''' </summary>
        Function CopyRecords(ByRef DragKnowHowItemList As List(Of modDragKnowHowItem), ByVal guidDestinationRecordID As Guid) As Boolean
#End Region

#Region "Search"
        Function SearchLinks(ByVal sSearchText As String, ByRef LinkList As List(Of modLinks)) As Boolean
        ''' <summary>
        ''' Found files come back through the ByRef list. ListOfFoundFiles below exposes a list of
        ''' the same type as a property.
        ''' </summary>
        Function SearchInLinkFile(ByVal sIndexService As String, ByVal KnowHowSearchForItem As modKnowHowSearchForItem, ByRef sListOfFoundFiles As List(Of String)) As Boolean
        Property ListOfFoundFiles() As List(Of String)
#End Region


    End Interface
End Namespace
