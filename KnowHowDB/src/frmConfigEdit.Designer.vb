<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfigEdit
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.optStandardDatabase = New System.Windows.Forms.RadioButton
        Me.optSqlDatabase = New System.Windows.Forms.RadioButton
        Me.lblDataSource = New System.Windows.Forms.Label
        Me.txtDataSource = New System.Windows.Forms.TextBox
        Me.cmdBrowseDataSource = New System.Windows.Forms.Button
        Me.lblDBPassword = New System.Windows.Forms.Label
        Me.txtDBPassword = New System.Windows.Forms.TextBox
        Me.lblConfirmDBPassword = New System.Windows.Forms.Label
        Me.txtConfirmDBPassword = New System.Windows.Forms.TextBox
        Me.lblUserID = New System.Windows.Forms.Label
        Me.txtUserID = New System.Windows.Forms.TextBox
        Me.lblInitialCatalog = New System.Windows.Forms.Label
        Me.txtInitialCatalog = New System.Windows.Forms.TextBox
        Me.lblAdditionalConnectionString = New System.Windows.Forms.Label
        Me.txtConnectionString = New System.Windows.Forms.TextBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.lchDatabase = New System.Windows.Forms.TabPage
        Me.gbxDatabaseProperties = New System.Windows.Forms.GroupBox
        Me.gbxConnectTo = New System.Windows.Forms.GroupBox
        Me.optConnectToExistingDatabase = New System.Windows.Forms.RadioButton
        Me.optConnectToNewDatabase = New System.Windows.Forms.RadioButton
        Me.gbxDatabaseType = New System.Windows.Forms.GroupBox
        Me.txtEnvironmentName = New System.Windows.Forms.TextBox
        Me.lblEnvironmentName = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.OpenFileDialogDataSource = New System.Windows.Forms.OpenFileDialog
        Me.FolderBrowserDialogNewDatabase = New System.Windows.Forms.FolderBrowserDialog
        Me.cmdTestConnection = New System.Windows.Forms.Button
        Me.TabControl1.SuspendLayout()
        Me.lchDatabase.SuspendLayout()
        Me.gbxDatabaseProperties.SuspendLayout()
        Me.gbxConnectTo.SuspendLayout()
        Me.gbxDatabaseType.SuspendLayout()
        Me.SuspendLayout()
        '
        'optStandardDatabase
        '
        Me.optStandardDatabase.Checked = True
        Me.optStandardDatabase.Location = New System.Drawing.Point(14, 14)
        Me.optStandardDatabase.Name = "optStandardDatabase"
        Me.optStandardDatabase.Size = New System.Drawing.Size(180, 24)
        Me.optStandardDatabase.TabIndex = 0
        Me.optStandardDatabase.TabStop = True
        Me.optStandardDatabase.Text = ">Standard database"
        Me.optStandardDatabase.UseVisualStyleBackColor = True
        '
        'optSqlDatabase
        '
        Me.optSqlDatabase.Location = New System.Drawing.Point(14, 33)
        Me.optSqlDatabase.Name = "optSqlDatabase"
        Me.optSqlDatabase.Size = New System.Drawing.Size(180, 24)
        Me.optSqlDatabase.TabIndex = 1
        Me.optSqlDatabase.Text = ">SQL database"
        Me.optSqlDatabase.UseVisualStyleBackColor = True
        '
        'lblDataSource
        '
        Me.lblDataSource.Location = New System.Drawing.Point(11, 20)
        Me.lblDataSource.Name = "lblDataSource"
        Me.lblDataSource.Size = New System.Drawing.Size(493, 16)
        Me.lblDataSource.TabIndex = 2
        Me.lblDataSource.Text = ">Data Source:"
        '
        'txtDataSource
        '
        Me.txtDataSource.Location = New System.Drawing.Point(14, 39)
        Me.txtDataSource.Name = "txtDataSource"
        Me.txtDataSource.Size = New System.Drawing.Size(490, 20)
        Me.txtDataSource.TabIndex = 0
        '
        'cmdBrowseDataSource
        '
        Me.cmdBrowseDataSource.Location = New System.Drawing.Point(512, 37)
        Me.cmdBrowseDataSource.Name = "cmdBrowseDataSource"
        Me.cmdBrowseDataSource.Size = New System.Drawing.Size(25, 23)
        Me.cmdBrowseDataSource.TabIndex = 1
        Me.cmdBrowseDataSource.Text = "..."
        Me.cmdBrowseDataSource.UseVisualStyleBackColor = True
        '
        'lblDBPassword
        '
        Me.lblDBPassword.Location = New System.Drawing.Point(11, 93)
        Me.lblDBPassword.Name = "lblDBPassword"
        Me.lblDBPassword.Size = New System.Drawing.Size(247, 16)
        Me.lblDBPassword.TabIndex = 2
        Me.lblDBPassword.Text = ">Password:"
        '
        'txtDBPassword
        '
        Me.txtDBPassword.Location = New System.Drawing.Point(264, 90)
        Me.txtDBPassword.Name = "txtDBPassword"
        Me.txtDBPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtDBPassword.Size = New System.Drawing.Size(240, 20)
        Me.txtDBPassword.TabIndex = 3
        '
        'lblConfirmDBPassword
        '
        Me.lblConfirmDBPassword.Location = New System.Drawing.Point(11, 118)
        Me.lblConfirmDBPassword.Name = "lblConfirmDBPassword"
        Me.lblConfirmDBPassword.Size = New System.Drawing.Size(249, 16)
        Me.lblConfirmDBPassword.TabIndex = 2
        Me.lblConfirmDBPassword.Text = ">ConfirmPassword:"
        '
        'txtConfirmDBPassword
        '
        Me.txtConfirmDBPassword.Location = New System.Drawing.Point(264, 115)
        Me.txtConfirmDBPassword.Name = "txtConfirmDBPassword"
        Me.txtConfirmDBPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtConfirmDBPassword.Size = New System.Drawing.Size(240, 20)
        Me.txtConfirmDBPassword.TabIndex = 4
        '
        'lblUserID
        '
        Me.lblUserID.Location = New System.Drawing.Point(11, 68)
        Me.lblUserID.Name = "lblUserID"
        Me.lblUserID.Size = New System.Drawing.Size(247, 16)
        Me.lblUserID.TabIndex = 2
        Me.lblUserID.Text = ">User ID"
        '
        'txtUserID
        '
        Me.txtUserID.Location = New System.Drawing.Point(264, 65)
        Me.txtUserID.Name = "txtUserID"
        Me.txtUserID.Size = New System.Drawing.Size(240, 20)
        Me.txtUserID.TabIndex = 2
        '
        'lblInitialCatalog
        '
        Me.lblInitialCatalog.Location = New System.Drawing.Point(11, 143)
        Me.lblInitialCatalog.Name = "lblInitialCatalog"
        Me.lblInitialCatalog.Size = New System.Drawing.Size(247, 16)
        Me.lblInitialCatalog.TabIndex = 2
        Me.lblInitialCatalog.Text = ">InitialCatalog"
        '
        'txtInitialCatalog
        '
        Me.txtInitialCatalog.Location = New System.Drawing.Point(264, 140)
        Me.txtInitialCatalog.Name = "txtInitialCatalog"
        Me.txtInitialCatalog.Size = New System.Drawing.Size(240, 20)
        Me.txtInitialCatalog.TabIndex = 5
        '
        'lblAdditionalConnectionString
        '
        Me.lblAdditionalConnectionString.Location = New System.Drawing.Point(11, 166)
        Me.lblAdditionalConnectionString.Name = "lblAdditionalConnectionString"
        Me.lblAdditionalConnectionString.Size = New System.Drawing.Size(493, 18)
        Me.lblAdditionalConnectionString.TabIndex = 2
        Me.lblAdditionalConnectionString.Text = ">AdditionalConnectionString"
        '
        'txtConnectionString
        '
        Me.txtConnectionString.Location = New System.Drawing.Point(14, 184)
        Me.txtConnectionString.Multiline = True
        Me.txtConnectionString.Name = "txtConnectionString"
        Me.txtConnectionString.Size = New System.Drawing.Size(490, 41)
        Me.txtConnectionString.TabIndex = 6
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.lchDatabase)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(575, 433)
        Me.TabControl1.TabIndex = 0
        '
        'lchDatabase
        '
        Me.lchDatabase.Controls.Add(Me.gbxDatabaseProperties)
        Me.lchDatabase.Controls.Add(Me.gbxConnectTo)
        Me.lchDatabase.Controls.Add(Me.gbxDatabaseType)
        Me.lchDatabase.Controls.Add(Me.txtEnvironmentName)
        Me.lchDatabase.Controls.Add(Me.lblEnvironmentName)
        Me.lchDatabase.Location = New System.Drawing.Point(4, 22)
        Me.lchDatabase.Name = "lchDatabase"
        Me.lchDatabase.Padding = New System.Windows.Forms.Padding(3)
        Me.lchDatabase.Size = New System.Drawing.Size(567, 407)
        Me.lchDatabase.TabIndex = 0
        Me.lchDatabase.Text = ">Database"
        Me.lchDatabase.UseVisualStyleBackColor = True
        '
        'gbxDatabaseProperties
        '
        Me.gbxDatabaseProperties.Controls.Add(Me.txtDataSource)
        Me.gbxDatabaseProperties.Controls.Add(Me.txtUserID)
        Me.gbxDatabaseProperties.Controls.Add(Me.lblInitialCatalog)
        Me.gbxDatabaseProperties.Controls.Add(Me.lblUserID)
        Me.gbxDatabaseProperties.Controls.Add(Me.cmdBrowseDataSource)
        Me.gbxDatabaseProperties.Controls.Add(Me.txtInitialCatalog)
        Me.gbxDatabaseProperties.Controls.Add(Me.txtConfirmDBPassword)
        Me.gbxDatabaseProperties.Controls.Add(Me.txtDBPassword)
        Me.gbxDatabaseProperties.Controls.Add(Me.lblDataSource)
        Me.gbxDatabaseProperties.Controls.Add(Me.lblAdditionalConnectionString)
        Me.gbxDatabaseProperties.Controls.Add(Me.lblConfirmDBPassword)
        Me.gbxDatabaseProperties.Controls.Add(Me.lblDBPassword)
        Me.gbxDatabaseProperties.Controls.Add(Me.txtConnectionString)
        Me.gbxDatabaseProperties.Location = New System.Drawing.Point(9, 164)
        Me.gbxDatabaseProperties.Name = "gbxDatabaseProperties"
        Me.gbxDatabaseProperties.Size = New System.Drawing.Size(552, 237)
        Me.gbxDatabaseProperties.TabIndex = 2
        Me.gbxDatabaseProperties.TabStop = False
        Me.gbxDatabaseProperties.Text = ">Database properties"
        '
        'gbxConnectTo
        '
        Me.gbxConnectTo.Controls.Add(Me.optConnectToExistingDatabase)
        Me.gbxConnectTo.Controls.Add(Me.optConnectToNewDatabase)
        Me.gbxConnectTo.Location = New System.Drawing.Point(9, 101)
        Me.gbxConnectTo.Name = "gbxConnectTo"
        Me.gbxConnectTo.Size = New System.Drawing.Size(552, 61)
        Me.gbxConnectTo.TabIndex = 12
        Me.gbxConnectTo.TabStop = False
        Me.gbxConnectTo.Text = ">Connect to"
        '
        'optConnectToExistingDatabase
        '
        Me.optConnectToExistingDatabase.Location = New System.Drawing.Point(14, 34)
        Me.optConnectToExistingDatabase.Name = "optConnectToExistingDatabase"
        Me.optConnectToExistingDatabase.Size = New System.Drawing.Size(232, 17)
        Me.optConnectToExistingDatabase.TabIndex = 1
        Me.optConnectToExistingDatabase.Text = ">Existing database"
        Me.optConnectToExistingDatabase.UseVisualStyleBackColor = True
        '
        'optConnectToNewDatabase
        '
        Me.optConnectToNewDatabase.Checked = True
        Me.optConnectToNewDatabase.Location = New System.Drawing.Point(14, 15)
        Me.optConnectToNewDatabase.Name = "optConnectToNewDatabase"
        Me.optConnectToNewDatabase.Size = New System.Drawing.Size(222, 20)
        Me.optConnectToNewDatabase.TabIndex = 0
        Me.optConnectToNewDatabase.TabStop = True
        Me.optConnectToNewDatabase.Text = ">New database"
        Me.optConnectToNewDatabase.UseVisualStyleBackColor = True
        '
        'gbxDatabaseType
        '
        Me.gbxDatabaseType.Controls.Add(Me.optStandardDatabase)
        Me.gbxDatabaseType.Controls.Add(Me.optSqlDatabase)
        Me.gbxDatabaseType.Location = New System.Drawing.Point(9, 38)
        Me.gbxDatabaseType.Name = "gbxDatabaseType"
        Me.gbxDatabaseType.Size = New System.Drawing.Size(552, 61)
        Me.gbxDatabaseType.TabIndex = 11
        Me.gbxDatabaseType.TabStop = False
        Me.gbxDatabaseType.Text = ">Database type"
        '
        'txtEnvironmentName
        '
        Me.txtEnvironmentName.Location = New System.Drawing.Point(127, 12)
        Me.txtEnvironmentName.Name = "txtEnvironmentName"
        Me.txtEnvironmentName.Size = New System.Drawing.Size(434, 20)
        Me.txtEnvironmentName.TabIndex = 0
        '
        'lblEnvironmentName
        '
        Me.lblEnvironmentName.Location = New System.Drawing.Point(6, 15)
        Me.lblEnvironmentName.Name = "lblEnvironmentName"
        Me.lblEnvironmentName.Size = New System.Drawing.Size(154, 16)
        Me.lblEnvironmentName.TabIndex = 10
        Me.lblEnvironmentName.Text = ">EnvironmentName"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(429, 451)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = ">OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(512, 451)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = ">Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'OpenFileDialogDataSource
        '
        Me.OpenFileDialogDataSource.Filter = "khd | *.khd"
        Me.OpenFileDialogDataSource.RestoreDirectory = True
        '
        'cmdTestConnection
        '
        Me.cmdTestConnection.Location = New System.Drawing.Point(12, 451)
        Me.cmdTestConnection.Name = "cmdTestConnection"
        Me.cmdTestConnection.Size = New System.Drawing.Size(75, 23)
        Me.cmdTestConnection.TabIndex = 0
        Me.cmdTestConnection.Text = ">Test"
        Me.cmdTestConnection.UseVisualStyleBackColor = True
        '
        'frmConfigEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(595, 484)
        Me.Controls.Add(Me.cmdTestConnection)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfigEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = ">Environmentconfiguration"
        Me.TabControl1.ResumeLayout(False)
        Me.lchDatabase.ResumeLayout(False)
        Me.lchDatabase.PerformLayout()
        Me.gbxDatabaseProperties.ResumeLayout(False)
        Me.gbxDatabaseProperties.PerformLayout()
        Me.gbxConnectTo.ResumeLayout(False)
        Me.gbxDatabaseType.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents optStandardDatabase As System.Windows.Forms.RadioButton
    Friend WithEvents optSqlDatabase As System.Windows.Forms.RadioButton
    Friend WithEvents lblDataSource As System.Windows.Forms.Label
    Friend WithEvents txtDataSource As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowseDataSource As System.Windows.Forms.Button
    Friend WithEvents lblDBPassword As System.Windows.Forms.Label
    Friend WithEvents txtDBPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblConfirmDBPassword As System.Windows.Forms.Label
    Friend WithEvents txtConfirmDBPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblUserID As System.Windows.Forms.Label
    Friend WithEvents txtUserID As System.Windows.Forms.TextBox
    Friend WithEvents lblInitialCatalog As System.Windows.Forms.Label
    Friend WithEvents txtInitialCatalog As System.Windows.Forms.TextBox
    Friend WithEvents lblAdditionalConnectionString As System.Windows.Forms.Label
    Friend WithEvents txtConnectionString As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents lchDatabase As System.Windows.Forms.TabPage
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialogDataSource As System.Windows.Forms.OpenFileDialog
    Friend WithEvents txtEnvironmentName As System.Windows.Forms.TextBox
    Friend WithEvents lblEnvironmentName As System.Windows.Forms.Label
    Friend WithEvents gbxDatabaseType As System.Windows.Forms.GroupBox
    Friend WithEvents gbxConnectTo As System.Windows.Forms.GroupBox
    Friend WithEvents optConnectToExistingDatabase As System.Windows.Forms.RadioButton
    Friend WithEvents optConnectToNewDatabase As System.Windows.Forms.RadioButton
    Friend WithEvents gbxDatabaseProperties As System.Windows.Forms.GroupBox
    Friend WithEvents FolderBrowserDialogNewDatabase As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cmdTestConnection As System.Windows.Forms.Button
End Class
