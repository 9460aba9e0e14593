' Handles per-record data work: edit locks with a timed renewal, moving records and whole
' categories to the recycled bin, reading history and recycled entries, listing the contents of a
' category filtered by read authorization, and storing links with optional file copying. Many
' methods hand the SQL work to DB_-prefixed helpers and then map reader rows into modKnowHowItem
' objects. ActiveRecord is the shared state: several methods read it, reset it or flag it. The two
' lock fields connect RecordLockingThread with its timer callback. Each method catches its own
' exceptions, logs them through clsLogError with m_ILogError, and returns False, Nothing or 0
' instead of throwing.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports ch.daltador.utils.Log.[Error]
Imports KnowHowDB.Model.DB

Namespace DB.Common

    Partial Public MustInherit Class clsDBBaseImpl
        Implements IDBData, IDBSystem

#Region "private variables"

        ''' <summary>
        ''' Scratch list shared by the instance that PutRecordsToRecursiveList fills for one
        ''' category and DB_MoveRecordsToRecycledBin consumes; because each category overwrites it,
        ''' the three calls in MoveRecordsToRecycledBin must stay together and in that order.
        ''' </summary>
        Private m_RecursiveItemList As List(Of modKnowHowItemShort)

        ''' <summary>
        ''' One-shot timer that renews the edit lock of the open record; RecordLockingThread
        ''' disposes it before creating a new one, so at most one renewal is pending per instance.
        ''' </summary>
        Private m_tmrRecordIsStillOpen As Threading.Timer
        ''' <summary>
        ''' Record the pending timer was armed for; the callback compares it with
        ''' ActiveRecord.RecordID so that a timer left over from an earlier record renews nothing.
        ''' </summary>
        Private m_guidActiveRecordRIDForRecordLocking As Guid

        ''' <summary>
        ''' 8 * 60 * 1000 = 480,000 ms. The SQL Server lock query in LockRecords lets another user
        ''' take a lock older than 10 minutes, so renewing every 8 minutes keeps the lock fresh with
        ''' a 2-minute margin; raising this past that window would let others open the same record.
        ''' </summary>
        Private Const i_LOCKINGCHECKTIME As Integer = 8 * 60 * 1000   '8 min
#End Region

