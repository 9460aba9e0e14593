' Implements the record, authorization, workspace, favorites, link and media-list operations of
' the data interface on top of provider methods prefixed DB_, which either perform a write or hand
' back an open DbDataReader. Each public method wraps its work in Try/Catch, logs any exception
' through clsLogError.ErrorOccured and reports failure as False, so False means either a refused
' operation or an error. Readers are closed on every shown exit path, including the catch blocks.
' State is shared through m_RecursiveItemList: SetNewRecursiveList empties it,
' PutRecordsToRecursiveList fills it depth-first, and OvertakeAuthorization and GetRecursiveList
' consume it, so that reset-then-fill order must be kept.
Imports System.Data.Common
Imports ch.daltador.utils.Log.Error
Imports KnowHowDB.Model.DB

Namespace DB.Common
Partial Public MustInherit Class clsDBBaseImpl
    Implements IDBData
    Implements IDBSystem

#Region "Members"

#End Region

#Region "Methods IDBSystem"

    ''' <summary>
    ''' Passes the item ByRef to DB_AddAuthorization, so any values that method sets on it reach the
    ''' caller; its Boolean result is returned unchanged, and an exception is logged and becomes
    ''' False.
    ''' </summary>
    Public Function AddAuthorization(ByRef AuthorizationItem As KnowHowDB.Model.DB.modAuthorization) As Boolean Implements KnowHowDB.DB.Common.IDBData.AddAuthorization

        Try
            If DB_AddAuthorization(AuthorizationItem) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "AddAuthorization", _
                                     "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' All seven flags are Boolean and forwarded by position, so their order must match
    ''' DB_SaveAuthorization exactly; the compiler cannot catch a swapped pair.
    ''' </summary>
    Public Function SaveAuthorization(ByVal guidAuthorizationID As Guid, ByVal bAuthorizationFull As Boolean, ByVal bAuthorizationNew As Boolean, ByVal bAuthorizationEdit As Boolean, ByVal bAuthorizationDelete As Boolean, ByVal bAuthorizationRead As Boolean, ByVal bAuthorizationAuthorization As Boolean) As Boolean Implements KnowHowDB.DB.Common.IDBData.SaveAuthorization
        Try
            If DB_SaveAuthorization(guidAuthorizationID, _
                                    bAuthorizationFull, _
                                    bAuthorizationNew, _
                                    bAuthorizationEdit, _
                                    bAuthorizationDelete, _
                                    bAuthorizationRead, _
                                    bAuthorizationAuthorization) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "SaveAuthorization", _
                                     "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Removes without any guard; the check that keeps the last system-administrator authorization
    ''' lives in CheckIfRemoveAuthorizationIsAllowed and is not called here.
    ''' </summary>
    Public Function RemoveAuthorization(ByVal guidAuthorizationID As System.Guid) As Boolean Implements KnowHowDB.DB.Common.IDBData.RemoveAuthorization

        Try
            If DB_RemoveAuthorization(guidAuthorizationID) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "RemoveAuthorization", _
                                     "", True, m_ILogError, ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Appends to the caller's dictionary without clearing it, keyed by the row's
    ''' T_KnowHow_RecordID; a key already present makes Dictionary.Add throw, which lands in the
    ''' catch and returns False.
    ''' </summary>
    Public Function GetWorkspace(ByRef WorkspaceList As Dictionary(Of System.Guid, KnowHowDB.Model.DB.modKnowHowItem)) As Boolean Implements KnowHowDB.DB.Common.IDBData.GetWorkspace

        Dim dbDataReader As DbDataReader = Nothing

        Try
            If Not DB_GetWorkspace(dbDataReader) Then
                Return False
            End If

            While dbDataReader.Read
                Dim WorkspaceItem As New KnowHowDB.Model.DB.modKnowHowItem

                ' A row that cannot be read ends the whole call with False, but items added for
                ' earlier rows stay in WorkspaceList.
                If Not ReadKnowHowItem_SearchResults(dbDataReader, WorkspaceItem) Then
                    dbDataReader.Close()
                    Return False
                End If

                Dim MaxAuth As New modAuthorization
                ' When the lookup fails, MaxAuthorization on the item is left as it was and the
                ' read flag is forced False, so the row survives only through its record type
                ' below.
                If GetMaxAuthorization(WorkspaceItem.RecordID, MaxAuth) Then
                    WorkspaceItem.MaxAuthorization = MaxAuth
                Else
                    MaxAuth.AuthorizationRead = False
                End If

                ' Keeps a row when it is readable or its type is "d" or "r"; for example a "d" row
                ' whose lookup failed is still listed, while a "c" row without read permission is
                ' dropped.
                If MaxAuth.AuthorizationRead Or WorkspaceItem.RecordType = "d" Or WorkspaceItem.RecordType = "r" Then
                    ' Rows with a null record ID are skipped even when they pass the permission
                    ' test.
                    If Not dbDataReader.Item("T_KnowHow_RecordID") Is System.DBNull.Value Then WorkspaceList.Add(dbDataReader.Item("T_KnowHow_RecordID"), WorkspaceItem)
                End If
            End While
            dbDataReader.Close()

            Return True
        Catch ex As Exception
            ' The reader may still be Nothing if the exception came from DB_GetWorkspace, or
            ' already closed if it came after Close, so both are checked.
            If dbDataReader IsNot Nothing AndAlso Not dbDataReader.IsClosed Then dbDataReader.Close()
            clsLogError.ErrorOccured("clsDBBaseImpl", "GetWorkspace", _
                                     "", True, m_ILogError, ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Collects every record below guidRecordID, deletes all their authorizations, then writes
    ''' AuthorizationList to them; if SetAuthorizations fails, False is returned after the deletions
    ''' have already run.
    ''' </summary>
    Public Function OvertakeAuthorization(ByVal guidRecordID As Guid, ByRef AuthorizationList As List(Of KnowHowDB.Model.DB.modAuthorization)) As Boolean Implements KnowHowDB.DB.Common.IDBData.OvertakeAuthorization
        Try
            Dim AuthorizationSearchItem As New modAuthorization

            ' PutRecordsToRecursiveList only appends, so without this reset records from an
            ' earlier call would also have their authorizations deleted and rewritten.
            SetNewRecursiveList()
            If PutRecordsToRecursiveList(guidRecordID) Then
                If DB_DeleteAllAuthorizationsWithRecordID(m_RecursiveItemList) Then
                    If SetAuthorizations(m_RecursiveItemList, AuthorizationList) Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "OvertakeAuthorization", _
                                     "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' EmptyList is passed ByRef to DB_EmptyRecycledBin, and its result is returned as is.
    ''' </summary>
    Public Function EmptyRecycledBin(ByRef EmptyList As List(Of modKnowHowItemShort)) As Boolean Implements KnowHowDB.DB.Common.IDBData.EmptyRecycledBin

        Try
            If DB_EmptyRecycledBin(EmptyList) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "EmptyRecycledBin", _
                                     "", True, m_ILogError, ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Walks depth-first, appending each child and descending into children of type "c" before
    ''' moving on; for a category holding c1 then x, where c1 holds y, the list becomes c1, y, x.
    ''' The list should be reset with SetNewRecursiveList first.
    ''' </summary>
    Public Function PutRecordsToRecursiveList(ByVal guidRecordID As Guid) As Boolean Implements KnowHowDB.DB.Common.IDBData.PutRecordsToRecursiveList

        Try

            Dim bReturn As Boolean = True
            Dim RecursiveList As New List(Of modKnowHowItemShort)
            If GetRecordsRecursiveUnderCategory(guidRecordID, RecursiveList) Then
                For Each RecItem As modKnowHowItemShort In RecursiveList
                    m_RecursiveItemList.Add(RecItem)
                    If RecItem.RecordType = "c" Then
                        ' A failure at any depth returns False at once, and the entries collected
                        ' so far remain in m_RecursiveItemList.
                        If Not PutRecordsToRecursiveList(RecItem.RecordID) Then Return False
                    End If
                Next
            Else
                Return False
            End If
            Return True

        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "PutRecordsToRecursiveList", _
                                     "", True, m_ILogError, ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns the field's list instance itself, so a caller's changes alter the shared list; after
    ''' SetNewRecursiveList the reference returned earlier keeps its old contents.
    ''' </summary>
    Public Function GetRecursiveList() As List(Of modKnowHowItemShort) Implements KnowHowDB.DB.Common.IDBData.GetRecursiveList

        Try

            Return m_RecursiveItemList

        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "GetRecursiveList", _
                                     "", True, m_ILogError, ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Replaces the field with a new empty list instead of clearing it, so lists handed out earlier
    ''' by GetRecursiveList are not emptied.
    ''' </summary>
    Public Sub SetNewRecursiveList() Implements KnowHowDB.DB.Common.IDBData.SetNewRecursiveList

        Try

            m_RecursiveItemList = New List(Of modKnowHowItemShort)

        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "SetNewRecursiveList", _
                                     "", True, m_ILogError, ex)
        End Try

    End Sub

    ''' <summary>
    ''' RestoreList is passed ByRef to DB_RestoreItems, and its result is returned unchanged.
    ''' </summary>
    Public Function RestoreItems(ByRef RestoreList As List(Of modKnowHowItemShort)) As Boolean Implements KnowHowDB.DB.Common.IDBData.RestoreItems
        Try

            If DB_RestoreItems(RestoreList) Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "RestoreItems", _
                                     "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Requests records of type "c", passing bWithDesktopCategory through, then lets
    ''' ReadKnowHowItemsShortWithMaxAuthorization turn the reader into entries of Categories.
    ''' </summary>
    Public Function GetAllCategories(ByVal bWithDesktopCategory As Boolean, ByRef Categories As Dictionary(Of System.Guid, KnowHowDB.Model.DB.modKnowHowItemShort)) As Boolean Implements KnowHowDB.DB.Common.IDBData.GetAllCategories

        Dim dbDataReader As DbDataReader = Nothing

        Try

            If Not DB_GetAllRecordsOfType("c", False, bWithDesktopCategory, dbDataReader) Then
                Return False
            End If

            If Not ReadKnowHowItemsShortWithMaxAuthorization(dbDataReader, Categories) Then
                Return False
            End If

            Return True
        Catch ex As Exception
            If dbDataReader IsNot Nothing AndAlso Not dbDataReader.IsClosed Then dbDataReader.Close()
            clsLogError.ErrorOccured("clsDBBaseImpl", "GetAllCategories", _
                                     "", True, m_ILogError, ex)
            Return False
        End Try

    End Function

    '''<summary>
    ''' Get the record by the ID
    '''</summary>
    Public Function GetRecord(ByVal guidRecordID As Guid, _
                              ByVal bWithLinks As Boolean, _
                              ByVal bWithMaxAuthorization As Boolean, _
                              ByRef KnowHowItem As KnowHowDB.Model.DB.modKnowHowItem) As Boolean Implements KnowHowDB.DB.Common.IDBData.GetRecord

        ' Two reader variables are held outside the Try so the catch block can close whichever
        ' ones are open.
        Dim dbDataReader As DbDataReader = Nothing
        Dim dbDataReaderLink As DbDataReader = Nothing

        Try
            If Not DB_GetRecord(guidRecordID, dbDataReader) Then
                Return False
            End If

            ' Every row overwrites the same KnowHowItem, so with several rows the last one wins;
            ' with no rows the call returns True and leaves KnowHowItem unchanged.
            While dbDataReader.Read
                If Not ReadKnowHowItem_AllValues(dbDataReader, KnowHowItem) Then
                    dbDataReader.Close()
                    Return False
                End If

                If bWithLinks Then ' When we have to get the links
                    ' Cleared before each fetch so that, if DB_GetLinksOfThisRecord throws, the
                    ' catch only sees a reader from this fetch.
                    dbDataReaderLink = Nothing
                    If Not DB_GetLinksOfThisRecord(KnowHowItem.RecordID, dbDataReaderLink) Then
                        dbDataReader.Close()
                        Return False
                    End If

                    While dbDataReaderLink.Read
                        Dim KnowHowItemLink As New KnowHowDB.Model.DB.modLinks
                        If Not ReadKnowHowItemLink(dbDataReaderLink, KnowHowItemLink) Then
                            dbDataReaderLink.Close()
                            dbDataReader.Close()
                            Return False
                        Else
                            ' Links are appended, so links already on the caller's item are kept,
                            ' and they accumulate across rows.
                            KnowHowItem.Links.Add(KnowHowItemLink)
                        End If
                    End While
                    dbDataReaderLink.Close()
                End If

                ' Unlike GetWorkspace, a failed max-authorization lookup here fails the whole call
                ' instead of just leaving the item unreadable.
                If bWithMaxAuthorization Then
                    Dim MaxAuth As New modAuthorization
                    If Not GetMaxAuthorization(KnowHowItem.RecordID, MaxAuth) Then
                        dbDataReader.Close()
                        Return False
                    Else
                        KnowHowItem.MaxAuthorization = MaxAuth
                    End If
                End If
            End While
            dbDataReader.Close()

            Return True
        Catch ex As Exception
            If dbDataReader IsNot Nothing AndAlso Not dbDataReader.IsClosed Then dbDataReader.Close()
            If dbDataReaderLink IsNot Nothing AndAlso Not dbDataReaderLink.IsClosed Then dbDataReaderLink.Close()
            clsLogError.ErrorOccured("clsDBBaseImpl", "GetRecord", _
                                     "", True, m_ILogError, ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' The short overload leaves the reading to DB_GetRecordShort, which fills KnowHowItemShort
    ''' directly.
    ''' </summary>
    Public Function GetRecord(ByVal guidRecordID As Guid, ByRef KnowHowItemShort As KnowHowDB.Model.DB.modKnowHowItemShort) As Boolean Implements KnowHowDB.DB.Common.IDBData.GetRecord

        Try
            If DB_GetRecordShort(guidRecordID, KnowHowItemShort) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "GetRecord", _
                                     "", True, m_ILogError, ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Refuses removal only for a system-administrator group when at most one such authorization
    ''' exists on the record: a count of 1 gives False, 2 gives True. Other groups are always
    ''' allowed, but a failed group lookup or an exception also gives False.
    ''' </summary>
    Public Function CheckIfRemoveAuthorizationIsAllowed(ByVal guidRecordID As Guid, ByVal guidUserGroupID As Guid) As Boolean Implements KnowHowDB.DB.Common.IDBData.CheckIfRemoveAuthorizationIsAllowed
        Try
            Dim UserGroup As New modUserGroup
            If Not GetUserGroups(guidUserGroupID, UserGroup) Then Return False

            If UserGroup.IsSystemAdministrator Then

                Dim CountOfSysAdmins As Integer = DB_CountSystemAdministratorInAuthorization(guidRecordID)
                If CountOfSysAdmins <= 1 Then
                    Return False
                Else
                    Return True
                End If
            End If

            Return True

        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "CheckIfRemoveAuthorizationIsAllowed", _
                                     "", True, m_ILogError, ex)
            Return False
        End Try

    End Function

