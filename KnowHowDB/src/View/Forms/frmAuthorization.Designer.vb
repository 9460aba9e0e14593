Namespace View.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAuthorization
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

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lstUsersAndGroupsActive = New System.Windows.Forms.ListView()
        Me.lchAuthorizationID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clhUserOrGroupID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clhIsUserGroup = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clhUserOrGroup = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lstUsersAndGroupsAvailable = New System.Windows.Forms.ListView()
        Me.lchUserOrGroupID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lchIsUserGroup = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lchUserAndGroupAvail = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmdActivateUserOrGroup = New System.Windows.Forms.Button()
        Me.cmdRemoveUserOrGroup = New System.Windows.Forms.Button()
        Me.chkAuthorizationFull = New System.Windows.Forms.CheckBox()
        Me.chkAuthorizationNew = New System.Windows.Forms.CheckBox()
        Me.chkAuthorizationEdit = New System.Windows.Forms.CheckBox()
        Me.chkAuthorizationDelete = New System.Windows.Forms.CheckBox()
        Me.chkAuthorizationRead = New System.Windows.Forms.CheckBox()
        Me.chkAuthorizationAuthorization = New System.Windows.Forms.CheckBox()
        Me.chkOvertakeAuthorization = New System.Windows.Forms.CheckBox()
        Me.lblSearchUserAndGroups = New System.Windows.Forms.Label()
        Me.txtSearchUserAndGroups = New System.Windows.Forms.TextBox()
        Me.optSearchUser = New System.Windows.Forms.RadioButton()
        Me.optSearchUsergroup = New System.Windows.Forms.RadioButton()
        Me.optSearchAll = New System.Windows.Forms.RadioButton()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.lblAuthorizationForRecord = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lstUsersAndGroupsActive
        '
        Me.lstUsersAndGroupsActive.AllowDrop = True
        Me.lstUsersAndGroupsActive.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lchAuthorizationID, Me.clhUserOrGroupID, Me.clhIsUserGroup, Me.clhUserOrGroup})
        Me.lstUsersAndGroupsActive.FullRowSelect = True
        Me.lstUsersAndGroupsActive.HideSelection = False
        Me.lstUsersAndGroupsActive.Location = New System.Drawing.Point(12, 51)
        Me.lstUsersAndGroupsActive.Name = "lstUsersAndGroupsActive"
        Me.lstUsersAndGroupsActive.Size = New System.Drawing.Size(227, 189)
        Me.lstUsersAndGroupsActive.TabIndex = 7
        Me.lstUsersAndGroupsActive.UseCompatibleStateImageBehavior = False
        Me.lstUsersAndGroupsActive.View = System.Windows.Forms.View.Details
        '
        'lchAuthorizationID
        '
        Me.lchAuthorizationID.Text = ">AuthorizationID"
        Me.lchAuthorizationID.Width = 0
        '
        'clhUserOrGroupID
        '
        Me.clhUserOrGroupID.Text = "UserOrGroupID"
        Me.clhUserOrGroupID.Width = 0
        '
        'clhIsUserGroup
        '
        Me.clhIsUserGroup.Text = ">IsUserGroup"
        Me.clhIsUserGroup.Width = 0
        '
        'clhUserOrGroup
        '
        Me.clhUserOrGroup.Text = ">Active users / groups"
        Me.clhUserOrGroup.Width = 218
        '
        'lstUsersAndGroupsAvailable
        '
        Me.lstUsersAndGroupsAvailable.AllowDrop = True
        Me.lstUsersAndGroupsAvailable.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lchUserOrGroupID, Me.lchIsUserGroup, Me.lchUserAndGroupAvail})
        Me.lstUsersAndGroupsAvailable.FullRowSelect = True
        Me.lstUsersAndGroupsAvailable.Location = New System.Drawing.Point(279, 51)
        Me.lstUsersAndGroupsAvailable.Name = "lstUsersAndGroupsAvailable"
        Me.lstUsersAndGroupsAvailable.Size = New System.Drawing.Size(227, 189)
        Me.lstUsersAndGroupsAvailable.TabIndex = 4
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
        'cmdActivateUserOrGroup
        '
        Me.cmdActivateUserOrGroup.Location = New System.Drawing.Point(245, 74)
        Me.cmdActivateUserOrGroup.Name = "cmdActivateUserOrGroup"
        Me.cmdActivateUserOrGroup.Size = New System.Drawing.Size(28, 23)
        Me.cmdActivateUserOrGroup.TabIndex = 5
        Me.cmdActivateUserOrGroup.Text = "<-"
        Me.cmdActivateUserOrGroup.UseVisualStyleBackColor = True
        '
        'cmdRemoveUserOrGroup
        '
        Me.cmdRemoveUserOrGroup.Location = New System.Drawing.Point(245, 103)
        Me.cmdRemoveUserOrGroup.Name = "cmdRemoveUserOrGroup"
        Me.cmdRemoveUserOrGroup.Size = New System.Drawing.Size(28, 23)
        Me.cmdRemoveUserOrGroup.TabIndex = 6
        Me.cmdRemoveUserOrGroup.Text = "->"
        Me.cmdRemoveUserOrGroup.UseVisualStyleBackColor = True
        '
        'chkAuthorizationFull
        '
        Me.chkAuthorizationFull.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAuthorizationFull.Checked = True
        Me.chkAuthorizationFull.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAuthorizationFull.Location = New System.Drawing.Point(15, 247)
        Me.chkAuthorizationFull.Name = "chkAuthorizationFull"
        Me.chkAuthorizationFull.Size = New System.Drawing.Size(224, 18)
        Me.chkAuthorizationFull.TabIndex = 8
        Me.chkAuthorizationFull.Text = ">Vollzugriff"
        Me.chkAuthorizationFull.UseVisualStyleBackColor = True
        '
        'chkAuthorizationNew
        '
        Me.chkAuthorizationNew.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAuthorizationNew.Location = New System.Drawing.Point(15, 266)
        Me.chkAuthorizationNew.Name = "chkAuthorizationNew"
        Me.chkAuthorizationNew.Size = New System.Drawing.Size(224, 18)
        Me.chkAuthorizationNew.TabIndex = 9
        Me.chkAuthorizationNew.Text = ">Neu"
        Me.chkAuthorizationNew.UseVisualStyleBackColor = True
        '
        'chkAuthorizationEdit
        '
        Me.chkAuthorizationEdit.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAuthorizationEdit.Location = New System.Drawing.Point(15, 286)
        Me.chkAuthorizationEdit.Name = "chkAuthorizationEdit"
        Me.chkAuthorizationEdit.Size = New System.Drawing.Size(224, 18)
        Me.chkAuthorizationEdit.TabIndex = 10
        Me.chkAuthorizationEdit.Text = ">Bearbeiten"
        Me.chkAuthorizationEdit.UseVisualStyleBackColor = True
        '
        'chkAuthorizationDelete
        '
        Me.chkAuthorizationDelete.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAuthorizationDelete.Location = New System.Drawing.Point(15, 306)
        Me.chkAuthorizationDelete.Name = "chkAuthorizationDelete"
        Me.chkAuthorizationDelete.Size = New System.Drawing.Size(224, 18)
        Me.chkAuthorizationDelete.TabIndex = 11
        Me.chkAuthorizationDelete.Text = ">Löschen"
        Me.chkAuthorizationDelete.UseVisualStyleBackColor = True
        '
        'chkAuthorizationRead
        '
        Me.chkAuthorizationRead.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAuthorizationRead.Location = New System.Drawing.Point(15, 326)
        Me.chkAuthorizationRead.Name = "chkAuthorizationRead"
        Me.chkAuthorizationRead.Size = New System.Drawing.Size(224, 18)
        Me.chkAuthorizationRead.TabIndex = 12
        Me.chkAuthorizationRead.Text = ">Lesen"
        Me.chkAuthorizationRead.UseVisualStyleBackColor = True
        '
        'chkAuthorizationAuthorization
        '
        Me.chkAuthorizationAuthorization.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAuthorizationAuthorization.Location = New System.Drawing.Point(15, 346)
        Me.chkAuthorizationAuthorization.Name = "chkAuthorizationAuthorization"
        Me.chkAuthorizationAuthorization.Size = New System.Drawing.Size(224, 18)
        Me.chkAuthorizationAuthorization.TabIndex = 13
        Me.chkAuthorizationAuthorization.Text = ">Berechtigungen"
        Me.chkAuthorizationAuthorization.UseVisualStyleBackColor = True
        '
        'chkOvertakeAuthorization
        '
        Me.chkOvertakeAuthorization.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.chkOvertakeAuthorization.Location = New System.Drawing.Point(15, 381)
        Me.chkOvertakeAuthorization.Name = "chkOvertakeAuthorization"
        Me.chkOvertakeAuthorization.Size = New System.Drawing.Size(224, 35)
        Me.chkOvertakeAuthorization.TabIndex = 14
        Me.chkOvertakeAuthorization.Text = ">Berechtigungen auf untergeordnete Kategorien und einträge übernehmen"
        Me.chkOvertakeAuthorization.UseVisualStyleBackColor = True
        '
        'lblSearchUserAndGroups
        '
        Me.lblSearchUserAndGroups.Location = New System.Drawing.Point(276, 247)
        Me.lblSearchUserAndGroups.Name = "lblSearchUserAndGroups"
        Me.lblSearchUserAndGroups.Size = New System.Drawing.Size(164, 14)
        Me.lblSearchUserAndGroups.TabIndex = 4
        Me.lblSearchUserAndGroups.Text = ">Benutzer / Benutzergruppen suchen"
        '
        'txtSearchUserAndGroups
        '
        Me.txtSearchUserAndGroups.Location = New System.Drawing.Point(279, 265)
        Me.txtSearchUserAndGroups.Name = "txtSearchUserAndGroups"
        Me.txtSearchUserAndGroups.Size = New System.Drawing.Size(227, 20)
        Me.txtSearchUserAndGroups.TabIndex = 0
        '
        'optSearchUser
        '
        Me.optSearchUser.Location = New System.Drawing.Point(279, 306)
        Me.optSearchUser.Name = "optSearchUser"
        Me.optSearchUser.Size = New System.Drawing.Size(227, 24)
        Me.optSearchUser.TabIndex = 2
        Me.optSearchUser.Text = ">Benutzer"
        Me.optSearchUser.UseVisualStyleBackColor = True
        '
        'optSearchUsergroup
        '
        Me.optSearchUsergroup.Location = New System.Drawing.Point(279, 326)
        Me.optSearchUsergroup.Name = "optSearchUsergroup"
        Me.optSearchUsergroup.Size = New System.Drawing.Size(227, 17)
        Me.optSearchUsergroup.TabIndex = 3
        Me.optSearchUsergroup.Text = ">Benutzergruppe"
        Me.optSearchUsergroup.UseVisualStyleBackColor = True
        '
        'optSearchAll
        '
        Me.optSearchAll.Checked = True
        Me.optSearchAll.Location = New System.Drawing.Point(279, 291)
        Me.optSearchAll.Name = "optSearchAll"
        Me.optSearchAll.Size = New System.Drawing.Size(227, 17)
        Me.optSearchAll.TabIndex = 1
        Me.optSearchAll.TabStop = True
        Me.optSearchAll.Text = ">Alle"
        Me.optSearchAll.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(350, 421)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 15
        Me.cmdOK.Text = ">OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(431, 421)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 16
        Me.cmdCancel.Text = ">Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'lblAuthorizationForRecord
        '
        Me.lblAuthorizationForRecord.Location = New System.Drawing.Point(12, 9)
        Me.lblAuthorizationForRecord.Name = "lblAuthorizationForRecord"
        Me.lblAuthorizationForRecord.Size = New System.Drawing.Size(494, 39)
        Me.lblAuthorizationForRecord.TabIndex = 17
        Me.lblAuthorizationForRecord.Text = "lblAuthorizationForRecord"
        '
        'frmAuthorization
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(522, 452)
        Me.Controls.Add(Me.lblAuthorizationForRecord)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.optSearchAll)
        Me.Controls.Add(Me.optSearchUsergroup)
        Me.Controls.Add(Me.optSearchUser)
        Me.Controls.Add(Me.txtSearchUserAndGroups)
        Me.Controls.Add(Me.lblSearchUserAndGroups)
        Me.Controls.Add(Me.chkOvertakeAuthorization)
        Me.Controls.Add(Me.chkAuthorizationAuthorization)
        Me.Controls.Add(Me.chkAuthorizationRead)
        Me.Controls.Add(Me.chkAuthorizationDelete)
        Me.Controls.Add(Me.chkAuthorizationEdit)
        Me.Controls.Add(Me.chkAuthorizationNew)
        Me.Controls.Add(Me.chkAuthorizationFull)
        Me.Controls.Add(Me.cmdRemoveUserOrGroup)
        Me.Controls.Add(Me.cmdActivateUserOrGroup)
        Me.Controls.Add(Me.lstUsersAndGroupsAvailable)
        Me.Controls.Add(Me.lstUsersAndGroupsActive)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAuthorization"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = ">Berechtigungen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstUsersAndGroupsActive As System.Windows.Forms.ListView
    Friend WithEvents clhUserOrGroupID As System.Windows.Forms.ColumnHeader
    Friend WithEvents clhUserOrGroup As System.Windows.Forms.ColumnHeader
    Friend WithEvents lstUsersAndGroupsAvailable As System.Windows.Forms.ListView
    Friend WithEvents lchUserOrGroupID As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchUserAndGroupAvail As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdActivateUserOrGroup As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveUserOrGroup As System.Windows.Forms.Button
    Friend WithEvents chkAuthorizationFull As System.Windows.Forms.CheckBox
    Friend WithEvents chkAuthorizationNew As System.Windows.Forms.CheckBox
    Friend WithEvents chkAuthorizationEdit As System.Windows.Forms.CheckBox
    Friend WithEvents chkAuthorizationDelete As System.Windows.Forms.CheckBox
    Friend WithEvents chkAuthorizationRead As System.Windows.Forms.CheckBox
    Friend WithEvents chkAuthorizationAuthorization As System.Windows.Forms.CheckBox
    Friend WithEvents chkOvertakeAuthorization As System.Windows.Forms.CheckBox
    Friend WithEvents lblSearchUserAndGroups As System.Windows.Forms.Label
    Friend WithEvents txtSearchUserAndGroups As System.Windows.Forms.TextBox
    Friend WithEvents optSearchUser As System.Windows.Forms.RadioButton
    Friend WithEvents optSearchUsergroup As System.Windows.Forms.RadioButton
    Friend WithEvents optSearchAll As System.Windows.Forms.RadioButton
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lchIsUserGroup As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchAuthorizationID As System.Windows.Forms.ColumnHeader
    Friend WithEvents clhIsUserGroup As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblAuthorizationForRecord As System.Windows.Forms.Label
End Class
End Namespace