#Region "IDBData"

        ''' <summary>
        ''' Locks the Records for Editing by one User
        ''' returns true or false if the Locking was successful
        ''' </summary>
        ''' <param name="guidRecordIDs"></param>
        ''' <param name="guidUserID"></param>
        ''' <param name="sUserName"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function LockRecords(ByVal guidRecordIDs As List(Of Guid), _
                                    ByVal guidUserID As Guid, _
                                    ByVal sUserName As String) As Boolean Implements IDBData.LockRecords
            ' Returns True only when the total of modified rows equals the number of requested
            ' IDs, so one record held by someone else makes the whole call False, while the
            ' records that did lock stay locked. An empty list gives 0 = 0 and returns True.
            Try
                Dim lockedRecCounter As Integer = 0
                Dim lockedRecCount As Integer = 0

                ' Each record is locked by its own UPDATE, so the affected-row count of each
                ' command tells whether that record was taken.
                For Each guidRecId As Guid In guidRecordIDs
                    Dim oDBContainer As New modDBComContainer

                    Select Case DBInformation.DBType
                        Case DBTypeList.Access
                            ' Access form of the conditional update: stamps date and user only
                            ' when the record is unlocked, its lock is older than the limit given
                            ' by the date literal, or the caller already holds it.
                            oDBContainer.CommandText = "Update T_KnowHow Set T_KnowHow_LockingDate = now(), T_KnowHow_LockingUserID = @0, T_KnowHow_LockingUserName = @1 Where ( (T_KnowHow_RecordID = @2) and (T_KnowHow_LockingDate is null or T_KnowHow_LockingDate < NOW()-#00.10.00# or T_KnowHow_LockingUserID = @3) )"
                        Case DBTypeList.SqlServer
                            ' The row changes only if it is unlocked, was locked more than 10
                            ' minutes ago, or is already locked by this user. Example: user B
                            ' locked it 5 minutes ago and user A calls; none of the three holds, 0
                            ' rows change, and A gets False.
                            oDBContainer.CommandText = "Update T_KnowHow Set T_KnowHow_LockingDate = {fn now() }, T_KnowHow_LockingUserID = @0, T_KnowHow_LockingUserName = @1 Where ( (T_KnowHow_RecordID = @2) and (T_KnowHow_LockingDate is null or T_KnowHow_LockingDate < DateAdd(mi, -10, getdate()) or T_KnowHow_LockingUserID = @3) )"
                    End Select
                    ' Parameters "0" to "3" fill @0 to @3; the user ID is passed twice because it
                    ' is both the new lock owner and the owner test that lets a user renew their
                    ' own lock.
                    oDBContainer.ParameterValues.Add(New modDBParameter("0", guidUserID))
                    oDBContainer.ParameterValues.Add(New modDBParameter("1", sUserName))
                    oDBContainer.ParameterValues.Add(New modDBParameter("2", guidRecId))
                    oDBContainer.ParameterValues.Add(New modDBParameter("3", guidUserID))

                    ' A failed command adds nothing to the counter, so it shows up as a False
                    ' result rather than as an exception.
                    If ExecuteCommand(oDBContainer) Then
                        ' Rows changed for this record; 0 when another user's fresh lock blocked
                        ' the update.
                        lockedRecCount = oDBContainer.NumberOfModifiedRowsReturnValue
                        lockedRecCounter += lockedRecCount
                    End If
                Next

                ' Example: three IDs where the second is held by another user give 1 + 0 + 1 = 2,
                ' not 3, so the result is False.
                If lockedRecCounter = guidRecordIDs.Count Then
                    Return True
                Else : Return False
                End If

            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImpl", "LockRecords", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function


        ''' <summary>
        ''' If a Record is open in the Editor, then record locking has to take
        ''' the Lock after a Time period of 8 min. Otherwise other users
        ''' thinks that the record is not used and they can open the same record
        ''' there is a global timer declared (m_tmrRecordIsStillOpen)
        ''' </summary>
        ''' <param name="RecordRID"></param>
        ''' <remarks></remarks>
        Private Sub RecordLockingThread(ByVal RecordRID As Guid)
            Try
                ' Disposing the previous timer first keeps renewal to the newest record; without
                ' it an older timer would keep firing on its own schedule.
                If (Not m_tmrRecordIsStillOpen Is Nothing) Then
                    m_tmrRecordIsStillOpen.Dispose()
                End If

                ' Set before the timer is created so the callback always compares against the
                ' record this timer belongs to.
                m_guidActiveRecordRIDForRecordLocking = RecordRID
                ' Due time i_LOCKINGCHECKTIME with period Timeout.Infinite makes a one-shot timer;
                ' repetition comes only from the callback calling this method again. The state
                ' value 0 is never read by the callback.
                m_tmrRecordIsStillOpen = New Threading.Timer(AddressOf RecordLockingTimerFinished, 0, i_LOCKINGCHECKTIME, System.Threading.Timeout.Infinite)
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImpl", "RecordLockingThread", "", True, m_ILogError, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Is executed from Timer and Locks the record
        ''' so other user cannot edit the same record, because it is already open
        ''' in the Modificator
        ''' </summary>
        ''' <param name="state"></param>
        ''' <remarks></remarks>
        Private Sub RecordLockingTimerFinished(ByVal state As Object)
            ' Runs on a thread-pool thread after the due time, not on the thread that opened the
            ' record.
            Try
                ' If a different record, or none, is active now, the chain stops here and no new
                ' timer is armed, so the stored lock ages past the 10-minute limit.
                If m_guidActiveRecordRIDForRecordLocking.Equals(ActiveRecord.RecordID) Then
                    Dim RecordRIDList As New List(Of Guid)
                    RecordRIDList.Add(ActiveRecord.RecordID)

                    ' The result of LockRecords is ignored; the timer is re-armed even if the
                    ' renewal changed no row.
                    LockRecords(RecordRIDList, LogedInUser.TS_User_UserID, LogedInUser.TS_User_UserName)

                    ' RecordLockingThread disposes this timer and arms a fresh one for another 8
                    ' minutes, so renewal continues for as long as the same record stays active.
                    RecordLockingThread(ActiveRecord.RecordID)
                End If
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImpl", "RecordLockingTimerFinished", "", True, m_ILogError, ex)
            End Try
        End Sub

        ''' <summary>
        ''' deletes entries from Table T_KnowHow and moves the entries to
        ''' table T_KnowHowRecycledBin
        ''' adds the RecordID to the recursive list
        ''' </summary>
        ''' <param name="DeleteItems"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function MoveRecordsToRecycledBin(ByVal DeleteItems As List(Of modKnowHowItemShort)) As Boolean Implements IDBData.MoveRecordsToRecycledBin
            ' Stops at the first failure and returns False; items earlier in the list stay in the
            ' recycled bin because nothing here moves them back.
            Try

                For Each item As modKnowHowItemShort In DeleteItems
                    ' Items of type "r" and "d" are never moved; only categories ("c") and all
                    ' other types are.
                    If item.RecordType = "r" Or item.RecordType = "d" Then
                        'ignore
                    ElseIf item.RecordType = "c" Then
                        'all entries under this category with this ID must be deleted
                        SetNewRecursiveList()
                        ' For a category, the items under it are collected into
                        ' m_RecursiveItemList and moved first, and the category itself is moved
                        ' only afterwards, so a failure while moving the children leaves the
                        ' category in place.
                        If PutRecordsToRecursiveList(item.RecordID) Then
                            If DB_MoveRecordsToRecycledBin(m_RecursiveItemList) Then
                                'by selecting record is already false
                                'only deleting of an category
                                If Not DB_MoveRecordToRecycledBin(item.RecordID) Then
                                    Return False
                                End If
                            Else
                                Return False
                            End If
                        Else
                            Return False
                        End If
                    Else
                        ' Any type other than "c", "r" and "d" is moved on its own, with no child
                        ' lookup.
                        If Not DB_MoveRecordToRecycledBin(item.RecordID) Then
                            Return False
                        End If
                    End If

                    ' Flags the open record when it is among the items; this check runs for every
                    ' item, including the skipped "r" and "d" ones.
                    If item.RecordID = ActiveRecord.RecordID Then
                        ActiveRecord.RecordIsDeleted = True
                    End If
                Next

                Return True
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImpl", "MoveRecordsToRecycledBin", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function


        ''' <summary>
        ''' moves the actual opened record to the recycled bin
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function DeleteActiveRecord() As Boolean Implements IDBData.DeleteActiveRecord
            Try

                ' Moves only the active record ID itself: unlike MoveRecordsToRecycledBin, it
                ' gathers no children for a category and does not set
                ' ActiveRecord.RecordIsDeleted.
                If Not DB_MoveRecordToRecycledBin(ActiveRecord.RecordID) Then
                    Return False
                End If

                Return True
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImpl", "DeleteActiveRecord", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function


        ''' <summary>
        ''' Returns False only when clearing ActiveRecord throws.
        ''' </summary>
        Public Function CloseRecord() As Boolean Implements IDBData.CloseRecord
            Try
                'in sub class will be done more

                'clear all entries for next entry
                ActiveRecord.ClearAllValues()
                Return True
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImpl", "CloseRecord", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Returns True only for a loaded record of a type other than "c", "r" or "d" whose title,
        ''' divers or special text differs from the editor values. VB string comparison treats
        ''' Nothing and "" as equal, so a Nothing argument against an empty stored value does not
        ''' count as a change. Example: stored title "A" and editor "A", but divers "x" against "y",
        ''' gives True.
        ''' </summary>
        Public Function CheckIfRecordMustBeSaved(ByVal sTitle As String, ByVal sDivers As String, ByVal sSpecialText As String) As Boolean Implements IDBData.CheckIfRecordMustBeSaved
            Try

                'if record is not saved or deleted
                If Not (ActiveRecord.RecordID = Guid.Empty) Then
                    ' Categories and "r" and "d" records never need a save, whatever the texts
                    ' are.
                    If ActiveRecord.RecordType = "c" Or ActiveRecord.RecordType = "r" Or ActiveRecord.RecordType = "d" Then
                        Return False
                    End If

                    If sTitle <> ActiveRecord.Title Or sDivers <> ActiveRecord.Divers Or sSpecialText <> ActiveRecord.SpecialText Then
                        Return True
                    End If

                    'record is not modificated
                    Return False
                End If

                'record is not loaded
                Return False
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImpl", "CheckIfRecordMustBeSaved", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Categories sort first with 1; every other value, including Nothing or an unknown type,
        ''' gets 2. 0 can come only from the catch.
        ''' </summary>
        Public Function GetSortOrderNumber(ByVal sRecordType As String) As Integer Implements IDBData.GetSortOrderNumber
            Try
                Select Case sRecordType
                    Case "c" 'category
                        Return 1
                    Case Else 'entry or desktop
                        Return 2
                End Select
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImpl", "GetSortOrderNumber", "", True, m_ILogError, ex)
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Adds one summary item per history row to the caller's dictionary, keyed by history ID;
        ''' the dictionary is added to, not created, so it must already exist.
        ''' </summary>
        Public Function GetHistoryItems(ByVal guidRecordID As System.Guid, ByRef KnowHowItems As Generic.Dictionary(Of System.Guid, modKnowHowItem)) As Boolean Implements IDBData.GetHistoryItems
            Dim dr As System.Data.Common.DbDataReader = Nothing
            Try
                If DB_GetHistoryItems(guidRecordID, dr) Then
                    Do While dr.Read
                        ' The list leaves out the special text and divers columns;
                        ' GetHistoryRecord reads them for a single version.
                        Dim KnowHowItem As New modKnowHowItem

                        ' Each DBNull column is replaced by a neutral default (Guid.Empty, "" or
                        ' Date.MinValue), so callers never receive DBNull.
                        If dr.Item("T_KnowHowHistory_KnowHowHistoryID") Is System.DBNull.Value Then KnowHowItem.HistoryID = Guid.Empty Else KnowHowItem.HistoryID = dr.Item("T_KnowHowHistory_KnowHowHistoryID")
                        If dr.Item("T_KnowHowHistory_RecordID") Is System.DBNull.Value Then KnowHowItem.RecordID = Guid.Empty Else KnowHowItem.RecordID = dr.Item("T_KnowHowHistory_RecordID")
                        If dr.Item("T_KnowHowHistory_Title") Is System.DBNull.Value Then KnowHowItem.Title = "" Else KnowHowItem.Title = dr.Item("T_KnowHowHistory_Title")
                        If dr.Item("T_KnowHowHistory_FullPath") Is System.DBNull.Value Then KnowHowItem.FullPath = "" Else KnowHowItem.FullPath = dr.Item("T_KnowHowHistory_FullPath")
                        If dr.Item("T_KnowHowHistory_UserName") Is System.DBNull.Value Then KnowHowItem.UserName = "" Else KnowHowItem.UserName = dr.Item("T_KnowHowHistory_UserName")
                        If dr.Item("T_KnowHowHistory_InsertDate") Is System.DBNull.Value Then KnowHowItem.InsertDate = Date.MinValue Else KnowHowItem.InsertDate = dr.Item("T_KnowHowHistory_InsertDate")
                        If dr.Item("T_KnowHowHistory_ModByUserName") Is System.DBNull.Value Then KnowHowItem.ModByUserName = "" Else KnowHowItem.ModByUserName = dr.Item("T_KnowHowHistory_ModByUserName")
                        If dr.Item("T_KnowHowHistory_ModDate") Is System.DBNull.Value Then KnowHowItem.ModDate = Date.MinValue Else KnowHowItem.ModDate = dr.Item("T_KnowHowHistory_ModDate")

                        ' Rows with a null history ID are built but dropped. A repeated ID makes
                        ' Dictionary.Add throw; the catch then closes the reader and returns
                        ' False, and the rows already added stay in the dictionary.
                        If Not dr.Item("T_KnowHowHistory_KnowHowHistoryID") Is System.DBNull.Value Then KnowHowItems.Add(dr.Item("T_KnowHowHistory_KnowHowHistoryID"), KnowHowItem)
                    Loop
                    ' The reader is closed here on success and in the catch on failure; when
                    ' DB_GetHistoryItems returns False, dr is not touched.
                    dr.Close()
                    Return True
                Else : Return False
                End If
            Catch ex As Exception
                If dr IsNot Nothing AndAlso Not dr.IsClosed Then
                    dr.Close()
                End If
                clsLogError.ErrorOccured("clsDBBaseImpl", "GetHistoryItems", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Returns Nothing only when DB_GetHistoryRecord fails or an exception occurs; a query with
        ''' no rows returns an empty modKnowHowItem, and with several rows the last one overwrites
        ''' the earlier values.
        ''' </summary>
        Public Function GetHistoryRecord(ByVal guidKnowHowHistoryID As System.Guid) As modKnowHowItem Implements IDBData.GetHistoryRecord
            Dim dr As System.Data.Common.DbDataReader = Nothing
            Try
                Dim KnowHowItem As New modKnowHowItem
                If DB_GetHistoryRecord(guidKnowHowHistoryID, dr) Then
                    Do While dr.Read
                        If dr.Item("T_KnowHowHistory_KnowHowHistoryID") Is System.DBNull.Value Then KnowHowItem.HistoryID = Guid.Empty Else KnowHowItem.HistoryID = dr.Item("T_KnowHowHistory_KnowHowHistoryID")
                        If dr.Item("T_KnowHowHistory_RecordID") Is System.DBNull.Value Then KnowHowItem.RecordID = Guid.Empty Else KnowHowItem.RecordID = dr.Item("T_KnowHowHistory_RecordID")
                        If dr.Item("T_KnowHowHistory_Title") Is System.DBNull.Value Then KnowHowItem.Title = "" Else KnowHowItem.Title = dr.Item("T_KnowHowHistory_Title")
                        ' Unlike GetHistoryItems, the single-version read also loads the special
                        ' text and divers.
                        If dr.Item("T_KnowHowHistory_SpecialText") Is System.DBNull.Value Then KnowHowItem.SpecialText = "" Else KnowHowItem.SpecialText = dr.Item("T_KnowHowHistory_SpecialText")
                        If dr.Item("T_KnowHowHistory_FullPath") Is System.DBNull.Value Then KnowHowItem.FullPath = "" Else KnowHowItem.FullPath = dr.Item("T_KnowHowHistory_FullPath")
                        If dr.Item("T_KnowHowHistory_Divers") Is System.DBNull.Value Then KnowHowItem.Divers = "" Else KnowHowItem.Divers = dr.Item("T_KnowHowHistory_Divers")
                        If dr.Item("T_KnowHowHistory_UserName") Is System.DBNull.Value Then KnowHowItem.UserName = "" Else KnowHowItem.UserName = dr.Item("T_KnowHowHistory_UserName")
                        If dr.Item("T_KnowHowHistory_InsertDate") Is System.DBNull.Value Then KnowHowItem.InsertDate = Date.MinValue Else KnowHowItem.InsertDate = dr.Item("T_KnowHowHistory_InsertDate")
                        If dr.Item("T_KnowHowHistory_ModByUserName") Is System.DBNull.Value Then KnowHowItem.ModByUserName = "" Else KnowHowItem.ModByUserName = dr.Item("T_KnowHowHistory_ModByUserName")
                        If dr.Item("T_KnowHowHistory_ModDate") Is System.DBNull.Value Then KnowHowItem.ModDate = Date.MinValue Else KnowHowItem.ModDate = dr.Item("T_KnowHowHistory_ModDate")
                    Loop
                    dr.Close()
                    Return KnowHowItem
                Else : Return Nothing
                End If
            Catch ex As Exception
                If dr IsNot Nothing AndAlso Not dr.IsClosed Then
                    dr.Close()
                End If
                clsLogError.ErrorOccured("clsDBBaseImpl", "GetHistoryRecord", "", True, m_ILogError, ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' gets the records which are under this category
        ''' for one level
        ''' if guidRecordID is a desktop entry, the records 
        ''' must be taken which are not under a category
        ''' 
        ''' On actual class the ActiveRecord Object is loaded
        ''' with the Information from the Category or Desktop
        ''' </summary>
        ''' <param name="guidRecordID"></param>
        ''' <param name="sTitle"></param>
        ''' <param name="bRecordIsDesktop"></param>
        ''' <param name="KnowHowItems"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetEntriesUnderThisCategory(ByVal guidRecordID As Guid, ByVal sTitle As String, ByVal bRecordIsDesktop As Boolean, ByRef KnowHowItems As List(Of modKnowHowItem)) Implements IDBData.GetEntriesUnderThisCategory
            Dim dr As System.Data.Common.DbDataReader = Nothing

            'whole categories legend
            Dim kdocWholeCategories As New modDBComContainer
            ' Both containers are declared outside the Try so the catch can close whichever reader
            ' is still open.
            Dim RecycledBinKdocWholeCategories As New modDBComContainer

            Try
                ' Three result sets are merged into KnowHowItems: the direct children of
                ' guidRecordID and, for a desktop only, the rows of the queries built by
                ' GetSqlString_RecordsWhichCategoryNotExists and
                ' GetSqlString_RecordsWhichCategoryInRecyledBin. A row is kept only when the user
                ' has read authorization.
                If DB_GetEntriesUnderThisCategory(guidRecordID, dr) Then
                    Do While dr.Read
                        Dim KnowHowItem As New modKnowHowItem
                        If Not ReadKnowHowItem2(dr, KnowHowItem) Then
                            dr.Close()
                            Return False
                        End If

                        Dim objMaxAuth As modAuthorization = New modAuthorization
                        ' A failed authorization lookup counts as no read access, so the item is
                        ' hidden rather than shown.
                        If Not GetMaxAuthorization(KnowHowItem.RecordID, objMaxAuth) Then objMaxAuth.AuthorizationRead = False

                        ' Items are appended in reader order to the list the caller passed in; it
                        ' is not cleared first, so any existing items stay in front.
                        If objMaxAuth.AuthorizationRead Then KnowHowItems.Add(KnowHowItem)
                    Loop
                    dr.Close()

                    ' Only a desktop pulls in these extra rows; a normal category lists its direct
                    ' children only.
                    If bRecordIsDesktop Then

                        kdocWholeCategories.CommandText = GetSqlString_RecordsWhichCategoryNotExists(False)

                        If GetDataReader(kdocWholeCategories) Then
                            Do While kdocWholeCategories.DataReader.Read
                                Dim KnowHowItem As New modKnowHowItem
                                ' A row read failure here returns False with KnowHowItems partly
                                ' filled and ActiveRecord not yet reset.
                                If Not ReadKnowHowItem2(kdocWholeCategories.DataReader, KnowHowItem) Then Return False

                                Dim objMaxAuth As modAuthorization = New modAuthorization
                                If Not GetMaxAuthorization(KnowHowItem.RecordID, objMaxAuth) Then objMaxAuth.AuthorizationRead = False

                                If objMaxAuth.AuthorizationRead Then KnowHowItems.Add(KnowHowItem)
                            Loop
                            kdocWholeCategories.DataReader.Close()
                        Else : Return False
                        End If

                        '---------------------------------------------------------
                        'RecycledBin
                        '---------------------------------------------------------
                        RecycledBinKdocWholeCategories.CommandText = GetSqlString_RecordsWhichCategoryInRecyledBin(False)

                        If GetDataReader(RecycledBinKdocWholeCategories) Then
                            Do While RecycledBinKdocWholeCategories.DataReader.Read
                                Dim KnowHowItem As New modKnowHowItem
                                If Not ReadKnowHowItem2(RecycledBinKdocWholeCategories.DataReader, KnowHowItem) Then Return False

                                Dim objMaxAuth As modAuthorization = New modAuthorization
                                If Not GetMaxAuthorization(KnowHowItem.RecordID, objMaxAuth) Then objMaxAuth.AuthorizationRead = False

                                If objMaxAuth.AuthorizationRead Then KnowHowItems.Add(KnowHowItem)
                            Loop
                            RecycledBinKdocWholeCategories.DataReader.Close()
                        Else : Return False
                        End If
                    End If

                    'clear the whole container
                    ActiveRecord.ClearAllValues()

                    'set the values
                    ActiveRecord.RecordID = guidRecordID
                    ' ActiveRecord is cleared and refilled only after all reads have succeeded, so
                    ' any False return leaves it holding the previous record.
                    ActiveRecord.Title = sTitle
                    ' The result is ignored, so a failed authorization lookup still lets the
                    ' method return True.
                    GetMaxAuthorization(guidRecordID, ActiveRecord.MaxAuthorization)

                    If bRecordIsDesktop Then
                        ' A type of "d" or "c" here makes CheckIfRecordMustBeSaved report that no
                        ' save is needed while this category or desktop is shown.
                        ActiveRecord.RecordType = "d"
                    Else
                        ActiveRecord.RecordType = "c"
                    End If
                    Return True
                Else : Return False
                End If
            Catch ex As Exception
                ' Closes only readers that exist and are still open, which covers a failure at any
                ' of the three stages.
                If dr IsNot Nothing AndAlso Not dr.IsClosed Then
                    dr.Close()
                End If
                If Not kdocWholeCategories.DataReader Is Nothing AndAlso Not kdocWholeCategories.DataReader.IsClosed Then
                    kdocWholeCategories.DataReader.Close()
                End If
                If Not RecycledBinKdocWholeCategories.DataReader Is Nothing AndAlso Not RecycledBinKdocWholeCategories.DataReader.IsClosed Then
                    RecycledBinKdocWholeCategories.DataReader.Close()
                End If
                clsLogError.ErrorOccured("clsDBBaseImpl", "GetEntriesUnderThisCategory", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Fills the caller's dictionary, keyed by T_KnowHow_RecordID, with the recycled items the
        ''' user may read; items of type "d" and "r" are included whatever their authorization.
        ''' </summary>
        Public Function GetRecycledItems(ByRef KnowHowRecordsRecyled As System.Collections.Generic.Dictionary(Of System.Guid, modKnowHowItem)) As Boolean Implements IDBData.GetRecycledItems
            Dim dr As System.Data.Common.DbDataReader = Nothing
            Try
                If DB_GetRecycledItems(dr) Then
                    Do While dr.Read
                        Dim KnowHowItem As New modKnowHowItem
                        If Not ReadKnowHowItem2(dr, KnowHowItem) Then
                            dr.Close()
                            Return False
                        End If

                        Dim objMaxAuth As modAuthorization = New modAuthorization
                        ' A failed lookup counts as no read access, which hides the item unless
                        ' its type is "d" or "r".
                        If Not GetMaxAuthorization(KnowHowItem.RecordID, objMaxAuth) Then objMaxAuth.AuthorizationRead = False

                        If objMaxAuth.AuthorizationRead Or _
                            KnowHowItem.RecordType = "d" Or _
                            KnowHowItem.RecordType = "r" Then
                            ' Rows with a null record ID are skipped; a repeated ID makes Add
                            ' throw, and the method returns False through the catch.
                            If Not dr.Item("T_KnowHow_RecordID") Is System.DBNull.Value Then KnowHowRecordsRecyled.Add(dr.Item("T_KnowHow_RecordID"), KnowHowItem)
                        End If
                    Loop
                    dr.Close()
                    Return True
                Else : Return False
                End If
            Catch ex As Exception
                If dr IsNot Nothing AndAlso Not dr.IsClosed Then
                    dr.Close()
                End If
                clsLogError.ErrorOccured("clsDBBaseImpl", "GetRecycledItems", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        Public Function UpdateTitle(ByVal guidRecordID As System.Guid, ByVal sTitle As String) As Boolean Implements IDBData.UpdateTitle
            Try
                ' Rejects an empty ID or a Nothing title, but an empty string "" is passed on as a
                ' title.
                If guidRecordID = Guid.Empty Or sTitle Is Nothing Then
                    Return False
                End If

                If Not DB_UpdateTitle(guidRecordID, sTitle) Then
                    Return False
                End If

                Return True
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImpl", "UpdateTitle", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' With bCopyAndReference, the file at sLocation is copied under the link folder and the
        ''' stored location becomes a relative path; otherwise sLocation is stored as given.
        ''' Example: TS_System_LinkPath "D:\Links" and sLocation "C:\docs\a.pdf" copy the file to
        ''' "D:\Links\&lt;RecordID&gt;\a.pdf" and store "..\&lt;RecordID&gt;\a.pdf".
        ''' </summary>
        Public Function AddLink(ByVal guidLinkID As Guid, _
                                ByVal guidRecordID As Guid, _
                                ByVal sName As String, _
                                ByVal sLocation As String, _
                                ByVal guidLinkToRecordID As Guid, _
                                ByVal sDescription As String, _
                                ByVal iNumber As Integer, _
                                ByVal iTypeID As Integer, _
                                ByVal sRecordType As String, _
                                ByVal bCopyAndReference As Boolean) As Boolean Implements IDBData.AddLink
            Try
                If bCopyAndReference Then
                    Dim sPath As String = DBInformation.TS_System_LinkPath
                    ' An empty link path or a bare "\" falls back to the application's startup
                    ' folder.
                    If sPath = "" Or sPath = "\" Then
                        sPath = Application.StartupPath
                    End If
                    ' The trailing backslash makes the record ID a subfolder instead of being
                    ' joined to the last folder name.
                    If Not sPath.EndsWith("\") Then
                        sPath += "\"
                    End If
                    sPath += guidRecordID.ToString & "\"
                    If Not System.IO.Directory.Exists(sPath) Then
                        System.IO.Directory.CreateDirectory(sPath)
                    End If
                    ' Overwrite is True, so a later file with the same name copied for the same
                    ' record replaces the earlier copy.
                    System.IO.File.Copy(sLocation, sPath & System.IO.Path.GetFileName(sLocation), True)
                    sLocation = "..\" & guidRecordID.ToString & "\" & System.IO.Path.GetFileName(sLocation)
                End If

                ' A folder or copy failure throws before this call, so nothing is written to the
                ' database in that case.
                Return DB_AddLink(guidLinkID, guidRecordID, sName, sLocation, guidLinkToRecordID, sDescription, iNumber, iTypeID, sRecordType)
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImpl", "AddLink", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Same copy-and-relocate steps as AddLink before DB_UpdateLink; a change to the path rules
        ''' has to be made in both methods.
        ''' </summary>
        Public Function UpdateLink(ByVal guidLinkID As System.Guid, _
                                   ByVal guidRecordID As Guid, _
                                   ByVal sName As String, _
                                   ByVal sLocation As String, _
                                   ByVal guidLinkToRecordID As System.Guid, _
                                   ByVal sDescription As String, _
                                   ByVal iNumber As Integer, _
                                   ByVal iTypeID As Integer, _
                                   ByVal sRecordType As String, _
                                   ByVal bCopyAndReference As Boolean) As Boolean Implements IDBData.UpdateLink
            Try
                If bCopyAndReference Then
                    Dim sPath As String = DBInformation.TS_System_LinkPath
                    If sPath = "" Or sPath = "\" Then
                        sPath = Application.StartupPath
                    End If

                    If Not sPath.EndsWith("\") Then
                        sPath += "\"
                    End If

                    sPath += guidRecordID.ToString & "\"
                    If Not System.IO.Directory.Exists(sPath) Then
                        System.IO.Directory.CreateDirectory(sPath)
                    End If
                    System.IO.File.Copy(sLocation, sPath & System.IO.Path.GetFileName(sLocation), True)
                    sLocation = "..\" & guidRecordID.ToString & "\" & System.IO.Path.GetFileName(sLocation)
                End If

                Return DB_UpdateLink(guidLinkID, guidRecordID, sName, sLocation, guidLinkToRecordID, sDescription, iNumber, iTypeID, sRecordType)
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImpl", "UpdateLink", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Returns what DB_MoveEntryToCategory returns; an exception from it is logged and turned
        ''' into False.
        ''' </summary>
        Public Function MoveEntryToCategory(ByVal guidEntryID As System.Guid, ByVal guidNewCategoryID As System.Guid) As Boolean Implements IDBData.MoveEntryToCategory
            Try
                If DB_MoveEntryToCategory(guidEntryID, guidNewCategoryID) Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                clsLogError.ErrorOccured("clsDBBaseImpl", "MoveEntryToCategory", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

#End Region
    End Class


End Namespace
