' Declares the system-level database contract. It covers connecting and disconnecting, the version
' check, user login, user and group maintenance, per-menu application authorization, layout and
' option persistence, and the database password and compaction. LogedInUser and DBInformation are
' the shared state that callers read after login and setup. ChangeDatabasePassword and
' CompactDatabase have exactly the same signatures as in IDBSql, so a single class can satisfy
' both contracts.
Imports System.Windows.Forms
Imports System.Collections.Generic
Imports ch.daltador.utils.Xml.Config
Imports KnowHowDB.Model.DB

Namespace DB.Common
    Public Interface IDBSystem
        ''' <summary>
        ''' Reports through both the ByRef ConnectionOK flag and the return value. bShowErrorMessage
        ''' lets a caller probe the connection without a prompt appearing.
        ''' </summary>
        Function ConnectDatabase(ByRef ConnectionOK As Boolean, ByVal bShowErrorMessage As Boolean) As Boolean
        Function CloseDatabaseConnection() As Boolean
        Function CheckDBVersion(ByVal sDBVersion As String) As Boolean
        Function UserLogin(ByVal sUserName As String, ByVal sUserPassword As String) As Boolean
        Property LogedInUser() As modUser
        Property DBInformation() As modSystemInfo

#Region "Method User"
        Function GetUsers(ByVal sSearchForUsername As String, ByRef Users As List(Of modUser)) As Boolean
        ''' <summary>
        ''' The Guid overloads of GetUsers are told apart only by the output type: a single modUser
        ''' returns one user, while a list returns the members of a group.
        ''' </summary>
        Function GetUsers(ByVal guidUserID As Guid, ByRef User As modUser) As Boolean
        Function GetUsers(ByVal guidUserGroupID As Guid, ByRef Users As List(Of modUser)) As Boolean

#End Region

#Region "Method UserGroup"
        ''' <summary>
        ''' This overload narrows by user ID and search text. The String-only overload drops the
        ''' user, and the Guid-plus-single-item overload loads one group.
        ''' </summary>
        Function GetUserGroups(ByVal guidUserID As Guid, ByVal sSearchText As String, ByRef UserGroups As List(Of modUserGroup)) As Boolean
        Function GetUserGroups(ByVal sSearchText As String, ByRef UserGroups As List(Of modUserGroup)) As Boolean
        Function GetUserGroups(ByVal guidUserGroupID As Guid, ByRef UserGroup As modUserGroup) As Boolean
#End Region

#Region "Method AppLayout"
        Sub SaveDockingLayout(ByVal sDockingLayout As String)
        Sub SaveCommandBarsLayout(ByVal sCommandBarsLayout As String)
        ''' <summary>
        ''' Column order and width are passed as separate string pairs for each list: search, link
        ''' list, main and history.
        ''' </summary>
        Sub SaveDiversMenueOptions(ByVal bShowStatusBar As Boolean, ByVal bShowTextBelowIcons As Boolean, ByVal iShowTaskPanelOnSearch As Integer, _
                                   ByVal sSearchColumnOrder As String, ByVal sSearchColumnWidth As String, ByVal sLinkListColumnOrder As String, ByVal sLinkListColumnWidth As String, _
                                   ByVal sMainListColumnOrder As String, ByVal sMainListColumnWidth As String, ByVal sHistListColumnOrder As String, ByVal sHistListColumnWidth As String, _
                                   ByVal bUser_Search_Increment As Boolean, ByVal bUser_Search_OnlyInTitle As Boolean, ByVal bUser_Search_OnlyRecords As Boolean, _
                                   ByVal bUser_Search_ShowCategoryPath As Boolean, ByVal sUser_Search_Combine As String, ByVal iViewMode As Integer, _
                                   ByVal bUser_Search_MarkFoundWords As Boolean, ByVal bUser_Search_SearchInLinks As Boolean, _
                                   ByVal sUser_Export_Path As String, ByVal sUser_IndexServiceLocal As String)
#End Region

#Region "Method Login and Logout"
        Sub SetUserOnOffline(ByVal guidUserID As Guid, ByVal bOnline As Boolean)
#End Region

