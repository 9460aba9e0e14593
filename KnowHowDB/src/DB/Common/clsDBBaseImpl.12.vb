' Loads and stores the database-wide system settings and manages user and user-group records for
' the shared clsDBBaseImpl class. Each method is a thin wrapper over a DB_ prefixed method that
' does the actual database work. Settings move key by key between the database and the shared
' DBInformation object. Its standard style may be swapped for an English one based on LogedInUser,
' so LogedInUser must be set before GetDBInfo runs. User lookups pass a DbDataReader from a DB_
' query to ReadUsers, which fills modUser lists, and every method catches exceptions, logs them
' through clsLogError with m_ILogError, and reports failure as False or, for Subs, only through
' the log.
#Region "Imports"
Option Explicit On

Imports ch.daltador.utils
Imports ch.daltador.utils.Log.Error
Imports KnowHowDB.DB.Common
Imports KnowHowDB.Model.DB

#End Region

Namespace DB.Common
    Partial Public MustInherit Class clsDBBaseImpl
        Implements IDBData, IDBSystem

#Region "Interfaces"

#Region "IDBSystem"

#Region "Attributes"
#End Region 'Attributes

#Region "Methods"
        ''' <summary>
        ''' Rebuilds DBInformation by reading each system key in turn. The first read that fails
        ''' aborts with False and leaves DBInformation partly filled, so True means every key,
        ''' including the DB type, has been set.
        ''' </summary>
        Private Function GetDBInfo() As Boolean

            Try
                ' One buffer is reused for every key, so each assignment must come right after its
                ' own DB_GetDBInfo call, before the next read overwrites it.
                Dim sValue As String = ""
                ' A fresh object is created on each load, so values from an earlier load never
                ' remain in fields this load fails to reach.
                DBInformation = New modSystemInfo

                If DB_GetDBInfo("TS_System_DBVersion", sValue) = False Then Return False
                DBInformation.TS_System_DBVersion = sValue 'DB-Version

                If DB_GetDBInfo("TS_System_StandardStyle", sValue) = False Then Return False
                DBInformation.TS_System_StandardStyle = sValue 'Standardstil

                If DB_GetDBInfo("TS_System_StandardStyle_en", sValue) = False Then Return False
                ' In Visual Basic, comparing a String to Nothing with = treats Nothing as an empty
                ' string, so this is true for both a missing value and "", and the field ends up
                ' as "" either way.
                If sValue = Nothing Then
                    DBInformation.TS_System_StandardStyle_en = ""  'Standardstil
                Else
                    DBInformation.TS_System_StandardStyle_en = sValue  'Standardstil
                End If
                ' The language is lower-cased first, so "English" or "ENGLISH" also match. An
                ' English user with a non-empty English style gets it copied over
                ' TS_System_StandardStyle, while everyone else keeps the default style read above.
                ' This must run after both style keys are loaded.
                Select Case LCase(LogedInUser.TS_User_UserLanguage)
                    Case "english"
                        If DBInformation.TS_System_StandardStyle_en <> "" Then
                            DBInformation.TS_System_StandardStyle = DBInformation.TS_System_StandardStyle_en
                        End If
                    Case Else

                End Select


                If DB_GetDBInfo("TS_System_History_Active", sValue) = False Then Return False
                ' CType on an empty or non-numeric string throws, which lands in the Catch and
                ' makes the whole load return False; a stored "1" becomes 1.
                DBInformation.TS_System_History_Active = CType(sValue, Integer)

                If DB_GetDBInfo("TS_System_DBName", sValue) = False Then Return False
                DBInformation.TS_System_DBName = sValue 'DB-Name

                If DB_GetDBInfo("TS_System_ImagePath", sValue) = False Then Return False
                ' A non-empty path gets a trailing backslash so file names can be appended
                ' directly. For example, "C:\Images" becomes "C:\Images\", while "" and a lone "\"
                ' are stored unchanged.
                If sValue <> "" And sValue <> "\" Then
                    If sValue.EndsWith("\") = False Then
                        sValue = sValue & "\"
                    End If
                End If
                DBInformation.TS_System_ImagePath = sValue  'Imagepath

                If DB_GetDBInfo("TS_System_LinkPath", sValue) = False Then Return False
                ' Same normalization as the image path, e.g. "D:\Links" becomes "D:\Links\".
                If sValue <> "" And sValue <> "\" Then
                    If sValue.EndsWith("\") = False Then
                        sValue = sValue & "\"
                    End If
                End If
                DBInformation.TS_System_LinkPath = sValue  'LinkPath

                If DB_GetDBInfo("TS_System_DeleteLinksWithRecord", sValue) = False Then Return False
                ' Converted like the history flag, so an empty or non-numeric stored value fails
                ' the whole load.
                DBInformation.TS_System_DeleteLinksWithRecord = CType(sValue, Integer)  'DeleteLinks

                If DB_GetDBInfo("TS_System_UserDefinedStyleRecordID", sValue) = False Then Return False
                ' An empty or missing ID maps to Guid.Empty instead of being parsed; SetDBInfo
                ' writes Guid.Empty back as "", so the two methods round-trip.
                If sValue = Nothing Then
                    DBInformation.TS_System_UserDefinedStyleRecordID = Guid.Empty
                Else
                    DBInformation.TS_System_UserDefinedStyleRecordID = clsMain.StringToGuid(sValue)  'UserDefinedStyleRecordID
                End If

                If DB_GetDBInfo("TS_System_IndexServiceServer", sValue) = False Then Return False
                If sValue = Nothing Then
                    DBInformation.TS_System_IndexServiceServer = ""  'IndexServiceServer
                Else
                    DBInformation.TS_System_IndexServiceServer = sValue  'IndexServiceServer
                End If

                ' The type comes from GetDBType rather than from a system key, and it is set last,
                ' so reaching this line implies every field above was filled.
                DBInformation.DBType = GetDBType()

                Return True
            Catch ex As Exception
                clsLogError.ErrorOccured(GetType(clsDBBaseImpl).Name, "GetSystemDBInfo", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Writes the editable system settings back key by key and stops at the first failed write
        ''' with False. Keys written before the failure stay written, so stored settings can end up
        ''' partly updated. TS_System_DBVersion and TS_System_StandardStyle are read by GetDBInfo
        ''' but not written here.
        ''' </summary>
        Public Function SetDBInfo() As Boolean Implements IDBSystem.SetDBInfo
            Try
                If DB_SetDBInfo("TS_System_History_Active", DBInformation.TS_System_History_Active) = False Then Return False

                If DB_SetDBInfo("TS_System_DBName", DBInformation.TS_System_DBName) = False Then Return False  'DB-Name

                If DB_SetDBInfo("TS_System_ImagePath", DBInformation.TS_System_ImagePath) = False Then Return False  'Image-Path

                If DB_SetDBInfo("TS_System_LinkPath", DBInformation.TS_System_LinkPath) = False Then Return False  'Link-Path

                If DB_SetDBInfo("TS_System_DeleteLinksWithRecord", DBInformation.TS_System_DeleteLinksWithRecord) = False Then Return False  'DeleteLinks

                ' Guid.Empty is stored as an empty string, which is the case GetDBInfo turns back
                ' into Guid.Empty.
                If DBInformation.TS_System_UserDefinedStyleRecordID = Guid.Empty Then
                    If DB_SetDBInfo("TS_System_UserDefinedStyleRecordID", "") = False Then Return False  'UserDefinedStyleRecordID
                Else
                    If DB_SetDBInfo("TS_System_UserDefinedStyleRecordID", DBInformation.TS_System_UserDefinedStyleRecordID.ToString) = False Then Return False  'UserDefinedStyleRecordID
                End If


                ' Because = treats Nothing like "", a Nothing English style is also written as an
                ' empty string rather than passed through.
                If DBInformation.TS_System_StandardStyle_en = "" Then
                    If DB_SetDBInfo("TS_System_StandardStyle_en", "") = False Then Return False  'StandardStyle english
                Else
                    If DB_SetDBInfo("TS_System_StandardStyle_en", DBInformation.TS_System_StandardStyle_en) = False Then Return False  'StandardStyle english
                End If

                If DB_SetDBInfo("TS_System_IndexServiceServer", DBInformation.TS_System_IndexServiceServer) = False Then Return False  'IndexServiceServer

                Return True
            Catch ex As Exception
                clsLogError.ErrorOccured(GetType(clsDBBaseImpl).Name, "SetDBInfo", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Looks up users matching the given name text and fills the caller's list through
        ''' ReadUsers; False means either the query or the reading failed.
        ''' </summary>
        Public Function GetUsers(ByVal sSearchForUsername As String, ByRef Users As List(Of modUser)) As Boolean Implements IDBSystem.GetUsers
            Dim DBReader As System.Data.Common.DbDataReader = Nothing
            Try
                If Not DB_GetUsers(sSearchForUsername, DBReader) Then Return False
                If Not ReadUsers(DBReader, Users) Then Return False
                Return True
            Catch ex As Exception
                ' The reader is closed here only when an exception escapes, so a failure part way
                ' through reading does not leave it open.
                If DBReader IsNot Nothing AndAlso Not DBReader.IsClosed Then
                    DBReader.Close()
                End If
                clsLogError.ErrorOccured(GetType(clsDBBaseImpl).Name, "GetUsers(String,List(Of modUser)", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Fetches one user by ID. User is only replaced when exactly one row comes back. With no
        ''' match the method still returns True and leaves User as passed in, so callers must check
        ''' it themselves.
        ''' </summary>
        Public Function GetUsers(ByVal guidUserID As Guid, ByRef User As modUser) As Boolean Implements IDBSystem.GetUsers
            Dim DBReader As System.Data.Common.DbDataReader = Nothing
            Try
                ' Exit Function returns the Boolean default, False, so a failed query reports
                ' failure just as Return False does in the other overloads.
                If Not DB_GetUsers(guidUserID, DBReader) Then Exit Function
                Dim Users As New List(Of modUser)
                If Not ReadUsers(DBReader, Users) Then Return False
                If Users.Count = 1 Then
                    User = Users.Item(0)
                End If

                Return True
            Catch ex As Exception
                If DBReader IsNot Nothing AndAlso Not DBReader.IsClosed Then
                    DBReader.Close()
                End If
                clsLogError.ErrorOccured(GetType(clsDBBaseImpl).Name, "GetUser", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Lists the members of a user group. The extra True argument selects a different
        ''' DB_GetUsers overload than the single-user lookup, which also takes a Guid.
        ''' </summary>
        Public Function GetUsers(ByVal guidUserGroupID As Guid, ByRef Users As List(Of modUser)) As Boolean Implements IDBSystem.GetUsers
            Dim DBReader As System.Data.Common.DbDataReader = Nothing
            Try
                If Not DB_GetUsers(guidUserGroupID, True, DBReader) Then Return False
                If Not ReadUsers(DBReader, Users) Then Return False
                Return True
            Catch ex As Exception
                If DBReader IsNot Nothing AndAlso Not DBReader.IsClosed Then
                    DBReader.Close()
                End If
                clsLogError.ErrorOccured(GetType(clsDBBaseImpl).Name, "GetUsers(Guid,List(Of modUser)", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Fills the list with the users the sysadmin query returns; DeleteUser relies on this same
        ''' query to find who inherits records.
        ''' </summary>
        Public Function GetUserSysAdmin(ByRef Users As List(Of modUser)) As Boolean Implements IDBSystem.GetUserSysAdmin
            Dim DBReader As System.Data.Common.DbDataReader = Nothing
            Try
                If Not DB_GetUserSysAdmin(DBReader) Then Return False
                If Not ReadUsers(DBReader, Users) Then Return False
                Return True
            Catch ex As Exception
                If DBReader IsNot Nothing AndAlso Not DBReader.IsClosed Then
                    DBReader.Close()
                End If
                clsLogError.ErrorOccured(GetType(clsDBBaseImpl).Name, "GetUserSysAdmin", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Stores the layout string under the logged-in user's ID, so LogedInUser must be set. As a
        ''' Sub, a failure is only logged and the caller cannot detect it.
        ''' </summary>
        Public Sub SaveDockingLayout(ByVal sDockingLayout As String) Implements IDBSystem.SaveDockingLayout
            Try
                DB_SaveDockingLayout(sDockingLayout, LogedInUser.TS_User_UserID)

            Catch ex As Exception
                clsLogError.ErrorOccured(GetType(clsDBBaseImpl).Name, "SaveDockingLayout", "", True, m_ILogError, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Same pattern as SaveDockingLayout, keyed to the logged-in user's ID.
        ''' </summary>
        Public Sub SaveCommandBarsLayout(ByVal sCommandBarsLayout As String) Implements IDBSystem.SaveCommandBarsLayout
            Try
                DB_SaveCommandBarsLayout(sCommandBarsLayout, LogedInUser.TS_User_UserID)

            Catch ex As Exception
                clsLogError.ErrorOccured(GetType(clsDBBaseImpl).Name, "SaveDockingLayout", "", True, m_ILogError, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Passes every search, list-column and view option to one DB call, inserting the logged-in
        ''' user's ID after iShowTaskPanelOnSearch. The argument order must match
        ''' DB_SaveDiversMenueOptions exactly, because many parameters share a type and a swapped
        ''' pair would still compile.
        ''' </summary>
        Public Sub SaveDiversMenueOptions(ByVal bShowStatusBar As Boolean, ByVal bShowTextBelowIcons As Boolean, ByVal iShowTaskPanelOnSearch As Integer, ByVal sSearchColumnOrder As String, ByVal sSearchColumnWidth As String, ByVal sLinkListColumnOrder As String, ByVal sLinkListColumnWidth As String, ByVal sMainListColumnOrder As String, ByVal sMainListColumnWidth As String, ByVal sHistListColumnOrder As String, ByVal sHistListColumnWidth As String, ByVal bUser_Search_Increment As Boolean, ByVal bUser_Search_OnlyInTitle As Boolean, ByVal bUser_Search_OnlyRecords As Boolean, ByVal bUser_Search_ShowCategoryPath As Boolean, ByVal sUser_Search_Combine As String, ByVal iViewMode As Integer, ByVal bUser_Search_MarkFoundWords As Boolean, ByVal bUser_Search_SearchInLinks As Boolean, ByVal sUser_Export_Path As String, ByVal sUser_IndexServiceLocal As String) Implements IDBSystem.SaveDiversMenueOptions
            Try
                DB_SaveDiversMenueOptions(bShowStatusBar, bShowTextBelowIcons, iShowTaskPanelOnSearch, LogedInUser.TS_User_UserID, sSearchColumnOrder, sSearchColumnWidth, sLinkListColumnOrder, sLinkListColumnWidth, sMainListColumnOrder, sMainListColumnWidth, sHistListColumnOrder, sHistListColumnWidth, bUser_Search_Increment, bUser_Search_OnlyInTitle, bUser_Search_OnlyRecords, bUser_Search_ShowCategoryPath, sUser_Search_Combine, iViewMode, bUser_Search_MarkFoundWords, bUser_Search_SearchInLinks, sUser_Export_Path, sUser_IndexServiceLocal)
                ' The logged-in user's docking options (Window and View menus) and search pane's look
                ' (options) are saved with them.
                DB_SaveDockingOptions(LogedInUser.TS_User_Design_DockingTabPosition, LogedInUser.TS_User_Design_LockDocking, LogedInUser.TS_User_Design_TaskPanelDesign, LogedInUser.TS_User_UserID)

            Catch ex As Exception
                clsLogError.ErrorOccured(GetType(clsDBBaseImpl).Name, "SaveDiversMenueOptions", "", True, m_ILogError, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Unlike the layout savers, the target user is passed in, so any user's online flag can be
        ''' set, not only the logged-in user's.
        ''' </summary>
        Public Sub SetUserOnOffline(ByVal guidUserID As Guid, ByVal bOnline As Boolean) Implements IDBSystem.SetUserOnOffline
            Try
                DB_SetUserOnOffline(guidUserID, bOnline)
            Catch ex As Exception
                clsLogError.ErrorOccured(GetType(clsDBBaseImpl).Name, "SetUserOnOffline", "", True, m_ILogError, ex)
            End Try
        End Sub

        ''' <summary>
        ''' A new ID is assigned before the insert, and the caller's object keeps it even when
        ''' DB_CreateUser fails. Calling again generates yet another ID.
        ''' </summary>
        Public Function CreateUser(ByRef User As modUser) As Boolean Implements IDBSystem.CreateUser
            Try
                User.TS_User_UserID = Guid.NewGuid
                If DB_CreateUser(User) Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                clsLogError.ErrorOccured(GetType(clsDBBaseImpl).Name, "CreateUser", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Mirrors CreateUser: the group gets a fresh ID before DB_CreateUserGroup runs.
        ''' </summary>
        Public Function CreateUserGroup(ByRef UserGroup As modUserGroup) As Boolean Implements IDBSystem.CreateUserGroup
            Try
                UserGroup.UserGroupID = Guid.NewGuid
                If DB_CreateUserGroup(UserGroup) Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                clsLogError.ErrorOccured(GetType(clsDBBaseImpl).Name, "CreateUserGroup", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Updates an existing user; unlike CreateUser, it relies on the ID already on the object.
        ''' </summary>
        Public Function SaveUser(ByRef User As modUser) As Boolean Implements IDBSystem.SaveUser
            Try
                If DB_SaveUser(User) Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                clsLogError.ErrorOccured(GetType(clsDBBaseImpl).Name, "SaveUser", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Updates an existing group using the ID already on UserGroup.
        ''' </summary>
        Public Function SaveUserGroup(ByRef UserGroup As modUserGroup) As Boolean Implements IDBSystem.SaveUserGroup
            Try
                If DB_SaveUserGroup(UserGroup) Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                clsLogError.ErrorOccured(GetType(clsDBBaseImpl).Name, "SaveUserGroup", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Deletes a user only after handing their records to a system administrator. The first
        ''' user returned by the sysadmin query receives them. If no sysadmin is found, the method
        ''' returns False and deletes nothing.
        ''' </summary>
        Public Function DeleteUser(ByVal guidUserID As Guid) As Boolean Implements IDBSystem.DeleteUser
            Dim DBReader As System.Data.Common.DbDataReader = Nothing
            Try

                Dim NewSysAdmin As New List(Of modUser)
                If DB_GetUserSysAdmin(DBReader) Then
                    If ReadUsers(DBReader, NewSysAdmin) Then
                        If NewSysAdmin.Count = 0 Then Return False
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
                ' Reassigning before deleting means the user's records already name the
                ' administrator, by ID and user name, when the user row is removed. If
                ' reassignment fails, the user is kept.
                If Not DB_UpdateAllRecordsOfThisUserToSysAdmin(guidUserID, NewSysAdmin(0).TS_User_UserID, NewSysAdmin(0).TS_User_UserName) Then Return False
                If Not DB_DeleteUser(guidUserID) Then Return False

                Return True
            Catch ex As Exception
                If DBReader IsNot Nothing AndAlso Not DBReader.IsClosed Then
                    DBReader.Close()
                End If
                clsLogError.ErrorOccured(GetType(clsDBBaseImpl).Name, "DeleteUser", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Removes only the group through DB_DeleteUserGroup; unlike DeleteUser, no records or
        ''' users are reassigned here.
        ''' </summary>
        Public Function DeleteUserGroup(ByVal guidUserGroupID As Guid) As Boolean Implements IDBSystem.DeleteUserGroup
            Try
                If Not DB_DeleteUserGroup(guidUserGroupID) Then Return False
                Return True
            Catch ex As Exception
                clsLogError.ErrorOccured(GetType(clsDBBaseImpl).Name, "DeleteUserGroup", "", True, m_ILogError, ex)
                Return False
            End Try
        End Function
#End Region  'Methods

#End Region 'IDBSystem

#End Region 'Interfaces

    End Class
End Namespace