#End Region

#Region "Methods IDBData"

    ''' <summary>
    ''' Reads the favorites of the user in LogedInUser, not of a passed-in user, and appends them to
    ''' Favorites without clearing it.
    ''' </summary>
    Public Function GetFavorites(ByRef Favorites As List(Of modFavorit)) As Boolean Implements KnowHowDB.DB.Common.IDBData.GetFavorites

        Dim dbDataReader As DbDataReader = Nothing

        Try
            If DB_GetFavorites(LogedInUser.TS_User_UserID, dbDataReader) Then

                While dbDataReader.Read
                    Dim fav As New modFavorit
                    ' Null ID columns become Guid.Empty and null text columns become Nothing, so
                    ' every row yields an entry even when its joined record values are missing.
                    If dbDataReader.Item("T_UserFavorit_UserFavoriteID") Is System.DBNull.Value Then
                        fav.FavoritID = System.Guid.Empty
                    Else
                        fav.FavoritID = dbDataReader.Item("T_UserFavorit_UserFavoriteID")
                    End If

                    If dbDataReader.Item("T_UserFavorit_RecordID") Is System.DBNull.Value Then
                        fav.RecordID = System.Guid.Empty
                    Else
                        fav.RecordID = dbDataReader.Item("T_UserFavorit_RecordID")
                    End If

                    If dbDataReader.Item("T_KnowHow_RecordType") Is System.DBNull.Value Then
                        fav.RecordType = Nothing
                    Else
                        fav.RecordType = dbDataReader.Item("T_KnowHow_RecordType")
                    End If

                    If dbDataReader.Item("T_KnowHow_Title") Is System.DBNull.Value Then
                        fav.Title = Nothing
                    Else
                        fav.Title = dbDataReader.Item("T_KnowHow_Title")
                    End If

                    Favorites.Add(fav)
                End While
                dbDataReader.Close()

                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            If dbDataReader IsNot Nothing AndAlso Not dbDataReader.IsClosed Then dbDataReader.Close()
            clsLogError.ErrorOccured("clsDBBaseImpl", "GetFavorites", _
                                     "", True, m_ILogError, ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Unlike GetFavorites, the owning user is given explicitly by guidUserID.
    ''' </summary>
    Public Function AddFavorits(ByRef Favorits As List(Of KnowHowDB.Model.DB.modFavorit), ByVal guidUserID As System.Guid) As Boolean Implements KnowHowDB.DB.Common.IDBData.AddFavorits

        Try
            If DB_AddFavorits(Favorits, guidUserID) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "AddFavorits", _
                                     "", True, m_ILogError, ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' The GUID list is forwarded unchanged to DB_RemoveFavorit.
    ''' </summary>
    Public Function RemoveFavorits(ByRef Favorits As List(Of Guid)) As Boolean Implements KnowHowDB.DB.Common.IDBData.RemoveFavorits

        Try
            If DB_RemoveFavorit(Favorits) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "RemoveFavorits", _
                                     "", True, m_ILogError, ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Uses the same per-row link reading as GetRecord, appending to Links; a row that fails to
    ''' read closes the reader and returns False, with earlier links kept.
    ''' </summary>
    Public Function GetLinks(ByVal guidRecordID As System.Guid, ByRef Links As System.Collections.Generic.List(Of KnowHowDB.Model.DB.modLinks)) As Boolean Implements KnowHowDB.DB.Common.IDBData.GetLinks
        Dim dbDataReader As DbDataReader = Nothing

        Try

            If Not DB_GetLinksOfThisRecord(guidRecordID, dbDataReader) Then
                Return False
            End If

            While dbDataReader.Read
                Dim KnowHowItemLink As New KnowHowDB.Model.DB.modLinks
                If Not ReadKnowHowItemLink(dbDataReader, KnowHowItemLink) Then
                    dbDataReader.Close()
                    Return False
                Else
                    Links.Add(KnowHowItemLink)
                End If
            End While
            dbDataReader.Close()

            Return True
        Catch ex As Exception
            If Not dbDataReader.IsClosed Then dbDataReader.Close()
            clsLogError.ErrorOccured("clsDBBaseImpl", "GetLinks", _
                                     "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' LinkList is forwarded as is to DB_DeleteLinks, and its result is returned.
    ''' </summary>
    Public Function DeleteLinks(ByRef LinkList As System.Collections.Generic.List(Of System.Guid)) As Boolean Implements KnowHowDB.DB.Common.IDBData.DeleteLinks

        Try
            If DB_DeleteLinks(LinkList) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured("clsDBBaseImpl", "DeleteLinks", _
                                     "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Null names are skipped and duplicates are kept as the reader returns them; results are
    ''' appended to the caller's list.
    ''' </summary>
    Public Function GetMediaNameList(ByRef MediaNameList As System.Collections.Generic.List(Of String)) As Boolean Implements KnowHowDB.DB.Common.IDBData.GetMediaNameList
        Dim dbDataReader As DbDataReader = Nothing

        Try

            If Not DB_GetMediaNameList(dbDataReader) Then
                Return False
            End If

            While dbDataReader.Read
                If dbDataReader.Item("T_Link_Name") Is System.DBNull.Value Then
                Else
                    MediaNameList.Add(dbDataReader.Item("T_Link_Name"))
                End If
            End While
            dbDataReader.Close()

            Return True
        Catch ex As Exception
            If Not dbDataReader.IsClosed Then dbDataReader.Close()
            clsLogError.ErrorOccured("clsDBBaseImpl", "GetMediaNameList", _
                                     "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as GetMediaNameList, but over T_Link_Location: null values are skipped and the
    ''' rest are appended in reader order.
    ''' </summary>
    Public Function GetMediaLocationList(ByRef MediaLocationList As System.Collections.Generic.List(Of String)) As Boolean Implements KnowHowDB.DB.Common.IDBData.GetMediaLocationList
        Dim dbDataReader As DbDataReader = Nothing

        Try

            If Not DB_GetMediaLocationList(dbDataReader) Then
                Return False
            End If

            While dbDataReader.Read
                If dbDataReader.Item("T_Link_Location") Is System.DBNull.Value Then
                Else
                    MediaLocationList.Add(dbDataReader.Item("T_Link_Location"))
                End If
            End While
            dbDataReader.Close()

            Return True
        Catch ex As Exception
            If Not dbDataReader.IsClosed Then dbDataReader.Close()
            clsLogError.ErrorOccured("clsDBBaseImpl", "GetMediaLocationList", _
                                     "", True, m_ILogError, ex)
            Return False
        End Try
    End Function

#End Region

End Class
End Namespace
