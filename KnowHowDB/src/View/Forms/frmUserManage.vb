Option Strict Off
Option Explicit On
Imports incite
Imports System.Data.SqlClient

Namespace View.Forms
Partial Public Class frmUserManage
    Inherits System.Windows.Forms.Form

#Region "Windows-Form-Designer Coding"

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabUser = New System.Windows.Forms.TabPage()
        Me.cmdUser_UserGroupRemove = New System.Windows.Forms.Button()
        Me.cmdUser_UserGroupAdd = New System.Windows.Forms.Button()
        Me.lstUser_UserGroupAvail = New System.Windows.Forms.ListView()
        Me.clhUser_UserGroupIDAvail = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clhUser_UserGroupActive = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lstUser_UserGroupActive = New System.Windows.Forms.ListView()
        Me.lchUser_UserGroupIDActive = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lchUser_UserGroupActiveIsAllUsers = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lchUser_UserGroupIsSystemAdministrator = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lchUser_UserGroupActive = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmdUser_UserRemove = New System.Windows.Forms.Button()
        Me.cmdUser_UserEdit = New System.Windows.Forms.Button()
        Me.cmdUser_UserNew = New System.Windows.Forms.Button()
        Me.lstUser_User = New System.Windows.Forms.ListView()
        Me.clhUserID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clhIsSystemUser = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clhUsername = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clhRemarks = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clhLanguage = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clhUserOnline = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.txtUser_SearchUserGroup = New System.Windows.Forms.TextBox()
        Me.txtUser_SearchUser = New System.Windows.Forms.TextBox()
        Me.lblUser_SearchUserGroup = New System.Windows.Forms.Label()
        Me.lblUser_SearchUser = New System.Windows.Forms.Label()
        Me.tabUsergroups = New System.Windows.Forms.TabPage()
        Me.cmdUserGroup_UserRemove = New System.Windows.Forms.Button()
        Me.cmdUserGroup_UserAdd = New System.Windows.Forms.Button()
        Me.lstUserGroup_UserAvail = New System.Windows.Forms.ListView()
        Me.lchUserGroup_UserIDAvail = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lchUserGroup_UserAvail = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lstUserGroup_UserActive = New System.Windows.Forms.ListView()
        Me.lchUserGroup_UserIDActive = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lchUserGroup_IsSystemUser = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lchUserGroup_UserActive = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmdUserGroup_UserGroupRemove = New System.Windows.Forms.Button()
        Me.cmdUserGroup_UserGroupEdit = New System.Windows.Forms.Button()
        Me.cmdUserGroup_UserGroupNew = New System.Windows.Forms.Button()
        Me.lstUserGroup_UserGroup = New System.Windows.Forms.ListView()
        Me.lchUserGroup_UserGroupID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lchUserGroup_IsSystemGroup = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lchUserGroup_IsAllUsers = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lchUserGroup_IsSystemAdministrator = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lchUserGroup_UserGroup = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lchUserGroup_Remarks = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.txtUserGroup_SearchUser = New System.Windows.Forms.TextBox()
        Me.txtUserGroup_SearchUserGroup = New System.Windows.Forms.TextBox()
        Me.lblUserGroup_SearchUser = New System.Windows.Forms.Label()
        Me.lblUserGroup_SearchUserGroup = New System.Windows.Forms.Label()
        Me.tabMenueAuthorization = New System.Windows.Forms.TabPage()
        Me.cmdRemoveUserOrGroup = New System.Windows.Forms.Button()
        Me.cmdAddUserOrGroupToSelected = New System.Windows.Forms.Button()
        Me.lstUserAndGroupsSelected = New System.Windows.Forms.ListView()
        Me.clhUserOrGroupIDSelected = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clhIsUserGroupSelected = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clhActiveUserOrGroupSelected = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmdDeselectAll = New System.Windows.Forms.Button()
        Me.cmdSelectAll = New System.Windows.Forms.Button()
        Me.optSearchAll = New System.Windows.Forms.RadioButton()
        Me.optSearchUsergroup = New System.Windows.Forms.RadioButton()
        Me.optSearchUser = New System.Windows.Forms.RadioButton()
        Me.txtSearchUserAndGroups = New System.Windows.Forms.TextBox()
        Me.lblSearchUserAndGroups = New System.Windows.Forms.Label()
        Me.lstUsersAndGroupsAvailable = New System.Windows.Forms.ListView()
        Me.lchUserOrGroupID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lchIsUserGroup = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lchUserAndGroupAvail = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lstAuthorization = New System.Windows.Forms.ListView()
        Me.lstclh_Authorized = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lstclh_AuthorizationID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lstclh_MenueType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lstclh_MenueID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.tabUser.SuspendLayout()
        Me.tabUsergroups.SuspendLayout()
        Me.tabMenueAuthorization.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabUser)
        Me.TabControl1.Controls.Add(Me.tabUsergroups)
        Me.TabControl1.Controls.Add(Me.tabMenueAuthorization)
        Me.TabControl1.Location = New System.Drawing.Point(5, 6)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(740, 414)
        Me.TabControl1.TabIndex = 0
        '
        'tabUser
        '
        Me.tabUser.Controls.Add(Me.cmdUser_UserGroupRemove)
        Me.tabUser.Controls.Add(Me.cmdUser_UserGroupAdd)
        Me.tabUser.Controls.Add(Me.lstUser_UserGroupAvail)
        Me.tabUser.Controls.Add(Me.lstUser_UserGroupActive)
        Me.tabUser.Controls.Add(Me.cmdUser_UserRemove)
        Me.tabUser.Controls.Add(Me.cmdUser_UserEdit)
        Me.tabUser.Controls.Add(Me.cmdUser_UserNew)
        Me.tabUser.Controls.Add(Me.lstUser_User)
        Me.tabUser.Controls.Add(Me.txtUser_SearchUserGroup)
        Me.tabUser.Controls.Add(Me.txtUser_SearchUser)
        Me.tabUser.Controls.Add(Me.lblUser_SearchUserGroup)
        Me.tabUser.Controls.Add(Me.lblUser_SearchUser)
        Me.tabUser.Location = New System.Drawing.Point(4, 22)
        Me.tabUser.Name = "tabUser"
        Me.tabUser.Padding = New System.Windows.Forms.Padding(3)
        Me.tabUser.Size = New System.Drawing.Size(732, 388)
        Me.tabUser.TabIndex = 0
        Me.tabUser.Text = ">Benutzer"
        Me.tabUser.UseVisualStyleBackColor = True
        '
        'cmdUser_UserGroupRemove
        '
        Me.cmdUser_UserGroupRemove.Location = New System.Drawing.Point(314, 247)
        Me.cmdUser_UserGroupRemove.Name = "cmdUser_UserGroupRemove"
        Me.cmdUser_UserGroupRemove.Size = New System.Drawing.Size(34, 23)
        Me.cmdUser_UserGroupRemove.TabIndex = 7
        Me.cmdUser_UserGroupRemove.Text = "->"
        Me.cmdUser_UserGroupRemove.UseVisualStyleBackColor = True
        '
        'cmdUser_UserGroupAdd
        '
        Me.cmdUser_UserGroupAdd.Location = New System.Drawing.Point(314, 218)
        Me.cmdUser_UserGroupAdd.Name = "cmdUser_UserGroupAdd"
        Me.cmdUser_UserGroupAdd.Size = New System.Drawing.Size(34, 23)
        Me.cmdUser_UserGroupAdd.TabIndex = 6
        Me.cmdUser_UserGroupAdd.Text = "<-"
        Me.cmdUser_UserGroupAdd.UseVisualStyleBackColor = True
        '
        'lstUser_UserGroupAvail
        '
        Me.lstUser_UserGroupAvail.AllowDrop = True
        Me.lstUser_UserGroupAvail.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clhUser_UserGroupIDAvail, Me.clhUser_UserGroupActive})
        Me.lstUser_UserGroupAvail.FullRowSelect = True
        Me.lstUser_UserGroupAvail.Location = New System.Drawing.Point(354, 196)
        Me.lstUser_UserGroupAvail.Name = "lstUser_UserGroupAvail"
        Me.lstUser_UserGroupAvail.Size = New System.Drawing.Size(288, 142)
        Me.lstUser_UserGroupAvail.TabIndex = 8
        Me.lstUser_UserGroupAvail.UseCompatibleStateImageBehavior = False
        Me.lstUser_UserGroupAvail.View = System.Windows.Forms.View.Details
        '
        'clhUser_UserGroupIDAvail
        '
        Me.clhUser_UserGroupIDAvail.Text = ">UsergroupID"
        Me.clhUser_UserGroupIDAvail.Width = 0
        '
        'clhUser_UserGroupActive
        '
        Me.clhUser_UserGroupActive.Text = ">Vorhandene Benutzergruppen:"
        Me.clhUser_UserGroupActive.Width = 279
        '
        'lstUser_UserGroupActive
        '
        Me.lstUser_UserGroupActive.AllowDrop = True
        Me.lstUser_UserGroupActive.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lchUser_UserGroupIDActive, Me.lchUser_UserGroupActiveIsAllUsers, Me.lchUser_UserGroupIsSystemAdministrator, Me.lchUser_UserGroupActive})
        Me.lstUser_UserGroupActive.FullRowSelect = True
        Me.lstUser_UserGroupActive.Location = New System.Drawing.Point(19, 196)
        Me.lstUser_UserGroupActive.Name = "lstUser_UserGroupActive"
        Me.lstUser_UserGroupActive.Size = New System.Drawing.Size(288, 182)
        Me.lstUser_UserGroupActive.TabIndex = 5
        Me.lstUser_UserGroupActive.UseCompatibleStateImageBehavior = False
        Me.lstUser_UserGroupActive.View = System.Windows.Forms.View.Details
        '
        'lchUser_UserGroupIDActive
        '
        Me.lchUser_UserGroupIDActive.Text = ">UsergroupID"
        Me.lchUser_UserGroupIDActive.Width = 0
        '
        'lchUser_UserGroupActiveIsAllUsers
        '
        Me.lchUser_UserGroupActiveIsAllUsers.Text = ">IsAllUsers"
        Me.lchUser_UserGroupActiveIsAllUsers.Width = 0
        '
        'lchUser_UserGroupIsSystemAdministrator
        '
        Me.lchUser_UserGroupIsSystemAdministrator.Text = ">IsSystemAdministrator"
        Me.lchUser_UserGroupIsSystemAdministrator.Width = 0
        '
        'lchUser_UserGroupActive
        '
        Me.lchUser_UserGroupActive.Text = ">Benutzer ist Mitglied von Gruppe:"
        Me.lchUser_UserGroupActive.Width = 279
        '
        'cmdUser_UserRemove
        '
        Me.cmdUser_UserRemove.Location = New System.Drawing.Point(648, 99)
        Me.cmdUser_UserRemove.Name = "cmdUser_UserRemove"
        Me.cmdUser_UserRemove.Size = New System.Drawing.Size(75, 23)
        Me.cmdUser_UserRemove.TabIndex = 4
        Me.cmdUser_UserRemove.Text = ">Entfernen"
        Me.cmdUser_UserRemove.UseVisualStyleBackColor = True
        '
        'cmdUser_UserEdit
        '
        Me.cmdUser_UserEdit.Location = New System.Drawing.Point(648, 70)
        Me.cmdUser_UserEdit.Name = "cmdUser_UserEdit"
        Me.cmdUser_UserEdit.Size = New System.Drawing.Size(75, 23)
        Me.cmdUser_UserEdit.TabIndex = 3
        Me.cmdUser_UserEdit.Text = ">Bearbeiten"
        Me.cmdUser_UserEdit.UseVisualStyleBackColor = True
        '
        'cmdUser_UserNew
        '
        Me.cmdUser_UserNew.Location = New System.Drawing.Point(648, 41)
        Me.cmdUser_UserNew.Name = "cmdUser_UserNew"
        Me.cmdUser_UserNew.Size = New System.Drawing.Size(75, 23)
        Me.cmdUser_UserNew.TabIndex = 2
        Me.cmdUser_UserNew.Text = ">Neu..."
        Me.cmdUser_UserNew.UseVisualStyleBackColor = True
        '
        'lstUser_User
        '
        Me.lstUser_User.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clhUserID, Me.clhIsSystemUser, Me.clhUsername, Me.clhRemarks, Me.clhLanguage, Me.clhUserOnline})
        Me.lstUser_User.FullRowSelect = True
        Me.lstUser_User.HideSelection = False
        Me.lstUser_User.Location = New System.Drawing.Point(19, 41)
        Me.lstUser_User.Name = "lstUser_User"
        Me.lstUser_User.Size = New System.Drawing.Size(623, 149)
        Me.lstUser_User.TabIndex = 1
        Me.lstUser_User.UseCompatibleStateImageBehavior = False
        Me.lstUser_User.View = System.Windows.Forms.View.Details
        '
        'clhUserID
        '
        Me.clhUserID.Text = ">UserID"
        Me.clhUserID.Width = 0
        '
        'clhIsSystemUser
        '
        Me.clhIsSystemUser.Text = ">IsSystemUser"
        Me.clhIsSystemUser.Width = 0
        '
        'clhUsername
        '
        Me.clhUsername.Text = ">Benutzername"
        Me.clhUsername.Width = 204
        '
        'clhRemarks
        '
        Me.clhRemarks.Text = ">Bemerkungen"
        Me.clhRemarks.Width = 207
        '
        'clhLanguage
        '
        Me.clhLanguage.Text = ">Sprache"
        Me.clhLanguage.Width = 105
        '
        'clhUserOnline
        '
        Me.clhUserOnline.Text = ">Angemeldet"
        Me.clhUserOnline.Width = 92
        '
        'txtUser_SearchUserGroup
        '
        Me.txtUser_SearchUserGroup.Location = New System.Drawing.Point(354, 358)
        Me.txtUser_SearchUserGroup.Name = "txtUser_SearchUserGroup"
        Me.txtUser_SearchUserGroup.Size = New System.Drawing.Size(288, 20)
        Me.txtUser_SearchUserGroup.TabIndex = 9
        '
        'txtUser_SearchUser
        '
        Me.txtUser_SearchUser.Location = New System.Drawing.Point(200, 12)
        Me.txtUser_SearchUser.Name = "txtUser_SearchUser"
        Me.txtUser_SearchUser.Size = New System.Drawing.Size(442, 20)
        Me.txtUser_SearchUser.TabIndex = 0
        '
        'lblUser_SearchUserGroup
        '
        Me.lblUser_SearchUserGroup.Location = New System.Drawing.Point(351, 341)
        Me.lblUser_SearchUserGroup.Name = "lblUser_SearchUserGroup"
        Me.lblUser_SearchUserGroup.Size = New System.Drawing.Size(163, 14)
        Me.lblUser_SearchUserGroup.TabIndex = 0
        Me.lblUser_SearchUserGroup.Text = ">Benutzergruppe suchen:"
        '
        'lblUser_SearchUser
        '
        Me.lblUser_SearchUser.Location = New System.Drawing.Point(16, 12)
        Me.lblUser_SearchUser.Name = "lblUser_SearchUser"
        Me.lblUser_SearchUser.Size = New System.Drawing.Size(178, 16)
        Me.lblUser_SearchUser.TabIndex = 0
        Me.lblUser_SearchUser.Text = ">Benutzer suchen:"
        '
        'tabUsergroups
        '
        Me.tabUsergroups.Controls.Add(Me.cmdUserGroup_UserRemove)
        Me.tabUsergroups.Controls.Add(Me.cmdUserGroup_UserAdd)
        Me.tabUsergroups.Controls.Add(Me.lstUserGroup_UserAvail)
        Me.tabUsergroups.Controls.Add(Me.lstUserGroup_UserActive)
        Me.tabUsergroups.Controls.Add(Me.cmdUserGroup_UserGroupRemove)
        Me.tabUsergroups.Controls.Add(Me.cmdUserGroup_UserGroupEdit)
        Me.tabUsergroups.Controls.Add(Me.cmdUserGroup_UserGroupNew)
        Me.tabUsergroups.Controls.Add(Me.lstUserGroup_UserGroup)
        Me.tabUsergroups.Controls.Add(Me.txtUserGroup_SearchUser)
        Me.tabUsergroups.Controls.Add(Me.txtUserGroup_SearchUserGroup)
        Me.tabUsergroups.Controls.Add(Me.lblUserGroup_SearchUser)
        Me.tabUsergroups.Controls.Add(Me.lblUserGroup_SearchUserGroup)
        Me.tabUsergroups.Location = New System.Drawing.Point(4, 22)
        Me.tabUsergroups.Name = "tabUsergroups"
        Me.tabUsergroups.Padding = New System.Windows.Forms.Padding(3)
        Me.tabUsergroups.Size = New System.Drawing.Size(732, 388)
        Me.tabUsergroups.TabIndex = 1
        Me.tabUsergroups.Text = ">Benutzergruppen"
        Me.tabUsergroups.UseVisualStyleBackColor = True
        '
        'cmdUserGroup_UserRemove
        '
        Me.cmdUserGroup_UserRemove.Location = New System.Drawing.Point(314, 247)
        Me.cmdUserGroup_UserRemove.Name = "cmdUserGroup_UserRemove"
        Me.cmdUserGroup_UserRemove.Size = New System.Drawing.Size(34, 23)
        Me.cmdUserGroup_UserRemove.TabIndex = 7
        Me.cmdUserGroup_UserRemove.Text = "->"
        Me.cmdUserGroup_UserRemove.UseVisualStyleBackColor = True
        '
        'cmdUserGroup_UserAdd
        '
        Me.cmdUserGroup_UserAdd.Location = New System.Drawing.Point(314, 218)
        Me.cmdUserGroup_UserAdd.Name = "cmdUserGroup_UserAdd"
        Me.cmdUserGroup_UserAdd.Size = New System.Drawing.Size(34, 23)
        Me.cmdUserGroup_UserAdd.TabIndex = 6
        Me.cmdUserGroup_UserAdd.Text = "<-"
        Me.cmdUserGroup_UserAdd.UseVisualStyleBackColor = True
        '
        'lstUserGroup_UserAvail
        '
        Me.lstUserGroup_UserAvail.AllowDrop = True
        Me.lstUserGroup_UserAvail.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lchUserGroup_UserIDAvail, Me.lchUserGroup_UserAvail})
        Me.lstUserGroup_UserAvail.FullRowSelect = True
        Me.lstUserGroup_UserAvail.Location = New System.Drawing.Point(354, 196)
        Me.lstUserGroup_UserAvail.Name = "lstUserGroup_UserAvail"
        Me.lstUserGroup_UserAvail.Size = New System.Drawing.Size(288, 142)
        Me.lstUserGroup_UserAvail.TabIndex = 8
        Me.lstUserGroup_UserAvail.UseCompatibleStateImageBehavior = False
        Me.lstUserGroup_UserAvail.View = System.Windows.Forms.View.Details
        '
        'lchUserGroup_UserIDAvail
        '
        Me.lchUserGroup_UserIDAvail.Text = ">UsergroupID"
        Me.lchUserGroup_UserIDAvail.Width = 0
        '
        'lchUserGroup_UserAvail
        '
        Me.lchUserGroup_UserAvail.Text = ">Vorhandene Benutzer:"
        Me.lchUserGroup_UserAvail.Width = 279
        '
        'lstUserGroup_UserActive
        '
        Me.lstUserGroup_UserActive.AllowDrop = True
        Me.lstUserGroup_UserActive.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lchUserGroup_UserIDActive, Me.lchUserGroup_IsSystemUser, Me.lchUserGroup_UserActive})
        Me.lstUserGroup_UserActive.FullRowSelect = True
        Me.lstUserGroup_UserActive.Location = New System.Drawing.Point(19, 196)
        Me.lstUserGroup_UserActive.Name = "lstUserGroup_UserActive"
        Me.lstUserGroup_UserActive.Size = New System.Drawing.Size(288, 182)
        Me.lstUserGroup_UserActive.TabIndex = 5
        Me.lstUserGroup_UserActive.UseCompatibleStateImageBehavior = False
        Me.lstUserGroup_UserActive.View = System.Windows.Forms.View.Details
        '
        'lchUserGroup_UserIDActive
        '
        Me.lchUserGroup_UserIDActive.Text = ">UsergroupID"
        Me.lchUserGroup_UserIDActive.Width = 0
        '
        'lchUserGroup_IsSystemUser
        '
        Me.lchUserGroup_IsSystemUser.Text = ">IsSystemUser"
        Me.lchUserGroup_IsSystemUser.Width = 0
        '
        'lchUserGroup_UserActive
        '
        Me.lchUserGroup_UserActive.Text = ">Gruppenmitglieder:"
        Me.lchUserGroup_UserActive.Width = 279
        '
        'cmdUserGroup_UserGroupRemove
        '
        Me.cmdUserGroup_UserGroupRemove.Location = New System.Drawing.Point(648, 99)
        Me.cmdUserGroup_UserGroupRemove.Name = "cmdUserGroup_UserGroupRemove"
        Me.cmdUserGroup_UserGroupRemove.Size = New System.Drawing.Size(75, 23)
        Me.cmdUserGroup_UserGroupRemove.TabIndex = 4
        Me.cmdUserGroup_UserGroupRemove.Text = ">Entfernen"
        Me.cmdUserGroup_UserGroupRemove.UseVisualStyleBackColor = True
        '
        'cmdUserGroup_UserGroupEdit
        '
        Me.cmdUserGroup_UserGroupEdit.Location = New System.Drawing.Point(648, 70)
        Me.cmdUserGroup_UserGroupEdit.Name = "cmdUserGroup_UserGroupEdit"
        Me.cmdUserGroup_UserGroupEdit.Size = New System.Drawing.Size(75, 23)
        Me.cmdUserGroup_UserGroupEdit.TabIndex = 3
        Me.cmdUserGroup_UserGroupEdit.Text = ">Bearbeiten"
        Me.cmdUserGroup_UserGroupEdit.UseVisualStyleBackColor = True
        '
        'cmdUserGroup_UserGroupNew
        '
        Me.cmdUserGroup_UserGroupNew.Location = New System.Drawing.Point(648, 41)
        Me.cmdUserGroup_UserGroupNew.Name = "cmdUserGroup_UserGroupNew"
        Me.cmdUserGroup_UserGroupNew.Size = New System.Drawing.Size(75, 23)
        Me.cmdUserGroup_UserGroupNew.TabIndex = 2
        Me.cmdUserGroup_UserGroupNew.Text = ">Neu..."
        Me.cmdUserGroup_UserGroupNew.UseVisualStyleBackColor = True
        '
        'lstUserGroup_UserGroup
        '
        Me.lstUserGroup_UserGroup.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lchUserGroup_UserGroupID, Me.lchUserGroup_IsSystemGroup, Me.lchUserGroup_IsAllUsers, Me.lchUserGroup_IsSystemAdministrator, Me.lchUserGroup_UserGroup, Me.lchUserGroup_Remarks})
        Me.lstUserGroup_UserGroup.FullRowSelect = True
        Me.lstUserGroup_UserGroup.HideSelection = False
        Me.lstUserGroup_UserGroup.Location = New System.Drawing.Point(19, 41)
        Me.lstUserGroup_UserGroup.Name = "lstUserGroup_UserGroup"
        Me.lstUserGroup_UserGroup.Size = New System.Drawing.Size(623, 149)
        Me.lstUserGroup_UserGroup.TabIndex = 1
        Me.lstUserGroup_UserGroup.UseCompatibleStateImageBehavior = False
        Me.lstUserGroup_UserGroup.View = System.Windows.Forms.View.Details
        '
        'lchUserGroup_UserGroupID
        '
        Me.lchUserGroup_UserGroupID.Text = ">UserGroupID"
        Me.lchUserGroup_UserGroupID.Width = 0
        '
        'lchUserGroup_IsSystemGroup
        '
        Me.lchUserGroup_IsSystemGroup.Text = ">IsSystemGroup"
        Me.lchUserGroup_IsSystemGroup.Width = 0
        '
        'lchUserGroup_IsAllUsers
        '
        Me.lchUserGroup_IsAllUsers.Text = ">IsAllUser"
        Me.lchUserGroup_IsAllUsers.Width = 0
        '
        'lchUserGroup_IsSystemAdministrator
        '
        Me.lchUserGroup_IsSystemAdministrator.Text = ">IsSystemAdministrator"
        Me.lchUserGroup_IsSystemAdministrator.Width = 0
        '
        'lchUserGroup_UserGroup
        '
        Me.lchUserGroup_UserGroup.Text = ">Benutzername"
        Me.lchUserGroup_UserGroup.Width = 282
        '
        'lchUserGroup_Remarks
        '
        Me.lchUserGroup_Remarks.Text = ">Bemerkungen"
        Me.lchUserGroup_Remarks.Width = 330
        '
        'txtUserGroup_SearchUser
        '
        Me.txtUserGroup_SearchUser.Location = New System.Drawing.Point(354, 358)
        Me.txtUserGroup_SearchUser.Name = "txtUserGroup_SearchUser"
        Me.txtUserGroup_SearchUser.Size = New System.Drawing.Size(288, 20)
        Me.txtUserGroup_SearchUser.TabIndex = 9
        '
        'txtUserGroup_SearchUserGroup
        '
        Me.txtUserGroup_SearchUserGroup.Location = New System.Drawing.Point(199, 12)
        Me.txtUserGroup_SearchUserGroup.Name = "txtUserGroup_SearchUserGroup"
        Me.txtUserGroup_SearchUserGroup.Size = New System.Drawing.Size(443, 20)
        Me.txtUserGroup_SearchUserGroup.TabIndex = 0
        '
        'lblUserGroup_SearchUser
        '
        Me.lblUserGroup_SearchUser.Location = New System.Drawing.Point(351, 341)
        Me.lblUserGroup_SearchUser.Name = "lblUserGroup_SearchUser"
        Me.lblUserGroup_SearchUser.Size = New System.Drawing.Size(120, 14)
        Me.lblUserGroup_SearchUser.TabIndex = 6
        Me.lblUserGroup_SearchUser.Text = ">Benutzer suchen:"
        '
        'lblUserGroup_SearchUserGroup
        '
        Me.lblUserGroup_SearchUserGroup.Location = New System.Drawing.Point(16, 13)
        Me.lblUserGroup_SearchUserGroup.Name = "lblUserGroup_SearchUserGroup"
        Me.lblUserGroup_SearchUserGroup.Size = New System.Drawing.Size(177, 17)
        Me.lblUserGroup_SearchUserGroup.TabIndex = 7
        Me.lblUserGroup_SearchUserGroup.Text = ">Benutzergruppe suchen:"
        '
        'tabMenueAuthorization
        '
        Me.tabMenueAuthorization.Controls.Add(Me.cmdRemoveUserOrGroup)
        Me.tabMenueAuthorization.Controls.Add(Me.cmdAddUserOrGroupToSelected)
        Me.tabMenueAuthorization.Controls.Add(Me.lstUserAndGroupsSelected)
        Me.tabMenueAuthorization.Controls.Add(Me.cmdDeselectAll)
        Me.tabMenueAuthorization.Controls.Add(Me.cmdSelectAll)
        Me.tabMenueAuthorization.Controls.Add(Me.optSearchAll)
        Me.tabMenueAuthorization.Controls.Add(Me.optSearchUsergroup)
        Me.tabMenueAuthorization.Controls.Add(Me.optSearchUser)
        Me.tabMenueAuthorization.Controls.Add(Me.txtSearchUserAndGroups)
        Me.tabMenueAuthorization.Controls.Add(Me.lblSearchUserAndGroups)
        Me.tabMenueAuthorization.Controls.Add(Me.lstUsersAndGroupsAvailable)
        Me.tabMenueAuthorization.Controls.Add(Me.lstAuthorization)
        Me.tabMenueAuthorization.Location = New System.Drawing.Point(4, 22)
        Me.tabMenueAuthorization.Name = "tabMenueAuthorization"
        Me.tabMenueAuthorization.Size = New System.Drawing.Size(732, 388)
        Me.tabMenueAuthorization.TabIndex = 2
        Me.tabMenueAuthorization.Text = ">Menüberechtigungen"
        Me.tabMenueAuthorization.UseVisualStyleBackColor = True
        '
        'cmdRemoveUserOrGroup
        '
        Me.cmdRemoveUserOrGroup.Location = New System.Drawing.Point(248, 40)
        Me.cmdRemoveUserOrGroup.Name = "cmdRemoveUserOrGroup"
        Me.cmdRemoveUserOrGroup.Size = New System.Drawing.Size(34, 23)
        Me.cmdRemoveUserOrGroup.TabIndex = 13
        Me.cmdRemoveUserOrGroup.Text = "->"
        Me.cmdRemoveUserOrGroup.UseVisualStyleBackColor = True
        '
        'cmdAddUserOrGroupToSelected
        '
        Me.cmdAddUserOrGroupToSelected.Location = New System.Drawing.Point(248, 11)
        Me.cmdAddUserOrGroupToSelected.Name = "cmdAddUserOrGroupToSelected"
        Me.cmdAddUserOrGroupToSelected.Size = New System.Drawing.Size(34, 23)
        Me.cmdAddUserOrGroupToSelected.TabIndex = 12
        Me.cmdAddUserOrGroupToSelected.Text = "<-"
        Me.cmdAddUserOrGroupToSelected.UseVisualStyleBackColor = True
        '
        'lstUserAndGroupsSelected
        '
        Me.lstUserAndGroupsSelected.AllowDrop = True
        Me.lstUserAndGroupsSelected.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clhUserOrGroupIDSelected, Me.clhIsUserGroupSelected, Me.clhActiveUserOrGroupSelected})
        Me.lstUserAndGroupsSelected.FullRowSelect = True
        Me.lstUserAndGroupsSelected.HideSelection = False
        Me.lstUserAndGroupsSelected.Location = New System.Drawing.Point(15, 13)
        Me.lstUserAndGroupsSelected.Name = "lstUserAndGroupsSelected"
        Me.lstUserAndGroupsSelected.Size = New System.Drawing.Size(227, 189)
        Me.lstUserAndGroupsSelected.TabIndex = 11
        Me.lstUserAndGroupsSelected.UseCompatibleStateImageBehavior = False
        Me.lstUserAndGroupsSelected.View = System.Windows.Forms.View.Details
        '
        'clhUserOrGroupIDSelected
        '
        Me.clhUserOrGroupIDSelected.Text = "UserOrGroupID"
        Me.clhUserOrGroupIDSelected.Width = 0
        '
        'clhIsUserGroupSelected
        '
        Me.clhIsUserGroupSelected.Text = ">IsUserGroup"
        Me.clhIsUserGroupSelected.Width = 0
        '
        'clhActiveUserOrGroupSelected
        '
        Me.clhActiveUserOrGroupSelected.Text = ">Active users / groups"
        Me.clhActiveUserOrGroupSelected.Width = 218
        '
        'cmdDeselectAll
        '
        Me.cmdDeselectAll.Location = New System.Drawing.Point(627, 237)
        Me.cmdDeselectAll.Name = "cmdDeselectAll"
        Me.cmdDeselectAll.Size = New System.Drawing.Size(97, 23)
        Me.cmdDeselectAll.TabIndex = 6
        Me.cmdDeselectAll.Text = ">Alle abwählen"
        Me.cmdDeselectAll.UseVisualStyleBackColor = True
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.Location = New System.Drawing.Point(627, 208)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(97, 23)
        Me.cmdSelectAll.TabIndex = 5
        Me.cmdSelectAll.Text = ">Alle auswählen"
        Me.cmdSelectAll.UseVisualStyleBackColor = True
        '
        'optSearchAll
        '
        Me.optSearchAll.Checked = True
        Me.optSearchAll.Location = New System.Drawing.Point(521, 55)
        Me.optSearchAll.Name = "optSearchAll"
        Me.optSearchAll.Size = New System.Drawing.Size(177, 17)
        Me.optSearchAll.TabIndex = 10
        Me.optSearchAll.TabStop = True
        Me.optSearchAll.Text = ">Alle"
        Me.optSearchAll.UseVisualStyleBackColor = True
        '
        'optSearchUsergroup
        '
        Me.optSearchUsergroup.Location = New System.Drawing.Point(521, 90)
        Me.optSearchUsergroup.Name = "optSearchUsergroup"
        Me.optSearchUsergroup.Size = New System.Drawing.Size(177, 17)
        Me.optSearchUsergroup.TabIndex = 2
        Me.optSearchUsergroup.Text = ">Benutzergruppe"
        Me.optSearchUsergroup.UseVisualStyleBackColor = True
        '
        'optSearchUser
        '
        Me.optSearchUser.Location = New System.Drawing.Point(521, 70)
        Me.optSearchUser.Name = "optSearchUser"
        Me.optSearchUser.Size = New System.Drawing.Size(177, 24)
        Me.optSearchUser.TabIndex = 1
        Me.optSearchUser.Text = ">Benutzer"
        Me.optSearchUser.UseVisualStyleBackColor = True
        '
        'txtSearchUserAndGroups
        '
        Me.txtSearchUserAndGroups.Location = New System.Drawing.Point(521, 29)
        Me.txtSearchUserAndGroups.Name = "txtSearchUserAndGroups"
        Me.txtSearchUserAndGroups.Size = New System.Drawing.Size(177, 20)
        Me.txtSearchUserAndGroups.TabIndex = 0
        '
        'lblSearchUserAndGroups
        '
        Me.lblSearchUserAndGroups.Location = New System.Drawing.Point(518, 11)
        Me.lblSearchUserAndGroups.Name = "lblSearchUserAndGroups"
        Me.lblSearchUserAndGroups.Size = New System.Drawing.Size(206, 14)
        Me.lblSearchUserAndGroups.TabIndex = 8
        Me.lblSearchUserAndGroups.Text = ">Benutzer / Benutzergruppen suchen"
        '
        'lstUsersAndGroupsAvailable
        '
        Me.lstUsersAndGroupsAvailable.AllowDrop = True
        Me.lstUsersAndGroupsAvailable.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lchUserOrGroupID, Me.lchIsUserGroup, Me.lchUserAndGroupAvail})
        Me.lstUsersAndGroupsAvailable.FullRowSelect = True
        Me.lstUsersAndGroupsAvailable.HideSelection = False
        Me.lstUsersAndGroupsAvailable.Location = New System.Drawing.Point(288, 11)
        Me.lstUsersAndGroupsAvailable.Name = "lstUsersAndGroupsAvailable"
        Me.lstUsersAndGroupsAvailable.Size = New System.Drawing.Size(227, 189)
        Me.lstUsersAndGroupsAvailable.TabIndex = 3
        Me.lstUsersAndGroupsAvailable.UseCompatibleStateImageBehavior = False
        Me.lstUsersAndGroupsAvailable.View = System.Windows.Forms.View.Details
        '
        'lchUserOrGroupID
        '
        Me.lchUserOrGroupID.Text = "UserOrGroupID"
        Me.lchUserOrGroupID.Width = 0
        '
        'lchIsUserGroup
        '
        Me.lchIsUserGroup.Text = ">IsUserGroup"
        Me.lchIsUserGroup.Width = 0
        '
        'lchUserAndGroupAvail
        '
        Me.lchUserAndGroupAvail.Text = ">Active users / groups"
        Me.lchUserAndGroupAvail.Width = 218
        '
        'lstAuthorization
        '
        Me.lstAuthorization.CheckBoxes = True
        Me.lstAuthorization.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lstclh_Authorized, Me.lstclh_AuthorizationID, Me.lstclh_MenueType, Me.lstclh_MenueID})
        Me.lstAuthorization.Location = New System.Drawing.Point(15, 208)
        Me.lstAuthorization.Name = "lstAuthorization"
        Me.lstAuthorization.Size = New System.Drawing.Size(606, 163)
        Me.lstAuthorization.TabIndex = 4
        Me.lstAuthorization.UseCompatibleStateImageBehavior = False
        Me.lstAuthorization.View = System.Windows.Forms.View.Details
        '
        'lstclh_Authorized
        '
        Me.lstclh_Authorized.Text = ">Authorized"
        Me.lstclh_Authorized.Width = 340
        '
        'lstclh_AuthorizationID
        '
        Me.lstclh_AuthorizationID.Text = ">AuthorizationID"
        Me.lstclh_AuthorizationID.Width = 0
        '
        'lstclh_MenueType
        '
        Me.lstclh_MenueType.Text = ">MenueType"
        Me.lstclh_MenueType.Width = 0
        '
        'lstclh_MenueID
        '
        Me.lstclh_MenueID.Text = ">MenueID"
        Me.lstclh_MenueID.Width = 0
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdOK.Location = New System.Drawing.Point(668, 426)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = ">OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'frmUserManage
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdOK
        Me.ClientSize = New System.Drawing.Size(751, 461)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUserManage"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = ">Benutzer verwalten"
        Me.TabControl1.ResumeLayout(False)
        Me.tabUser.ResumeLayout(False)
        Me.tabUser.PerformLayout()
        Me.tabUsergroups.ResumeLayout(False)
        Me.tabUsergroups.PerformLayout()
        Me.tabMenueAuthorization.ResumeLayout(False)
        Me.tabMenueAuthorization.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class

End Namespace
