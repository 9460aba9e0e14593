Imports KnowHowDB.Model.DB.modKnowHowItemShort
Imports KnowHowDB.Model.DB.modDragKnowHowItem
Imports ch.daltador.utils.Xml.Languages
Imports ch.daltador.utils.Log.Error
Imports KnowHowDB.DB.MsAccess
Imports KnowHowDB.DB.SqlServer
Imports KnowHowDB.DB.Common
Imports KnowHowDB.Model.DB
Imports System.Data.Common
Imports Microsoft.VisualBasic
Imports System.Linq
Namespace DB.Common
Partial Public MustInherit Class clsDBBaseImpl
    Implements IDBData, IDBSystem

    Private Function GetSqlString_RecordsWithCategoryID(ByVal bFillOnlyCategories As Boolean)
        Try
            If bFillOnlyCategories = True Then
                ' The caller binds @0 to the category ID, @1 to the deleted flag and @2 to the
                ' record type, in that order. The order by T_KnowHow_Order, then title, sets the
                ' display order.
                Return "SELECT T_KnowHow_RecordID, T_KnowHow_RecordType, T_KnowHow_RecordIsDeleted, T_KnowHow_Title FROM T_KnowHow WHERE T_KnowHow_CategoryID = @0 AND T_KnowHow_RecordIsDeleted = @1 AND T_KnowHow_RecordType = @2 ORDER BY T_KnowHow_Order, T_KnowHow_Title "
            Else
                Return "SELECT T_KnowHow_RecordID, T_KnowHow_RecordType, T_KnowHow_RecordIsDeleted, T_KnowHow_Title FROM T_KnowHow WHERE T_KnowHow_CategoryID = @0 AND T_KnowHow_RecordIsDeleted = @1 ORDER BY T_KnowHow_Order, T_KnowHow_Title "
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "GetSqlString_RecordsWithCategoryID", "", True, m_ILogError, ex)
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' returns a list of records which are in the recursiv list and do have authorization
    ''' </summary>
    ''' <param name="RecursiveItemList">list of records for which we check the authorization</param>
    ''' <param name="AuthorizationList">list of authorizations, of which we want to set the record ids</param>
    ''' <returns>true/false</returns>
    Private Function SetAuthorizations(ByRef RecursiveItemList As List(Of modKnowHowItemShort), _
                                       ByRef AuthorizationList As List(Of modAuthorization)) As Boolean

        Try
            For Each modAuthorization As modAuthorization In AuthorizationList
                For Each modKnowHowItemShort As modKnowHowItemShort In RecursiveItemList
                    ' The same authorization object is reused for every record. Each pass gives it
                    ' a fresh AuthorizationID and the current RecordID before the insert, so every
                    ' row gets its own key. For example, 2 authorizations and 3 records make 6
                    ' inserts. Empty lists insert nothing and return True.
                    modAuthorization.AuthorizationID = System.Guid.NewGuid
                    modAuthorization.RecordID = modKnowHowItemShort.RecordID
                    If DB_AddAuthorization(modAuthorization) = False Then
                        ' Stops at the first failed insert. Inserts already done are kept, so a
                        ' False result can leave some records authorized.
                        Return False
                    End If
                Next
            Next

            Return True

        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "SetAuthorizations", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' move one or more records
    ''' </summary>
    ''' <param name="DragKnowHowItemList">list of records, which must be moved</param>
    ''' <param name="guidDestinationRecordID">destination of movement</param>
    ''' <returns>true=ok, false=error</returns>
    Public Function MoveRecords(ByRef DragKnowHowItemList As System.Collections.Generic.List(Of KnowHowDB.Model.DB.modDragKnowHowItem), ByVal guidDestinationRecordID As System.Guid, ByVal sUserName As String, ByVal guidUserID As System.Guid) As Boolean Implements IDBData.MoveRecords
        Try
            Dim RecursiveList As New List(Of modKnowHowItem)
            If DragKnowHowItemList.Count > 0 Then
                ' Only the first dragged item is asked for the source data object and the drag
                ' effect; the whole list is handled with those values.
                Dim objIDBData As IDBData = DragKnowHowItemList.Item(0).SourceIDBData
                Dim iDragDrop As Integer = DragKnowHowItemList.Item(0).DragDropEffects

                If objIDBData Is Me Then
                    Select Case iDragDrop
                        Case 0 'None
                            Return False
                        Case 2 ' Copy
                            If CopyRecords(DragKnowHowItemList, guidDestinationRecordID) = False Then
                                Return False
                            End If
                        Case 1 ' Move
                            'firstly check, if any drop item is same as destination record, to avoid infinite loops!!!
                            For Each modDragKnowHowItem As modDragKnowHowItem In DragKnowHowItemList
                                ' The direct case is checked before any recursive list is built.
                                ' Dropping an item onto itself is refused at once.
                                If modDragKnowHowItem.RecordID = guidDestinationRecordID Then
                                    MsgBox(m_ILanguages.GetLanguageText("clsDBBaseImpl", 2), MsgBoxStyle.Information, "KnowHowDB")
                                    Return False
                                End If
                            Next
                            ' get the recursive list
                            ' The recursive list is reset once, so it collects the subtrees of all
                            ' dragged items and each is checked against the destination.
                            objIDBData.SetNewRecursiveList()
                            For Each modDragKnowHowItem As modDragKnowHowItem In DragKnowHowItemList
                                If objIDBData.PutRecordsToRecursiveList(modDragKnowHowItem.RecordID) Then
                                    For Each modKnowHowItemShort As modKnowHowItemShort In objIDBData.GetRecursiveList
                                        ' The destination is inside the dragged subtree, so moving
                                        ' there would make a category its own descendant.
                                        If modKnowHowItemShort.RecordID = guidDestinationRecordID Then
                                            MsgBox(m_ILanguages.GetLanguageText("clsDBBaseImpl", 1), MsgBoxStyle.Information, "KnowHowDB")
                                            Return False
                                        End If
                                    Next
                                End If
                            Next
                            ' lock all records in recursive list
                            If DB_LockRecordsForMoving(objIDBData.GetRecursiveList, guidUserID, sUserName) = False Then
                                ' Locking happens before the first move, so when it fails, no
                                ' record has moved yet.
                                MsgBox(m_ILanguages.GetLanguageText("clsDBBaseImpl", 0), MsgBoxStyle.Information, "KnowHowDB")
                                Return False
                            End If
                            ' move all records to destination
                            Try
                                For Each modDragKnowHowItem As modDragKnowHowItem In DragKnowHowItemList
                                    If guidDestinationRecordID = System.Guid.Empty Then
                                        ' Each top-level dragged item is moved on its own; the records
                                        ' below it keep their category and follow it.
                                        If objIDBData.MoveEntryToCategory(modDragKnowHowItem.RecordID, System.Guid.Empty) = False Then
                                            MsgBox(m_ILanguages.GetLanguageText("clsDBBaseImpl", 3), MsgBoxStyle.Information, "KnowHowDB")
                                            Return False
                                        End If
                                    Else
                                        If objIDBData.MoveEntryToCategory(modDragKnowHowItem.RecordID, guidDestinationRecordID) = False Then
                                            MsgBox(m_ILanguages.GetLanguageText("clsDBBaseImpl", 3), MsgBoxStyle.Information, "KnowHowDB")
                                            Return False
                                        End If
                                    End If
                                Next
                            Finally
                                'unlock all records which belong to the curerent user
                                DB_DislockAllRecordsForMovingWithCurrentUser(guidUserID)
                            End Try
                    End Select
                Else

                End If
            End If
            ' An empty drag list, an effect value not handled above, or a different source data
            ' object all end here with True.
            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "MoveRecords", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Gets the full path of a record.
    ''' </summary>
    ''' <param name="guidRecordID">record</param>
    ''' <returns>full path</returns>
    ''' <remarks>only used on docu print</remarks>
    Public Function GetFullPathOfRecord(ByVal guidRecordID As Guid) As String Implements IDBData.GetFullPathOfRecord
        Try
            Dim sFullPath As String = ""

            Dim KnowHowItemShort As New KnowHowDB.Model.DB.modKnowHowItemShort
            'get category for record id
            If Not DB_GetRecordShort(guidRecordID, KnowHowItemShort) Then
                ' A failed lookup yields the text "False", which is not the same as the empty
                ' string used for root, desktop or a missing parent.
                Return "False"
            End If
            'if root or desktop, exit
            If KnowHowItemShort.RecordType = "d" Or KnowHowItemShort.RecordType = "r" Then
                ' Root and desktop end the recursion with an empty string, so they never appear in
                ' the path.
                Return sFullPath
            End If

            'check if record with guidRecordID exists, if yes get fullpath
            If CheckIfRecordExist(KnowHowItemShort.CategoryID) Then

                If KnowHowItemShort.RecordType = "c" Then
                    'if the actual record is a category load the categoyry records
                    'add the category to the list
                    sFullPath = GetFullPathOfRecord(KnowHowItemShort.CategoryID) & KnowHowItemShort.Title & "\"
                Else
                    'if it is not a category, load the category of the record
                    sFullPath = GetFullPathOfRecord(KnowHowItemShort.CategoryID)
                End If

            Else
                'if category is not found return empty string
                Return ""
            End If
            'return the full path
            Return sFullPath
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "GetFullPathOfRecord", "", True, m_ILogError, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Checks or create the desktop and recorded bin in the db
    ''' </summary>
    Public Function CheckOrCreateDesktopAndRecyledBinInDB() As Boolean Implements IDBData.CheckOrCreateDesktopAndRecyledBinInDB
        Try
            ''always check first if there is a workspace
            If DB_CheckWorkspace() = False Then
                'if no workspace is in db
                'add a desktop to the db and return false if failed
                If DB_CreateWorkspaceInDB() = False Then
                    Return False
                End If
            End If
            'then check if a recycled bin is present
            If DB_CheckRecyledBin() = False Then
                'if no recycled bin is in db
                'add a recycled bin to the db and return false if failed
                If DB_CreateRecyledBinInDB() = False Then
                    Return False
                End If
            End If

            'return true at the end
            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "CheckOrCreateDesktopAndRecyledBinInDB", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' get the first category of a record
    ''' </summary>
    ''' <param name="guidRecordID">ID of the record</param>
    ''' <param name="KnowHowItemShort">The category found in the db</param>
    ''' <returns>true or false</returns>
    ''' <remarks>only used for print docu and get path</remarks>
    Public Function GetCategoryOfRecord(ByVal guidRecordID As Guid, ByRef KnowHowItemShort As KnowHowDB.Model.DB.modKnowHowItemShort) As Boolean Implements IDBData.GetCategoryOfRecord
        Dim DbDataReader As System.Data.Common.DbDataReader = Nothing
        Try

            If DB_GetCategoryOfRecord(guidRecordID, DbDataReader) = True Then

                ' Every row is read; when several rows come back, the last one's values win. NULL
                ' columns leave the field passed in unchanged.
                While DbDataReader.Read()
                    If DbDataReader("T_KnowHow_RecordID") Is DBNull.Value Then
                    Else
                        KnowHowItemShort.RecordID = DbDataReader("T_KnowHow_RecordID")
                    End If
                    If DbDataReader("T_KnowHow_RecordType") Is DBNull.Value Then
                    Else
                        KnowHowItemShort.RecordType = DbDataReader("T_KnowHow_RecordType")
                    End If
                    If DbDataReader("T_KnowHow_CategoryID") Is DBNull.Value Then
                    Else
                        KnowHowItemShort.CategoryID = DbDataReader("T_KnowHow_CategoryID")
                    End If
                    If DbDataReader("T_KnowHow_Title") Is DBNull.Value Then
                    Else
                        KnowHowItemShort.Title = DbDataReader("T_KnowHow_Title")
                    End If
                End While

                DbDataReader.Close()
                ' True also when the reader returned no rows; the item then keeps whatever it held
                ' on entry.
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            If DbDataReader IsNot Nothing AndAlso Not DbDataReader.IsClosed Then
                DbDataReader.Close()
            End If

            clsLogError.ErrorOccured("clsDBBaseImpl", "GetCategoryOfRecord", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' recover history record
    ''' </summary>
    ''' <param name="guidKnowHowHistoryID">The history entry to be recovered</param>
    ''' <param name="guidKnowHowRecordID">THe record where the history entry belongs to</param>
    Public Function RecoverHistoryRecord(ByVal guidKnowHowHistoryID As System.Guid, ByVal guidKnowHowRecordID As System.Guid) As Boolean Implements IDBData.RecoverHistoryRecord
        Try
            If DB_RecoverHistoryRecord(guidKnowHowHistoryID, guidKnowHowRecordID) Then
                ' The recovered state is written back as a new history entry under the logged-in
                ' user. This runs only after recovery succeeded, and its result does not change
                ' the return value.
                DB_InsertRecoveredRecordIntoHistoryAsNewHistoryRecord(guidKnowHowRecordID, LogedInUser.TS_User_UserID, LogedInUser.TS_User_UserName)
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "RecoverHistoryRecord", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' delete selected history items
    ''' </summary>
    ''' <param name="DeleteList">list of history items to be deleted</param>
    ''' <returns>true/false</returns>
    Public Function DeleteHistorySelectedItems(ByRef DeleteList As System.Collections.Generic.List(Of System.Guid)) As Boolean Implements IDBData.DeleteHistorySelectedItems
        Try
            If DB_DeleteHistorySelectedItems(DeleteList) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "DeleteHistorySelectedItems", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' check if a record exists
    ''' </summary>
    ''' <param name="guidRecordID">ID of the record</param>
    ''' <returns>true/false</returns>
    Public Function CheckIfRecordExist(ByVal guidRecordID As System.Guid) As Boolean Implements IDBData.CheckIfRecordExist
        Try
            ' An exception also gives False, so a failed check reads the same as a record that
            ' does not exist.
            If DB_CheckIfRecordExist(guidRecordID) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "CheckIfRecordExist", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' check if a record is deleted
    ''' </summary>
    ''' <param name="guidRecordID">ID of the record</param>
    ''' <returns>true/false</returns>
    Public Function CheckIfRecordIsDeleted(ByVal guidRecordID As System.Guid) As Boolean Implements IDBData.CheckIfRecordIsDeleted
        Try
            ' An exception also gives False, so a failed check reads the same as a record that is
            ' not deleted.
            If DB_CheckIfRecordIsDeleted(guidRecordID) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "CheckIfRecordIsDeleted", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' delete history items until a date
    ''' </summary>
    ''' <param name="dateUntilDate">Delete history until this date</param>
    ''' <returns>true/false</returns>
    Public Function DeleteHistoryItems(ByVal dateUntilDate As Date) As Boolean Implements IDBData.DeleteHistoryItems
        Try
            If DB_DeleteHistoryItems(dateUntilDate) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "CheckIfRecordExist", "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sets the active desktop
    ''' </summary>
    Public Sub SetDesktop() Implements IDBData.SetDesktop
        Try
            Dim dictKnowHowItem As New Dictionary(Of System.Guid, modKnowHowItem)
            If GetWorkspace(dictKnowHowItem) = True Then
                For Each modKnowHowItem As modKnowHowItem In dictKnowHowItem.Values
                    ' The first desktop found in dictionary order wins. If none is found or the
                    ' workspace load fails, Desktop keeps its previous value.
                    If modKnowHowItem.RecordType = "d" Then
                        Me.Desktop = modKnowHowItem
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "SetDesktop", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Gets the amount of records for the license.
    ''' </summary>
    ''' <returns>0 if error or the number of all records in db</returns>
    ''' <remarks>the license is based on the amount of all records in db disregard of the record type</remarks>
    Public Function GetAmountRecordsForLicense() As Integer Implements IDBData.GetAmountRecordsForLicense
        Try
            Return DB_GetCountAllRecordsForVersion()
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "GetAmountRecordsForLicense", "", True, m_ILogError, ex)
            ' Nothing in an Integer function returns 0, which matches the documented error value.
            ' It cannot be told apart from an empty database.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Gets the maximum link number.
    ''' </summary>
    Public Function GetMaxLinkNumber() As Integer Implements IDBData.GetMaxLinkNumber
        Try
            ' An exception is only logged; the function then returns the Integer default of 0.
            Return DB_GetMaxLinkNumber()
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "GetMaxLinkNumber", "", True, m_ILogError, ex)
        End Try
    End Function

    ''' <summary>
    ''' Sets the statement for the records without a category.
    ''' </summary>
    ''' <returns>The sql statement</returns>
    Private Function GetSqlString_RecordsWhichCategoryNotExists(ByVal bFillOnlyCategories As Boolean) As String
        Try
            If bFillOnlyCategories Then
                Return _
                    "SELECT * FROM T_KnowHow WHERE ( T_KnowHow.T_KnowHow_CategoryID NOT IN ( SELECT  T_KnowHow.T_KnowHow_RecordID FROM T_KnowHow ) or ( T_KnowHow.T_KnowHow_CategoryID is null and T_KnowHow.T_KnowHow_RecordType <> 'd' and T_KnowHow.T_KnowHow_RecordType <> 'r' ) ) and T_KnowHow.T_KnowHow_RecordIsDeleted = 0 and T_KnowHow.T_KnowHow_RecordType = 'c'order by T_KnowHow.T_KnowHow_Title"
            Else
                Return _
                    "SELECT * FROM T_KnowHow WHERE ( T_KnowHow.T_KnowHow_CategoryID NOT IN ( SELECT  T_KnowHow.T_KnowHow_RecordID FROM T_KnowHow ) or ( T_KnowHow.T_KnowHow_CategoryID is null and T_KnowHow.T_KnowHow_RecordType <> 'd' and T_KnowHow.T_KnowHow_RecordType <> 'r' ) ) and T_KnowHow.T_KnowHow_RecordIsDeleted = 0 order by T_KnowHow.T_KnowHow_Title"
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "GetSqlString_RecordsWhichCategoryNotExists", "", True, m_ILogError, ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Sets the statement for the records which parent stands in the recorded bin.
    ''' </summary>
    ''' <returns>The sql statement</returns>
    Private Function GetSqlString_RecordsWhichCategoryInRecyledBin(ByVal bFillOnlyCategories As Boolean)
        Try
            If bFillOnlyCategories = True Then
                Return _
                "Select * From T_KnowHow Where T_KnowHow.T_KnowHow_RecordIsDeleted = 0 and T_KnowHow.T_KnowHow_RecordType = 'c' and ( T_KnowHow.T_KnowHow_CategoryID IN ( Select T_KnowHow.T_KnowHow_RecordID FROM T_KnowHow WHERE T_KnowHow.T_KnowHow_RecordType = 'c' And T_KnowHow.T_KnowHow_RecordIsDeleted <> 0)) order by T_KnowHow.T_KnowHow_Title"
            Else
                Return _
              "Select * From T_KnowHow Where T_KnowHow.T_KnowHow_RecordIsDeleted = 0 and ( T_KnowHow.T_KnowHow_CategoryID IN ( Select T_KnowHow.T_KnowHow_RecordID FROM T_KnowHow WHERE T_KnowHow.T_KnowHow_RecordType = 'c' And T_KnowHow.T_KnowHow_RecordIsDeleted <> 0)) order by T_KnowHow.T_KnowHow_Title"
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "GetSqlString_RecordsWhichCategoryInRecyledBin", "", True, m_ILogError, ex)
            Return ""
        End Try
    End Function

    Private Function ReadKnowHowItemsShortWithMaxAuthorization(ByRef DBDataReader As System.Data.Common.DbDataReader, ByRef KnowHowItemsShort As System.Collections.Generic.Dictionary(Of System.Guid, modKnowHowItemShort)) As Boolean
        Dim guidEmpty As New System.Guid
        Dim modKnowHowItemShort As modKnowHowItemShort
        Dim modAuthorization As modAuthorization
        Try
            While DBDataReader.Read()
                modKnowHowItemShort = New modKnowHowItemShort
                If DBDataReader.Item("T_KnowHow_RecordID") Is DBNull.Value Then
                    modKnowHowItemShort.RecordID = guidEmpty
                Else
                    modKnowHowItemShort.RecordID = DBDataReader.Item("T_KnowHow_RecordID")
                End If
                If DBDataReader.Item("T_KnowHow_CategoryID") Is DBNull.Value Then
                    modKnowHowItemShort.CategoryID = guidEmpty
                Else
                    modKnowHowItemShort.CategoryID = DBDataReader.Item("T_KnowHow_CategoryID")
                End If
                If DBDataReader.Item("T_KnowHow_Title") Is DBNull.Value Then
                    modKnowHowItemShort.Title = ""
                Else
                    modKnowHowItemShort.Title = DBDataReader.Item("T_KnowHow_Title")
                End If
                If DBDataReader.Item("T_KnowHow_RecordType") Is DBNull.Value Then
                    modKnowHowItemShort.RecordType = ""
                Else
                    modKnowHowItemShort.RecordType = DBDataReader.Item("T_KnowHow_RecordType")
                End If
                modAuthorization = New KnowHowDB.Model.DB.modAuthorization
                If GetMaxAuthorization(modKnowHowItemShort.RecordID, modAuthorization) = False Then
                    ' A failed permission lookup counts as no read permission, so the record is
                    ' left out.
                    modAuthorization.AuthorizationRead = False
                End If
                ' The desktop record is always kept, even without read permission. Every other
                ' record needs read permission.
                If modAuthorization.AuthorizationRead = True OrElse modKnowHowItemShort.RecordType = "d" Then
                    ' Rows whose RecordID is NULL were given the empty Guid above for the
                    ' permission lookup. They are never added, so the empty Guid does not become a
                    ' key.
                    If Not DBDataReader.Item("T_KnowHow_RecordID") Is DBNull.Value Then
                        ' Add throws on a duplicate RecordID. The catch then closes the reader and
                        ' returns False, and entries added before that stay in the dictionary.
                        KnowHowItemsShort.Add(modKnowHowItemShort.RecordID, modKnowHowItemShort)
                    End If
                End If
            End While
            ' The reader is closed on both the success and the error path; the caller must not
            ' read from it again.
            DBDataReader.Close()
            Return True
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "ReadKnowHowItemsShortWithMaxAuthorization", "", True, m_ILogError, ex)
            DBDataReader.Close()
            Return False
        End Try
    End Function

End Class
End Namespace
