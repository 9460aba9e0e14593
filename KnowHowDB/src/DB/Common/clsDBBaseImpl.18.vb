Imports System.Data.Common
Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Config
Imports ch.daltador.utils.Xml.Languages
Imports KnowHowDB.Model.DB

Namespace DB.Common
Partial Public MustInherit Class clsDBBaseImpl
    Implements IDBData
    Implements IDBSystem

#Region "Constructor"

    ''' <summary>
    ''' Sets up the log, the language texts and the empty active record every subclass works on.
    ''' </summary>
    Protected Sub New()
        Try
            m_ILogError = clsLogError.GetInstance()
            m_ILanguages = clsXmlLanguages.GetInstance()
            m_ActiveRecord = New modKnowHowItem
            m_RecursiveItemList = New List(Of modKnowHowItemShort)
            m_ListOfFoundFiles = New List(Of String)
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "Sub New", "", True, m_ILogError, ex)
        End Try
    End Sub

#End Region

#Region "Database specific (subclasses)"

    Public MustOverride Function GetNewDBCommand() As DbCommand
    Public MustOverride Function GetNewDBParameter() As DbParameter
    Public MustOverride Function GetNewDBTransaction(ByRef Connection As DbConnection) As DbTransaction
    Public MustOverride Function GetDBType() As String
    Public MustOverride Function DB_LockRecordsForMoving(ByRef RecursiveList As List(Of modKnowHowItemShort), ByVal guidUserID As Guid, ByVal sUserName As String) As Boolean
    Public MustOverride Function DB_InsertRecoveredRecordIntoHistoryAsNewHistoryRecord(ByVal guidKnowHowID As Guid, ByVal guidUserID As Guid, ByVal sUserName As String) As Boolean
    Public MustOverride Function ChangeDatabasePassword(ByRef I_Config As IConfig, ByRef hashDBPWD As Hashtable) As Boolean Implements IDBSystem.ChangeDatabasePassword
    Public MustOverride Function CompactDatabase(ByRef IConfig As IConfig) As Boolean Implements IDBSystem.CompactDatabase

#End Region

#Region "Methods IDBData Record"

    ''' <summary>
    ''' Inserts a new record under guidCategoryID (an empty category ID makes no record), owned by
    ''' the logged-in user. An empty guidNewGuid gets a new ID; an empty sFullPath takes the path of
    ''' the category. CurrentEntryValues, when given, receives the new record.
    ''' </summary>
    Public Function MakeNewEntry(ByVal guidNewGuid As Guid, ByVal guidCategoryID As Guid, ByVal sRecordType As String, ByVal sTitle As String, ByVal sFullPath As String, _
                                 ByVal sDivers As String, ByVal sDiversJustText As String, ByVal sSpecialText As String, ByRef CurrentEntryValues As modKnowHowItem) As Boolean Implements IDBData.MakeNewEntry
        Try
            ' An empty category ID returns False before any SQL runs, so nothing is written.
            If guidCategoryID = Guid.Empty Then Return False
            ' guidNewGuid is passed ByVal, so the caller's variable keeps its value; the generated
            ' ID reaches the caller only through CurrentEntryValues.
            If guidNewGuid = Guid.Empty Then guidNewGuid = Guid.NewGuid
            If sFullPath = "" Then
                sFullPath = GetFullPathOfRecord(guidCategoryID)
                ' Nothing and the string "False" from GetFullPathOfRecord are both treated as "no
                ' path", so the insert stores an empty path rather than the word False.
                If sFullPath Is Nothing Or sFullPath = "False" Then sFullPath = ""
            End If

            Dim cmdCommand As New modDBComContainer
            ' The Access and SQL Server texts differ only in how the current time is written:
            ' NOW() for Access, the ODBC escape { fn NOW() } for SQL Server. Any other DBType
            ' returns False without writing.
            Select Case DBInformation.DBType
                Case clsMain.DBTypes.ACCESS
                    cmdCommand.CommandText = "INSERT INTO T_KnowHow (T_KnowHow_RecordID, T_KnowHow_CategoryID, T_KnowHow_RecordType, T_KnowHow_FullPath, T_KnowHow_Title, " & _
                                             "T_KnowHow_Divers, T_KnowHow_DiversJustText, T_KnowHow_UserID, T_KnowHow_UserName, T_KnowHow_SpecialText, " & _
                                             "T_KnowHow_InsertDate, T_KnowHow_ModByUserID, T_KnowHow_ModByUserName, T_KnowHow_ModDate, " & _
                                             "T_KnowHow_RecordIsDeleted, T_KnowHow_Inherited, T_KnowHow_Order, T_KnowHow_ViewPercentage) VALUES (@0, @1, @2, @3, @4, @5, @6, @7, @8, @9, NOW(), @10, @11, NOW(), @12, @13, @14, @15)"
                Case clsMain.DBTypes.SQLSERVER
                    cmdCommand.CommandText = "INSERT INTO T_KnowHow (T_KnowHow_RecordID, T_KnowHow_CategoryID, T_KnowHow_RecordType, T_KnowHow_FullPath, T_KnowHow_Title, " & _
                                             "T_KnowHow_Divers, T_KnowHow_DiversJustText, T_KnowHow_UserID, T_KnowHow_UserName, T_KnowHow_SpecialText, " & _
                                             "T_KnowHow_InsertDate, T_KnowHow_ModByUserID, T_KnowHow_ModByUserName, T_KnowHow_ModDate, " & _
                                             "T_KnowHow_RecordIsDeleted, T_KnowHow_Inherited, T_KnowHow_Order, T_KnowHow_ViewPercentage) VALUES (@0, @1, @2, @3, @4, @5, @6, @7, @8, @9, { fn NOW() }, @10, @11, { fn NOW() }, @12, @13, @14, @15)"
                Case Else
                    Return False
            End Select
            ' The array index is the parameter number, so the order must match @0 to @15 in the
            ' SQL. For example, index 12 (False) fills RecordIsDeleted, 13 (True) fills Inherited,
            ' 14 fills Order from GetSortOrderNumber(sRecordType) and 15 gives a view percentage
            ' of 100. The logged-in user is both creator (@7, @8) and first modifier (@10, @11).
            Dim Values() As Object = {guidNewGuid, guidCategoryID, sRecordType, sFullPath, sTitle, sDivers, sDiversJustText, LogedInUser.TS_User_UserID, LogedInUser.TS_User_UserName, _
                                      sSpecialText, LogedInUser.TS_User_UserID, LogedInUser.TS_User_UserName, False, True, GetSortOrderNumber(sRecordType), 100}
            For i As Integer = 0 To Values.GetUpperBound(0)
                ' Parameter names are the plain indexes "0", "1", ... produced by CStr(i); the
                ' command text refers to them as @0, @1, ...
                cmdCommand.ParameterValues.Add(New modDBParameter(CStr(i), Values(i)))
            Next
            ' Exactly one inserted row counts as success; a failed command or any other row count
            ' returns False.
            If Not ExecuteCommand(cmdCommand) OrElse cmdCommand.NumberOfModifiedRowsReturnValue <> 1 Then Return False

            Dim NewItem As New modKnowHowItem
            ' The row is read back so NewItem carries the stored values, including the
            ' database-set insert and modification dates. A False from here on means the row was
            ' inserted but could not be read.
            If Not GetRecord(guidNewGuid, False, True, NewItem) Then Return False
            ' Only a caller that asks for the new record gets it as the active record, so an import
            ' does not replace the record open in the editor.
            If Not CurrentEntryValues Is Nothing Then
                CurrentEntryValues = NewItem
                ActiveRecord = NewItem
            End If
            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "MakeNewEntry", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the record with its links and rights and makes it the active record. Someone who may
    ''' edit it takes the edit lock; if another user holds the lock, RecordIsLocked is set with
    ''' that user's name and lock time. An unknown ID gives True with an empty RecordID.
    ''' </summary>
    Public Function OpenRecord(ByVal guidRecordID As Guid, ByRef KnowHowItem As modKnowHowItem) As Boolean Implements IDBData.OpenRecord
        ' Declared outside the Try so the Catch can close a reader that is still open.
        Dim DBDataReader As DbDataReader = Nothing
        Try
            ' A caller may pass Nothing; a fresh item is created and returned through the ByRef
            ' argument.
            If KnowHowItem Is Nothing Then KnowHowItem = New modKnowHowItem
            If Not GetRecord(guidRecordID, True, True, KnowHowItem) Then Return False
            ' For an unknown ID, no lock is attempted and ActiveRecord is left unchanged.
            If KnowHowItem.RecordID = Guid.Empty Then Return True

            ' Cleared first because the caller may pass an item that was used before and still
            ' carries an old flag.
            KnowHowItem.RecordIsLocked = False
            ' Only users with the full or edit right try to lock. A read-only user opens the
            ' record with RecordIsLocked False and no lock in the database.
            If KnowHowItem.MaxAuthorization.AuthorizationFull Or KnowHowItem.MaxAuthorization.AuthorizationEdit Then
                Dim RecordIDs As New List(Of Guid)
                RecordIDs.Add(guidRecordID)
                ' LockRecords takes a list, so the single ID is wrapped in one.
                ' RecordLockingThread is called only after the lock was actually taken.
                If LockRecords(RecordIDs, LogedInUser.TS_User_UserID, LogedInUser.TS_User_UserName) Then
                    RecordLockingThread(guidRecordID)
                Else
                    ' Another user holds the lock: show who and since when.
                    KnowHowItem.RecordIsLocked = True
                    ' If the lock owner cannot be read, RecordIsLocked stays True with an empty
                    ' name and date.
                    If DB_RecordLockedFrom(guidRecordID, DBDataReader) Then
                        ' Every row is read, so the last row's values win; a NULL column leaves
                        ' the item's earlier value.
                        While DBDataReader.Read
                            If Not DBDataReader.Item("T_KnowHow_LockingUserName") Is DBNull.Value Then KnowHowItem.LockingUserName = DBDataReader.Item("T_KnowHow_LockingUserName")
                            If Not DBDataReader.Item("T_KnowHow_LockingDate") Is DBNull.Value Then KnowHowItem.LockingDate = DBDataReader.Item("T_KnowHow_LockingDate")
                        End While
                        DBDataReader.Close()
                    End If
                End If
            End If

            ' A record locked by someone else still becomes the active record, so it can be
            ' viewed; SaveRecord then refuses it because RecordIsLocked is True.
            ActiveRecord = KnowHowItem
            Return True
        Catch ex As Exception
            If Not DBDataReader Is Nothing AndAlso Not DBDataReader.IsClosed Then DBDataReader.Close()
            clsLogError.ErrorOccured("clsDBBaseImpl", "OpenRecord", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves the active record. A record locked by another user is not saved. With
    ''' bSaveIntoHistory the saved state is also written to the history.
    ''' </summary>
    Public Function SaveRecord(ByVal sTitle As String, ByVal sDivers As String, ByVal sDiversJustText As String, ByVal sSpecialText As String, ByVal bSaveIntoHistory As Boolean, ByVal iViewPercentage As Integer) As Boolean Implements IDBData.SaveRecord
        Try
            ' Both an empty active record, such as the one the constructor creates, and a record
            ' locked by someone else return False before any SQL runs.
            If ActiveRecord.RecordID = Guid.Empty Or ActiveRecord.RecordIsLocked Then Return False
            ' DB_UpdateRecord needs exactly one changed row. A fresh lock held by another user
            ' therefore also returns False here, even if this in-memory flag is clear.
            If Not DB_UpdateRecord(ActiveRecord.RecordID, sTitle, sDivers, sDiversJustText, sSpecialText, iViewPercentage) Then Return False
            If bSaveIntoHistory Then
                ' History is written after the update, so it records the newly saved state. If
                ' this step fails, the row is already updated but the fields below are not
                ' refreshed.
                If Not DB_InsertRecoveredRecordIntoHistoryAsNewHistoryRecord(ActiveRecord.RecordID, LogedInUser.TS_User_UserID, LogedInUser.TS_User_UserName) Then Return False
            End If
            ' The in-memory copy is changed only after every database write has succeeded. The
            ' modification date is not refreshed here.
            ActiveRecord.Title = sTitle
            ActiveRecord.Divers = sDivers
            ActiveRecord.DiversJustText = sDiversJustText
            ActiveRecord.SpecialText = sSpecialText
            ActiveRecord.ViewPercentage = iViewPercentage
            ActiveRecord.ModByUserID = LogedInUser.TS_User_UserID
            ActiveRecord.ModByUserName = LogedInUser.TS_User_UserName
            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "SaveRecord", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves the given record (used by the imports); the view percentage stays as it is.
    ''' </summary>
    Public Function UpdateRecord(ByVal guidRecordID As Guid, ByVal sTitle As String, ByVal sDivers As String, ByVal sDiversJustText As String, ByVal sSpecialText As String, ByVal bSaveIntoHistory As Boolean) As Boolean Implements IDBData.UpdateRecord
        Try
            If guidRecordID = Guid.Empty Then Return False
            ' -1 leaves the view-percentage column out of the UPDATE. ActiveRecord is not touched,
            ' even when guidRecordID is the active record.
            If Not DB_UpdateRecord(guidRecordID, sTitle, sDivers, sDiversJustText, sSpecialText, -1) Then Return False
            If bSaveIntoHistory Then
                If Not DB_InsertRecoveredRecordIntoHistoryAsNewHistoryRecord(guidRecordID, LogedInUser.TS_User_UserID, LogedInUser.TS_User_UserName) Then Return False
            End If
            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "UpdateRecord", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Asks a running list fill or search to stop after its current row.
    ''' </summary>
    Public Sub AbortFunction() Implements IDBData.AbortFunction
        Try
            ' Only the shared flag is set; nothing here waits for the running work to stop.
            m_bAbortFunction = True
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "AbortFunction", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Direct children of guidRecordID, deleted ones included. PutRecordsToRecursiveList walks
    ''' the categories among them.
    ''' </summary>
    Private Function GetRecordsRecursiveUnderCategory(ByVal guidRecordID As Guid, ByRef RecursiveList As List(Of modKnowHowItemShort)) As Boolean
        ' Declared outside the Try so the Catch can reach and close its reader.
        Dim cmdCommand As New modDBComContainer
        Try
            ' There is no deleted filter, so records in the recycle bin also count as children.
            ' DB_RestoreItems relies on this to reach deleted subtrees.
            cmdCommand.CommandText = "SELECT T_KnowHow_RecordID, T_KnowHow_CategoryID, T_KnowHow_RecordType, T_KnowHow_Title FROM T_KnowHow WHERE T_KnowHow_CategoryID = @0 ORDER BY T_KnowHow_Order, T_KnowHow_Title"
            cmdCommand.ParameterValues.Add(New modDBParameter("0", guidRecordID))
            If Not GetDataReader(cmdCommand) Then Return False
            While cmdCommand.DataReader.Read
                Dim ItemShort As New modKnowHowItemShort
                ' RecordID is read without a DBNull check. The other three fields keep their
                ' defaults when the column is NULL.
                ItemShort.RecordID = cmdCommand.DataReader.Item("T_KnowHow_RecordID")
                If Not cmdCommand.DataReader.Item("T_KnowHow_CategoryID") Is DBNull.Value Then ItemShort.CategoryID = cmdCommand.DataReader.Item("T_KnowHow_CategoryID")
                If Not cmdCommand.DataReader.Item("T_KnowHow_RecordType") Is DBNull.Value Then ItemShort.RecordType = cmdCommand.DataReader.Item("T_KnowHow_RecordType")
                If Not cmdCommand.DataReader.Item("T_KnowHow_Title") Is DBNull.Value Then ItemShort.Title = cmdCommand.DataReader.Item("T_KnowHow_Title")
                ' Rows are appended; the caller's list is not cleared first.
                RecursiveList.Add(ItemShort)
            End While
            cmdCommand.DataReader.Close()
            Return True
        Catch ex As Exception
            If Not cmdCommand.DataReader Is Nothing AndAlso Not cmdCommand.DataReader.IsClosed Then cmdCommand.DataReader.Close()
            clsLogError.ErrorOccured("clsDBBaseImpl", "GetRecordsRecursiveUnderCategory", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

#End Region

#Region "Private DB functions"

    ''' <summary>
    ''' Runs sCommandText once per value row in one transaction (parameters @0, @1 ... in row
    ''' order): all rows are written or none. An empty list writes nothing and gives True.
    ''' </summary>
    Private Function DB_ExecuteForEach(ByVal sCommandText As String, ByVal ValueRows As List(Of Object())) As Boolean
        Dim DBTransaction As DbTransaction = Nothing
        Try
            ' An empty list returns before a transaction is opened.
            If ValueRows.Count = 0 Then Return True
            ' Every row uses this one transaction on the shared DBConn.
            DBTransaction = GetNewDBTransaction(DBConn)
            For Each Values As Object() In ValueRows
                ' Each row gets a new command with parameters named "0", "1", ... by position.
                ' These are built by the subclass factories, so the provider decides how they bind
                ' to @0, @1 in the text.
                Dim DBCommand As DbCommand = GetNewDBCommand()
                DBCommand.Connection = DBConn
                DBCommand.Transaction = DBTransaction
                DBCommand.CommandText = sCommandText
                For ctr As Integer = 0 To Values.GetUpperBound(0)
                    Dim DBParameter As DbParameter = GetNewDBParameter()
                    DBParameter.ParameterName = CStr(ctr)
                    DBParameter.Value = Values(ctr)
                    DBCommand.Parameters.Add(DBParameter)
                Next
                ' Any row that throws jumps to the Catch, which rolls back the rows already run.
                ' For example, with three rows and a failing second row, the first row is undone
                ' and the result is False. Affected-row counts are not checked, so a row that
                ' matches nothing is not an error.
                DBCommand.ExecuteNonQuery()
            Next
            DBTransaction.Commit()
            Return True
        Catch ex As Exception
            If Not DBTransaction Is Nothing Then DBTransaction.Rollback()
            clsLogError.ErrorOccured("clsDBBaseImpl", "DB_ExecuteForEach", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs one command; True when it ran. iMinRows > 0 also asks for that many changed rows.
    ''' </summary>
    Private Function DB_Execute(ByVal sCommandText As String, ByVal iMinRows As Integer, ByVal ParamArray Values() As Object) As Boolean
        Dim cmdCommand As New modDBComContainer
        cmdCommand.CommandText = sCommandText
        ' With no values, GetUpperBound(0) is -1 and the loop adds nothing; DB_GetWorkspace calls
        ' DB_Read this way.
        For i As Integer = 0 To Values.GetUpperBound(0)
            cmdCommand.ParameterValues.Add(New modDBParameter(CStr(i), Values(i)))
        Next
        If Not ExecuteCommand(cmdCommand) Then Return False
        ' iMinRows 0 accepts a command that changed nothing. For example, the unlock methods
        ' return True for a user with no locks, while DB_UpdateTitle passes 1, so an unknown ID
        ' gives False.
        Return cmdCommand.NumberOfModifiedRowsReturnValue >= iMinRows
    End Function

    ''' <summary>
    ''' Opens a reader on sCommandText; the caller closes it.
    ''' </summary>
    Private Function DB_Read(ByVal sCommandText As String, ByRef DBDataReader As DbDataReader, ByVal ParamArray Values() As Object) As Boolean
        Dim cmdCommand As New modDBComContainer
        cmdCommand.CommandText = sCommandText
        For i As Integer = 0 To Values.GetUpperBound(0)
            cmdCommand.ParameterValues.Add(New modDBParameter(CStr(i), Values(i)))
        Next
        ' A reader is returned only when GetDataReader succeeded and actually produced one.
        ' Closing it is left to the caller.
        If Not GetDataReader(cmdCommand) Then Return False
        DBDataReader = cmdCommand.DataReader
        Return Not DBDataReader Is Nothing
    End Function

    ''' <summary>
    ''' An empty Guid is written as NULL (an authorization row names a user or a group).
    ''' </summary>
    Private Shared Function GuidOrNull(ByVal guidValue As Guid) As Object
        ' DBNull.Value makes the provider send SQL NULL instead of an empty Guid.
        If guidValue = Guid.Empty Then Return DBNull.Value
        Return guidValue
    End Function

    ''' <summary>
    ''' Writes title, texts and modifier of a record, unless another user holds a lock younger
    ''' than 10 minutes. iViewPercentage -1 keeps the stored view percentage.
    ''' </summary>
    Private Function DB_UpdateRecord(ByVal guidRecordID As Guid, ByVal sTitle As String, ByVal sDivers As String, ByVal sDiversJustText As String, ByVal sSpecialText As String, ByVal iViewPercentage As Integer) As Boolean
        Try
            Dim sNow As String
            Dim sLockExpired As String
            ' Each dialect gets its own "now" and "lock expired" expressions, which are spliced
            ' into the SQL text rather than passed as parameters.
            Select Case DBInformation.DBType
                Case clsMain.DBTypes.ACCESS
                    sNow = "NOW()"
                    sLockExpired = "NOW()-#00.10.00#"
                Case clsMain.DBTypes.SQLSERVER
                    sNow = "{ fn NOW() }"
                    sLockExpired = "DateAdd(mi, -10, getdate())"
                Case Else
                    Return False
            End Select
            Dim sViewPercentage As String = ""
            ' The first six values are fixed as @0 to @5; the view percentage, if present, takes
            ' @6.
            Dim Values As New List(Of Object)(New Object() {sTitle, sDivers, sDiversJustText, sSpecialText, LogedInUser.TS_User_UserID, LogedInUser.TS_User_UserName})
            ' 0 is a valid percentage and is written; only negative values leave the column
            ' unchanged.
            If iViewPercentage >= 0 Then
                sViewPercentage = ", T_KnowHow_ViewPercentage = @6"
                Values.Add(iViewPercentage)
            End If
            ' The record and user parameters follow whatever came before them. With
            ' iViewPercentage 50 there are 7 values, so the record is @7 and the user is @8. With
            ' -1 there are 6, so the record is @6 and the user is @7.
            Dim iRecordParameter As Integer = Values.Count
            Values.Add(guidRecordID)
            Values.Add(LogedInUser.TS_User_UserID)
            ' The row is changed only if it is unlocked, locked by the logged-in user, has no lock
            ' date, or has an expired lock. Together with the minimum of 1 row, a blocked update
            ' and an unknown ID both return False.
            Return DB_Execute("UPDATE T_KnowHow SET T_KnowHow_Title = @0, T_KnowHow_Divers = @1, T_KnowHow_DiversJustText = @2, T_KnowHow_SpecialText = @3, " & _
                              "T_KnowHow_ModByUserID = @4, T_KnowHow_ModByUserName = @5, T_KnowHow_ModDate = " & sNow & sViewPercentage & " " & _
                              "WHERE T_KnowHow_RecordID = @" & iRecordParameter & " AND (T_KnowHow_LockingUserID IS NULL OR T_KnowHow_LockingUserID = @" & (iRecordParameter + 1) & _
                              " OR T_KnowHow_LockingDate IS NULL OR T_KnowHow_LockingDate < " & sLockExpired & ")", 1, Values.ToArray())
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "DB_UpdateRecord", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    Private Function DB_GetRecord(ByVal guidRecordID As Guid, ByRef DBDataReader As DbDataReader) As Boolean
        Return DB_Read("SELECT * FROM T_KnowHow WHERE T_KnowHow_RecordID = @0", DBDataReader, guidRecordID)
    End Function

    ''' <summary>
    ''' The desktop and the recycle bin, the roots of the tree.
    ''' </summary>
    Private Function DB_GetWorkspace(ByRef DBDataReader As DbDataReader) As Boolean
        ' Ordering by record type puts 'd' before 'r', so the desktop row comes first.
        Return DB_Read("SELECT * FROM T_KnowHow WHERE T_KnowHow_RecordType = 'd' OR T_KnowHow_RecordType = 'r' ORDER BY T_KnowHow_RecordType", DBDataReader)
    End Function

    ''' <summary>
    ''' Records of one type with the given deleted flag, optionally with the desktop.
    ''' </summary>
    Private Function DB_GetAllRecordsOfType(ByVal sRecordType As String, ByVal bRecordIsDeleted As Boolean, ByVal bWithDesktopCategory As Boolean, ByRef DBDataReader As DbDataReader) As Boolean
        Dim sDesktop As String = ""
        ' The desktop condition is added outside the parentheses, so desktop rows come back
        ' whatever the deleted flag and the type asked for.
        If bWithDesktopCategory Then sDesktop = " OR T_KnowHow_RecordType = 'd'"
        Return DB_Read("SELECT * FROM T_KnowHow WHERE (T_KnowHow_RecordType = @0 AND T_KnowHow_RecordIsDeleted = @1)" & sDesktop & " ORDER BY T_KnowHow_Title", DBDataReader, sRecordType, bRecordIsDeleted)
    End Function

    Private Function DB_GetEntriesUnderThisCategory(ByVal guidRecordID As Guid, ByRef DBDataReader As DbDataReader) As Boolean
        ' Unlike GetRecordsRecursiveUnderCategory, this leaves out deleted records, because it
        ' feeds the visible tree.
        Return DB_Read("SELECT * FROM T_KnowHow WHERE T_KnowHow_CategoryID = @0 AND T_KnowHow_RecordIsDeleted = 0 ORDER BY T_KnowHow_Order, T_KnowHow_Title", DBDataReader, guidRecordID)
    End Function

    Private Function DB_GetRecycledItems(ByRef DBDataReader As DbDataReader) As Boolean
        ' Any non-zero flag counts as deleted, so True stored as -1 or 1 both match.
        Return DB_Read("SELECT * FROM T_KnowHow WHERE T_KnowHow_RecordIsDeleted <> 0 ORDER BY T_KnowHow_Title", DBDataReader)
    End Function

    ''' <summary>
    ''' Takes the listed records out of the recycle bin, each with everything below it, as
    ''' MoveRecordsToRecycledBin put a category in together with its contents.
    ''' </summary>
    Private Function DB_RestoreItems(ByVal RestoreList As List(Of modKnowHowItemShort)) As Boolean
        ' Duplicate IDs in RestoreList are dropped here, so each record gets only one update row.
        Dim RecordIDs As New List(Of Guid)
        Dim Rows As New List(Of Object())
        For Each Item As modKnowHowItemShort In RestoreList
            If Not RecordIDs.Contains(Item.RecordID) Then RecordIDs.Add(Item.RecordID)
        Next
        ' The list grows while it is walked, so it ends up holding the whole subtrees.
        Dim iIndex As Integer = 0
        ' RecordIDs.Count is read on every pass, so IDs added inside the loop are visited too,
        ' breadth first. For example, restoring category A with child B and grandchild C gives [A]
        ' -> [A,B] -> [A,B,C], with one update row for each. The Contains checks keep an ID from
        ' being queued twice.
        Do While iIndex < RecordIDs.Count
            Dim Children As New List(Of modKnowHowItemShort)
            ' A failed child query returns before any update, so nothing is restored.
            If Not GetRecordsRecursiveUnderCategory(RecordIDs(iIndex), Children) Then Return False
            For Each Child As modKnowHowItemShort In Children
                If Not RecordIDs.Contains(Child.RecordID) Then RecordIDs.Add(Child.RecordID)
            Next
            Rows.Add(New Object() {False, RecordIDs(iIndex)})
            iIndex += 1
        Loop
        ' All rows run in one transaction. Only the deleted flag is cleared; CategoryID and
        ' FullPath stay as they were.
        Return DB_ExecuteForEach("UPDATE T_KnowHow SET T_KnowHow_RecordIsDeleted = @0 WHERE T_KnowHow_RecordID = @1", Rows)
    End Function

    Private Function DB_UpdateTitle(ByVal guidRecordID As Guid, ByVal sTitle As String) As Boolean
        ' The minimum of 1 row makes an unknown record ID return False.
        Return DB_Execute("UPDATE T_KnowHow SET T_KnowHow_Title = @0 WHERE T_KnowHow_RecordID = @1", 1, sTitle, guidRecordID)
    End Function

    ''' <summary>
    ''' Puts a record into another category; its path becomes the path of the new category.
    ''' </summary>
    Private Function DB_MoveEntryToCategory(ByVal guidEntryID As Guid, ByVal guidNewCategoryID As Guid) As Boolean
        Dim sFullPath As String = ""
        ' An empty category ID is stored as Guid.Empty, not NULL, with an empty path. The FullPath
        ' of records below the moved one is not rewritten here.
        If guidNewCategoryID <> Guid.Empty Then sFullPath = GetFullPathOfRecord(guidNewCategoryID)
        If sFullPath Is Nothing Or sFullPath = "False" Then sFullPath = ""
        Return DB_Execute("UPDATE T_KnowHow SET T_KnowHow_CategoryID = @0, T_KnowHow_FullPath = @1 WHERE T_KnowHow_RecordID = @2", 1, guidNewCategoryID, sFullPath, guidEntryID)
    End Function

    Private Function DB_DislockAllRecordsWithCurrentUser(ByVal guidUserID As Guid) As Boolean
        ' The user name is reset to an empty string rather than NULL. The minimum of 0 rows means
        ' having no locks still counts as success.
        Return DB_Execute("UPDATE T_KnowHow SET T_KnowHow_LockingDate = null, T_KnowHow_LockingUserID = null, T_KnowHow_LockingUserName = '' WHERE T_KnowHow_LockingUserID = @0", 0, guidUserID)
    End Function

    Private Function DB_DislockAllRecordsForMovingWithCurrentUser(ByVal guidUserID As Guid) As Boolean
        ' The moving lock uses its own columns, so this leaves the edit lock from
        ' DB_DislockAllRecordsWithCurrentUser untouched, and the other way round.
        Return DB_Execute("UPDATE T_KnowHow SET T_KnowHow_MovingLockingDate = null, T_KnowHow_MovingLockingUserID = null, T_KnowHow_MovingLockingUserName = '' WHERE T_KnowHow_MovingLockingUserID = @0", 0, guidUserID)
    End Function

    Private Function DB_GetHistoryItems(ByVal guidRecordID As Guid, ByRef DBDataReader As DbDataReader) As Boolean
        ' Newest first, by modification date.
        Return DB_Read("SELECT * FROM T_KnowHowHistory WHERE T_KnowHowHistory_RecordID = @0 ORDER BY T_KnowHowHistory_ModDate DESC", DBDataReader, guidRecordID)
    End Function

    Private Function DB_GetHistoryRecord(ByVal guidKnowHowHistoryID As Guid, ByRef DBDataReader As DbDataReader) As Boolean
        Return DB_Read("SELECT * FROM T_KnowHowHistory WHERE T_KnowHowHistory_KnowHowHistoryID = @0", DBDataReader, guidKnowHowHistoryID)
    End Function

    Private Function DB_AddLink(ByVal guidLinkID As Guid, ByVal guidRecordID As Guid, ByVal sName As String, ByVal sLocation As String, ByVal guidLinkToRecordID As Guid, _
                                ByVal sDescription As String, ByVal iNumber As Integer, ByVal iTypeID As Integer, ByVal sRecordType As String) As Boolean
        ' The caller supplies the link ID; exactly one inserted row counts as success.
        Return DB_Execute("INSERT INTO T_Link (T_Link_LinkID, T_Link_RecordID, T_Link_Name, T_Link_Location, T_Link_LinkToRecordID, T_Link_Description, T_Link_Number, T_Link_TypeID, T_Link_RecordType) " & _
                          "VALUES (@0, @1, @2, @3, @4, @5, @6, @7, @8)", 1, guidLinkID, guidRecordID, sName, sLocation, guidLinkToRecordID, sDescription, iNumber, iTypeID, sRecordType)
    End Function

    Private Function DB_UpdateLink(ByVal guidLinkID As Guid, ByVal guidRecordID As Guid, ByVal sName As String, ByVal sLocation As String, ByVal guidLinkToRecordID As Guid, _
                                   ByVal sDescription As String, ByVal iNumber As Integer, ByVal iTypeID As Integer, ByVal sRecordType As String) As Boolean
        ' The link ID is the last parameter (@8) because it appears in the WHERE clause after the
        ' eight SET values.
        Return DB_Execute("UPDATE T_Link SET T_Link_RecordID = @0, T_Link_Name = @1, T_Link_Location = @2, T_Link_LinkToRecordID = @3, T_Link_Description = @4, " & _
                          "T_Link_Number = @5, T_Link_TypeID = @6, T_Link_RecordType = @7 WHERE T_Link_LinkID = @8", 1, guidRecordID, sName, sLocation, guidLinkToRecordID, sDescription, iNumber, iTypeID, sRecordType, guidLinkID)
    End Function

    Private Function DB_DeleteLinks(ByVal LinkList As List(Of Guid)) As Boolean
        Dim Rows As New List(Of Object())
        For Each guidLinkID As Guid In LinkList
            Rows.Add(New Object() {guidLinkID})
        Next
        ' All given links are deleted in one transaction. An ID with no matching row deletes
        ' nothing and is not an error.
        Return DB_ExecuteForEach("DELETE FROM T_Link WHERE T_Link_LinkID = @0", Rows)
    End Function

    ''' <summary>
    ''' Favourites of a user with the type and title of their records; records in the recycle bin
    ''' are left out.
    ''' </summary>
    Private Function DB_GetFavorites(ByVal guidUserID As Guid, ByRef DBDataReader As DbDataReader) As Boolean
        ' The inner join also drops any favourite whose record has no T_KnowHow row.
        Return DB_Read("SELECT T_UserFavorit.T_UserFavorit_UserFavoriteID, T_UserFavorit.T_UserFavorit_RecordID, T_KnowHow.T_KnowHow_RecordType, T_KnowHow.T_KnowHow_Title " & _
                       "FROM T_UserFavorit INNER JOIN T_KnowHow ON T_UserFavorit.T_UserFavorit_RecordID = T_KnowHow.T_KnowHow_RecordID " & _
                       "WHERE T_UserFavorit.T_UserFavorit_UserID = @0 AND T_KnowHow.T_KnowHow_RecordIsDeleted = 0 ORDER BY T_KnowHow.T_KnowHow_Title", DBDataReader, guidUserID)
    End Function

    Private Function DB_AddFavorits(ByVal Favorits As List(Of modFavorit), ByVal guidUserID As Guid) As Boolean
        Dim Rows As New List(Of Object())
        For Each Favorit As modFavorit In Favorits
            ' Favourites without an ID get a new one before the insert.
            If Favorit.FavoritID = Guid.Empty Then Favorit.FavoritID = Guid.NewGuid
            Rows.Add(New Object() {Favorit.FavoritID, guidUserID, Favorit.RecordID})
        Next
        Return DB_ExecuteForEach("INSERT INTO T_UserFavorit (T_UserFavorit_UserFavoriteID, T_UserFavorit_UserID, T_UserFavorit_RecordID) VALUES (@0, @1, @2)", Rows)
    End Function

    ''' <summary>
    ''' Removes favourites by their favourite IDs; the records stay.
    ''' </summary>
    Private Function DB_RemoveFavorit(ByVal Favorits As List(Of Guid)) As Boolean
        Dim Rows As New List(Of Object())
        For Each guidFavoritID As Guid In Favorits
            Rows.Add(New Object() {guidFavoritID})
        Next
        ' These are favourite IDs, not record IDs, so several users' favourites for the same
        ' record are unaffected.
        Return DB_ExecuteForEach("DELETE FROM T_UserFavorit WHERE T_UserFavorit_UserFavoriteID = @0", Rows)
    End Function

    Private Function DB_AddAuthorization(ByRef AuthorizationItem As modAuthorization) As Boolean
        With AuthorizationItem
            If .AuthorizationID = Guid.Empty Then .AuthorizationID = Guid.NewGuid
            ' A row normally names either a user or a group; whichever Guid is empty is written as
            ' NULL through GuidOrNull.
            Return DB_Execute("INSERT INTO T_Authorization (T_Authorization_AuthorizationID, T_Authorization_RecordID, T_Authorization_UserID, T_Authorization_UserGroupID, " & _
                              "T_Authorization_Full, T_Authorization_New, T_Authorization_Edit, T_Authorization_Delete, T_Authorization_Read, T_Authorization_Authorization) " & _
                              "VALUES (@0, @1, @2, @3, @4, @5, @6, @7, @8, @9)", 1, .AuthorizationID, .RecordID, GuidOrNull(.UserID), GuidOrNull(.UserGroupID), _
                              .AuthorizationFull, .AuthorizationNew, .AuthorizationEdit, .AuthorizationDelete, .AuthorizationRead, .AuthorizationAuthorization)
        End With
    End Function

    Private Function DB_SaveAuthorization(ByVal guidAuthorizationID As Guid, ByVal bAuthorizationFull As Boolean, ByVal bAuthorizationNew As Boolean, ByVal bAuthorizationEdit As Boolean, _
                                          ByVal bAuthorizationDelete As Boolean, ByVal bAuthorizationRead As Boolean, ByVal bAuthorizationAuthorization As Boolean) As Boolean
        ' Only the six right flags change; the record, user and group of the row stay as they
        ' were.
        Return DB_Execute("UPDATE T_Authorization SET T_Authorization_Full = @0, T_Authorization_New = @1, T_Authorization_Edit = @2, T_Authorization_Delete = @3, " & _
                          "T_Authorization_Read = @4, T_Authorization_Authorization = @5 WHERE T_Authorization_AuthorizationID = @6", 1, _
                          bAuthorizationFull, bAuthorizationNew, bAuthorizationEdit, bAuthorizationDelete, bAuthorizationRead, bAuthorizationAuthorization, guidAuthorizationID)
    End Function

    Private Function DB_RemoveAuthorization(ByVal guidAuthorizationID As Guid) As Boolean
        ' The minimum of 1 row makes an unknown authorization ID return False.
        Return DB_Execute("DELETE FROM T_Authorization WHERE T_Authorization_AuthorizationID = @0", 1, guidAuthorizationID)
    End Function

    Private Function DB_DeleteAllAuthorizationsWithRecordID(ByVal RecordList As List(Of modKnowHowItemShort)) As Boolean
        Dim Rows As New List(Of Object())
        For Each Item As modKnowHowItemShort In RecordList
            Rows.Add(New Object() {Item.RecordID})
        Next
        ' All authorization rows of every listed record are removed in one transaction.
        Return DB_ExecuteForEach("DELETE FROM T_Authorization WHERE T_Authorization_RecordID = @0", Rows)
    End Function

    ''' <summary>
    ''' Number of authorization rows of the record that belong to a system administrator group;
    ''' -1 when it cannot be counted.
    ''' </summary>
    Private Function DB_CountSystemAdministratorInAuthorization(ByVal guidRecordID As Guid) As Integer
        ' This builds its command directly on DBConn instead of going through DB_Execute or
        ' DB_Read, because it needs a scalar result.
        Try
            Dim DBCommand As DbCommand = GetNewDBCommand()
            DBCommand.Connection = DBConn
            Dim DBParameter As DbParameter = GetNewDBParameter()
            DBParameter.ParameterName = "0"
            DBParameter.Value = guidRecordID
            ' The parameter name is spliced into the text, which gives @0. Rows that name only a
            ' user have a NULL group and do not pass the inner join, so they are not counted.
            DBCommand.CommandText = "SELECT count(*) FROM T_Authorization INNER JOIN TS_UserGroup ON T_Authorization.T_Authorization_UserGroupID = TS_UserGroup.TS_UserGroup_UserGroupID " & _
                                    "WHERE T_Authorization.T_Authorization_RecordID = @" & DBParameter.ParameterName & " AND TS_UserGroup.TS_UserGroup_IsSystemAdministrator <> 0"
            DBCommand.Parameters.Add(DBParameter)
            ' ExecuteScalar returns the single count value. The Catch returns -1, so callers can
            ' tell a failure from a real count of zero.
            Return CInt(DBCommand.ExecuteScalar())
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "DB_CountSystemAdministratorInAuthorization", "", True, m_ILogError, ex)
            Return -1
        End Try
    End Function

#End Region

End Class
End Namespace