#Region "Method Create/Save/DeleteUserAndUserGroup"
        Function CreateUser(ByRef User As modUser) As Boolean
        Function CreateUserGroup(ByRef UserGroup As modUserGroup) As Boolean
        Function SaveUser(ByRef User As modUser) As Boolean
        Function SaveUserGroup(ByRef UserGroup As modUserGroup) As Boolean
        Function DeleteUser(ByVal guidUserID As Guid) As Boolean
        Function DeleteUserGroup(ByVal guidUserGroupID As Guid) As Boolean
        Function AddUserGroupToThisUser(ByVal guidUserID As Guid, ByVal guidUserGroupID As Guid) As Boolean
        Function AddUserToThisUserGroup(ByVal guidUserGroupID As Guid, ByVal guidUserID As Guid) As Boolean
        Function AddStandardUserGroupsToThisUser(ByVal guidUserID As Guid) As Boolean
        Function RemoveUserGroupOfThisUser(ByVal guidUserID As Guid, ByVal guidUserGroupID As Guid) As Boolean
        Function RemoveUserOfThisUserGroup(ByVal guidUserGroupID As Guid, ByVal guidUserID As Guid) As Boolean
#End Region

#Region "Method GetUsers"
        Function GetUserSysAdmin(ByRef Users As List(Of modUser)) As Boolean
#End Region

#Region "Method AppAuth"
        ''' <summary>
        ''' Keyed by Integer rather than Guid, unlike most dictionaries in these contracts.
        ''' </summary>
        Function GetAppAuthUser(ByRef AppAuthUser As Collections.Generic.Dictionary(Of Integer, modAppAuth), ByVal guidUserID As Guid) As Boolean
        Function GetAppAuthUserGroup(ByRef AppAuthListUserGroup As Collections.Generic.Dictionary(Of Integer, modAppAuth), ByVal guidUserGroupID As Guid) As Boolean
        ''' <summary>
        ''' bIsUserGroup decides whether guidUserOrGroupID names a user or a group. The same flag
        ''' appears on AddAuthorisationForThisUserOrGroup.
        ''' </summary>
        Function DeleteAppAuthOfUserOrGroup(ByVal bIsUserGroup As Boolean, ByVal guidUserOrGroupID As Guid) As Boolean
        Function AddAuthorisationForThisUserOrGroup(ByVal bIsUserGroup As Boolean, ByVal guidUserOrGroupID As Guid, ByVal guidAuthorizationID As Guid, ByVal iMenueID As Integer, ByVal bAuthorized As Boolean, ByVal sMenueType As String) As Boolean
#End Region

#Region "Method ChangeDatabasePassword"
        ''' <summary>
        ''' The password hashtable and config are ByRef, so the implementation may replace them for
        ''' the caller.
        ''' </summary>
        Function ChangeDatabasePassword(ByRef I_Config As IConfig, ByRef hashDBPWD As Hashtable) As Boolean
#End Region

#Region "Method ShrinkDatabase"
        Function CompactDatabase(ByRef IConfig As IConfig) As Boolean
#End Region

#Region "Method ChangeUserPassword"
        Function ChangeUserPassword(ByVal guidUserID As Guid, ByVal sUserPassword As String) As Boolean
#End Region

#Region "Method SaveOptions"
        Function SaveOptions(ByVal sLanguage As String, ByVal bMarkLinks As Boolean, ByVal iMenueLayout As Integer, ByVal iDockingDesign As Integer, _
                             ByVal bLunaColors As Boolean, ByVal bShowRecordAfterEnterPressed As Boolean) As Boolean
#End Region

#Region "Method SetDBInfo"
        Function SetDBInfo() As Boolean
#End Region

#Region "Method Authorisation"
        Function GetActiveUserAndGroupsForAuthorization(ByRef UserGroups As List(Of modUserGroup), ByRef Users As List(Of modUser)) As Boolean
        Function GetUserGroupAllUsers(ByRef UserGroupAllUsers As modUserGroup) As Boolean
#End Region

        ''' <summary>
        ''' Returns the provider-neutral base type, so callers stay independent of the concrete
        ''' database driver.
        ''' </summary>
        Function GetDBConnection() As Data.Common.DbConnection

    End Interface

End Namespace
