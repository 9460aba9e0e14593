Namespace View.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUserManage
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tabUser As System.Windows.Forms.TabPage

    Friend WithEvents txtUser_SearchUser As System.Windows.Forms.TextBox
    Friend WithEvents lblUser_SearchUser As System.Windows.Forms.Label
    Friend WithEvents tabUsergroups As System.Windows.Forms.TabPage
    Friend WithEvents tabMenueAuthorization As System.Windows.Forms.TabPage

    Friend WithEvents cmdUser_UserNew As System.Windows.Forms.Button
    Friend WithEvents lstUser_User As System.Windows.Forms.ListView
    Friend WithEvents clhUserID As System.Windows.Forms.ColumnHeader
    Friend WithEvents clhUsername As System.Windows.Forms.ColumnHeader
    Friend WithEvents clhRemarks As System.Windows.Forms.ColumnHeader
    Friend WithEvents clhLanguage As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdUser_UserGroupAdd As System.Windows.Forms.Button
    Friend WithEvents lstUser_UserGroupAvail As System.Windows.Forms.ListView
    Friend WithEvents clhUser_UserGroupIDAvail As System.Windows.Forms.ColumnHeader
    Friend WithEvents clhUser_UserGroupActive As System.Windows.Forms.ColumnHeader
    Friend WithEvents lstUser_UserGroupActive As System.Windows.Forms.ListView
    Friend WithEvents lchUser_UserGroupIDActive As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchUser_UserGroupActive As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdUser_UserRemove As System.Windows.Forms.Button
    Friend WithEvents cmdUser_UserEdit As System.Windows.Forms.Button
    Friend WithEvents cmdUser_UserGroupRemove As System.Windows.Forms.Button
    Friend WithEvents txtUser_SearchUserGroup As System.Windows.Forms.TextBox
    Friend WithEvents lblUser_SearchUserGroup As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdUserGroup_UserRemove As System.Windows.Forms.Button
    Friend WithEvents cmdUserGroup_UserAdd As System.Windows.Forms.Button
    Friend WithEvents lstUserGroup_UserAvail As System.Windows.Forms.ListView
    Friend WithEvents lchUserGroup_UserIDAvail As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchUserGroup_UserAvail As System.Windows.Forms.ColumnHeader
    Friend WithEvents lstUserGroup_UserActive As System.Windows.Forms.ListView
    Friend WithEvents lchUserGroup_UserIDActive As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchUserGroup_UserActive As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdUserGroup_UserGroupRemove As System.Windows.Forms.Button
    Friend WithEvents cmdUserGroup_UserGroupEdit As System.Windows.Forms.Button
    Friend WithEvents cmdUserGroup_UserGroupNew As System.Windows.Forms.Button
    Friend WithEvents lstUserGroup_UserGroup As System.Windows.Forms.ListView
    Friend WithEvents lchUserGroup_UserGroupID As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchUserGroup_UserGroup As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchUserGroup_Remarks As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtUserGroup_SearchUser As System.Windows.Forms.TextBox
    Friend WithEvents txtUserGroup_SearchUserGroup As System.Windows.Forms.TextBox
    Friend WithEvents lblUserGroup_SearchUser As System.Windows.Forms.Label
    Friend WithEvents lblUserGroup_SearchUserGroup As System.Windows.Forms.Label
    Friend WithEvents clhUserOnline As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchUserGroup_IsSystemGroup As System.Windows.Forms.ColumnHeader
    Friend WithEvents clhIsSystemUser As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchUser_UserGroupActiveIsAllUsers As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchUser_UserGroupIsSystemAdministrator As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchUserGroup_IsAllUsers As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchUserGroup_IsSystemUser As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchUserGroup_IsSystemAdministrator As System.Windows.Forms.ColumnHeader
    Friend WithEvents lstAuthorization As System.Windows.Forms.ListView
    Friend WithEvents lstclh_AuthorizationID As System.Windows.Forms.ColumnHeader
    Friend WithEvents lstclh_MenueType As System.Windows.Forms.ColumnHeader
    Friend WithEvents optSearchAll As System.Windows.Forms.RadioButton
    Friend WithEvents optSearchUsergroup As System.Windows.Forms.RadioButton
    Friend WithEvents optSearchUser As System.Windows.Forms.RadioButton
    Friend WithEvents txtSearchUserAndGroups As System.Windows.Forms.TextBox
    Friend WithEvents lblSearchUserAndGroups As System.Windows.Forms.Label
    Friend WithEvents lstUsersAndGroupsAvailable As System.Windows.Forms.ListView
    Friend WithEvents lchUserOrGroupID As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchIsUserGroup As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchUserAndGroupAvail As System.Windows.Forms.ColumnHeader
    Friend WithEvents lstclh_Authorized As System.Windows.Forms.ColumnHeader
    Friend WithEvents lstclh_MenueID As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdDeselectAll As System.Windows.Forms.Button
    Friend WithEvents cmdSelectAll As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveUserOrGroup As System.Windows.Forms.Button
    Friend WithEvents cmdAddUserOrGroupToSelected As System.Windows.Forms.Button
    Friend WithEvents lstUserAndGroupsSelected As System.Windows.Forms.ListView
    Friend WithEvents clhUserOrGroupIDSelected As System.Windows.Forms.ColumnHeader
    Friend WithEvents clhIsUserGroupSelected As System.Windows.Forms.ColumnHeader
    Friend WithEvents clhActiveUserOrGroupSelected As System.Windows.Forms.ColumnHeader

    Private m_ILogError As ch.daltador.utils.Log.[Error].ILogError
    Private m_ILanguages As ch.daltador.utils.Xml.Languages.ILanguages
    Private m_IDBSystem As KnowHowDB.DB.Common.IDBSystem
    Private m_I_AppAuth As KnowHowDB.View.Interface.I_AppAuth
    Private m_lvwColumnSorter_lstUser_User As ch.daltador.utils.Divers.clsListViewColumSorter
    Private m_lvwColumnSorter_lstUser_UserGroupAvail As ch.daltador.utils.Divers.clsListViewColumSorter
    Private m_lvwColumnSorter_lstUser_UserGroupActive As ch.daltador.utils.Divers.clsListViewColumSorter
    Private m_lvwColumnSorter_lstUserGroup_UserGroup As ch.daltador.utils.Divers.clsListViewColumSorter
    Private m_lvwColumnSorter_lstUserGroup_UserAvail As ch.daltador.utils.Divers.clsListViewColumSorter
    Private m_lvwColumnSorter_lstUserGroup_UserActive As ch.daltador.utils.Divers.clsListViewColumSorter
    Private m_lvwColumnSorter_lstUsersAndGroupsAvailable As ch.daltador.utils.Divers.clsListViewColumSorter
    Private m_lvwColumnSorter_lstAuthorization As ch.daltador.utils.Divers.clsListViewColumSorter
    Private m_lvwColumnSorter_lstUserAndGroupsSelected As ch.daltador.utils.Divers.clsListViewColumSorter
    Private m_MenuImage As clsMenueImage
    Private m_bSaveValues As Boolean
    Private m_guidLastUserOrGroupID As System.Guid
    Private m_bLastUserOrGroupWasUserGroup As Boolean

    Private Const i_frm_TITLE As Short = 0
    Private Const i_msg_PLEASE_SELECT_USER As Short = 1
    Private Const i_msg_USER_NOT_MODIFIED As Short = 2
    Private Const i_msg_USERGROUP_NOT_MODIFIED As Short = 3
    Private Const i_msg_PLEASE_SELECT_USERGROUP As Short = 4
    Private Const i_msg_SYSTEM_USERGROUP_NOT_DELETABLE As Short = 5
    Private Const i_msg_DELETE_ITEM As Short = 6
    Private Const i_msg_SYSTEM_USER_NOT_DELETABLE As Short = 7
    Private Const i_msg_ACTIVE_USER_NOT_DELETABLE As Short = 8
    Private Const i_msg_ACTIVE_USERGROUP_NOT_DELETABLE As Short = 9
    Private Const i_msg_ALL_USERS_CAN_NOT_BE_REMOVED As Short = 10
    Private Const i_msg_SYSADMIN_CAN_NOT_BE_REMOVED As Short = 11
    Private Const i_msg_USER_IN_ALL_USERS_CAN_NOT_BE_REMOVED As Short = 12
    Private Const i_tab_MENUEAUTHORIZATION As Short = 13
    Private Const i_tab_STANDARDDATABASE As Short = 14
    Private Const i_tab_USER As Short = 15
    Private Const i_tab_USERGROUPS As Short = 16
    Private Const i_lbl_USER_SEARCHUSER As Short = 17
    Private Const i_lbl_USER_SEARCHUSERGROUP As Short = 18
    Private Const i_clh_USERID As Short = 19
    Private Const i_clh_ISSYSTEMUSER As Short = 20
    Private Const i_clh_LANGUAGE As Short = 21
    Private Const i_clh_REMARKS As Short = 22
    Private Const i_clh_USERNAME As Short = 23
    Private Const i_clh_USERONLINE As Short = 24
    Private Const i_lch_USER_USERGROUPACTIVE As Short = 25
    Private Const i_lch_USER_USERGROUPACTIVEISALLUSERS As Short = 26
    Private Const i_lch_USER_USERGROUPIDACTIVE As Short = 27
    Private Const i_lch_USER_USERGROUPISSYSTEMADMINISTRATOR As Short = 28
    Private Const i_clh_USER_USERGROUPACTIVE As Short = 29
    Private Const i_clh_USER_USERGROUPIDAVAIL As Short = 30
    Private Const i_cmd_USER_USEREDIT As Short = 31
    Private Const i_cmd_USER_USERNEW As Short = 32
    Private Const i_cmd_USER_USERREMOVE As Short = 33
    Private Const i_lbl_USERGROUP_SEARCHUSER As Short = 34
    Private Const i_lbl_USERGROUP_SEARCHUSERGROUP As Short = 35
    Private Const i_lch_USERGROUP_ISALLUSERS As Short = 36
    Private Const i_lch_USERGROUP_ISSYSTEMADMINISTRATOR As Short = 37
    Private Const i_lch_USERGROUP_ISSYSTEMGROUP As Short = 38
    Private Const i_lch_USERGROUP_ISSYSTEMUSER As Short = 39
    Private Const i_lch_USERGROUP_REMARKS As Short = 40
    Private Const i_lch_USERGROUP_USERACTIVE As Short = 41
    Private Const i_lch_USERGROUP_USERAVAIL As Short = 42
    Private Const i_lch_USERGROUP_USERGROUP As Short = 43
    Private Const i_lch_USERGROUP_USERGROUPID As Short = 44
    Private Const i_lch_USERGROUP_USERIDACTIVE As Short = 45
    Private Const i_lch_USERGROUP_USERIDAVAIL As Short = 46
    Private Const i_cmd_USERGROUP_USERGROUPNEW As Short = 47
    Private Const i_cmd_USERGROUP_USERGROUPEDIT As Short = 48
    Private Const i_cmd_USERGROUP_USERGROUPREMOVE As Short = 49
    Private Const i_cmd_OK As Short = 50
    Private Const i_lstclh_AUTHORIZATIONID As Short = 51
    Private Const i_lstclh_AUTHORIZED As Short = 52
    Private Const i_lstclh_MENUEID As Short = 53
    Private Const i_lstclh_MENUETYPE As Short = 54
    Private Const i_lch_ISUSERGROUP As Short = 55
    Private Const i_lch_USERANDGROUPAVAIL As Short = 56
    Private Const i_lch_USERORGROUPID As Short = 57
    Private Const i_lbl_SEARCHUSERANDGROUPS As Short = 58
    Private Const i_opt_SEARCHALL As Short = 59
    Private Const i_opt_SEARCHUSER As Short = 60
    Private Const i_opt_SEARCHUSERGROUP As Short = 61
    Private Const i_cmd_SELECTALL As Short = 62
    Private Const i_cmd_DESELECTALL As Short = 63
    Private Const i_clh_ACTIVEUSERORGROUPSELECTED As Short = 64
    Private Const i_clh_ISUSERGROUPSELECTED As Short = 65
    Private Const i_clh_USERORGROUPIDSELECTED As Short = 66

    Private tmrTextChanged_tabUser_lstUser As System.Threading.Timer
    Private tmrTextChanged_tabUser_lstUserGroupAvail As System.Threading.Timer
    Private tmrTextChanged_tabUserGroup_lstUserGroup As System.Threading.Timer
    Private tmrTextChanged_tabUserGroup_lstUserAvail As System.Threading.Timer
    Private tmrTextChanged_txtSearchUserAndGroups As System.Threading.Timer
    Private Const TEXT_CHANGED_WAIT_TIME As Integer = 500

    Private Const TABUSER_LSTUSERGROUPACTIVE_USERGROUPID As Short = 0
    Private Const TABUSER_LSTUSERGROUPACTIVE_ISALLUSERS As Short = 1
    Private Const TABUSER_LSTUSERGROUPACTIVE_ISSYSTEMADMINISTRATOR As Short = 2
    Private Const TABUSER_LSTUSERGROUPACTIVE_USERGROUP As Short = 3

    Private Const TABUSER_LSTUSER_USERID As Short = 0
    Private Const TABUSER_LSTUSER_ISSYSTEMUSER As Short = 1
    Private Const TABUSER_LSTUSER_USERNAME As Short = 2
    Private Const TABUSER_LSTUSER_REMARKS As Short = 3
    Private Const TABUSER_LSTUSER_LANGUAGE As Short = 4
    Private Const TABUSER_LSTUSER_ISONLINE As Short = 5

    Private Const TABUSERGROUP_LSTUSERGROUP_USERGROUPID As Short = 0
    Private Const TABUSERGROUP_LSTUSERGROUP_ISSYSTEMUSER As Short = 1
    Private Const TABUSERGROUP_LSTUSERGROUP_ISALLUSERS As Short = 2
    Private Const TABUSERGROUP_LSTUSERGROUP_ISSYSTEMADMINISTRATOR As Short = 3
    Private Const TABUSERGROUP_LSTUSERGROUP_USERGROUP As Short = 4
    Private Const TABUSERGROUP_LSTUSERGROUP_REMARKS As Short = 5

    Private Const TABUSERGROUP_LSTUSERACTIVE_USERGROUPID As Short = 0
    Private Const TABUSERGROUP_LSTUSERACTIVE_ISSYSTEMUSER As Short = 1
    Private Const TABUSERGROUP_LSTUSERACTIVE_USERGROUP As Short = 2

    Private Const COL_AUTHORIZED As Short = 0
    Private Const COL_AUTHORIZATION As Short = 1
    Private Const COL_MENUETYPE As Short = 2
    Private Const COL_MENUEID As Short = 3

    Private Const DESCRIPTION_DELIMITER As String = " -> "
End Class
End Namespace
