<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfig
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfig))
        Me.lstEnvironments = New System.Windows.Forms.ListView
        Me.lchEnvironmentID = New System.Windows.Forms.ColumnHeader
        Me.lchEnvironmentName = New System.Windows.Forms.ColumnHeader
        Me.lchDataSource = New System.Windows.Forms.ColumnHeader
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabDatabaseConnections = New System.Windows.Forms.TabPage
        Me.cmdRemoveEnvironment = New System.Windows.Forms.Button
        Me.cmdEditEnvironment = New System.Windows.Forms.Button
        Me.cmdAddEnvironment = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.OpenFileDialogConfig = New System.Windows.Forms.OpenFileDialog
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.OpenFileDialogLanguage = New System.Windows.Forms.OpenFileDialog
        Me.OpenFileDialogLicense = New System.Windows.Forms.OpenFileDialog
        Me.FolderBrowserDialogConfig = New System.Windows.Forms.FolderBrowserDialog
        Me.FolderBrowserDialogLanguage = New System.Windows.Forms.FolderBrowserDialog
        Me.FolderBrowserDialogLicense = New System.Windows.Forms.FolderBrowserDialog
        Me.PropertyGridConfig = New AxXtremePropertyGrid.AxPropertyGrid
        Me.TabControl1.SuspendLayout()
        Me.TabDatabaseConnections.SuspendLayout()
        CType(Me.PropertyGridConfig, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstEnvironments
        '
        Me.lstEnvironments.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lchEnvironmentID, Me.lchEnvironmentName, Me.lchDataSource})
        Me.lstEnvironments.FullRowSelect = True
        Me.lstEnvironments.HideSelection = False
        Me.lstEnvironments.Location = New System.Drawing.Point(6, 6)
        Me.lstEnvironments.MultiSelect = False
        Me.lstEnvironments.Name = "lstEnvironments"
        Me.lstEnvironments.Size = New System.Drawing.Size(603, 140)
        Me.lstEnvironments.TabIndex = 0
        Me.lstEnvironments.UseCompatibleStateImageBehavior = False
        Me.lstEnvironments.View = System.Windows.Forms.View.Details
        '
        'lchEnvironmentID
        '
        Me.lchEnvironmentID.Text = ">EnvironmentID"
        Me.lchEnvironmentID.Width = 0
        '
        'lchEnvironmentName
        '
        Me.lchEnvironmentName.Text = ">EnvironmentName"
        Me.lchEnvironmentName.Width = 129
        '
        'lchDataSource
        '
        Me.lchDataSource.Text = ">DataSource"
        Me.lchDataSource.Width = 465
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabDatabaseConnections)
        Me.TabControl1.Location = New System.Drawing.Point(12, 91)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(721, 178)
        Me.TabControl1.TabIndex = 5
        '
        'TabDatabaseConnections
        '
        Me.TabDatabaseConnections.Controls.Add(Me.cmdRemoveEnvironment)
        Me.TabDatabaseConnections.Controls.Add(Me.cmdEditEnvironment)
        Me.TabDatabaseConnections.Controls.Add(Me.cmdAddEnvironment)
        Me.TabDatabaseConnections.Controls.Add(Me.lstEnvironments)
        Me.TabDatabaseConnections.Location = New System.Drawing.Point(4, 22)
        Me.TabDatabaseConnections.Name = "TabDatabaseConnections"
        Me.TabDatabaseConnections.Padding = New System.Windows.Forms.Padding(3)
        Me.TabDatabaseConnections.Size = New System.Drawing.Size(713, 152)
        Me.TabDatabaseConnections.TabIndex = 0
        Me.TabDatabaseConnections.Text = ">Environments"
        Me.TabDatabaseConnections.UseVisualStyleBackColor = True
        '
        'cmdRemoveEnvironment
        '
        Me.cmdRemoveEnvironment.Location = New System.Drawing.Point(615, 79)
        Me.cmdRemoveEnvironment.Name = "cmdRemoveEnvironment"
        Me.cmdRemoveEnvironment.Size = New System.Drawing.Size(92, 23)
        Me.cmdRemoveEnvironment.TabIndex = 3
        Me.cmdRemoveEnvironment.Text = ">Remove"
        Me.cmdRemoveEnvironment.UseVisualStyleBackColor = True
        '
        'cmdEditEnvironment
        '
        Me.cmdEditEnvironment.Location = New System.Drawing.Point(615, 6)
        Me.cmdEditEnvironment.Name = "cmdEditEnvironment"
        Me.cmdEditEnvironment.Size = New System.Drawing.Size(92, 23)
        Me.cmdEditEnvironment.TabIndex = 2
        Me.cmdEditEnvironment.Text = ">Edit"
        Me.cmdEditEnvironment.UseVisualStyleBackColor = True
        '
        'cmdAddEnvironment
        '
        Me.cmdAddEnvironment.Location = New System.Drawing.Point(615, 50)
        Me.cmdAddEnvironment.Name = "cmdAddEnvironment"
        Me.cmdAddEnvironment.Size = New System.Drawing.Size(92, 23)
        Me.cmdAddEnvironment.TabIndex = 1
        Me.cmdAddEnvironment.Text = ">Add"
        Me.cmdAddEnvironment.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(577, 271)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = ">OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'OpenFileDialogConfig
        '
        Me.OpenFileDialogConfig.FileName = "Config.xml"
        Me.OpenFileDialogConfig.Filter = "xml |*.xml"
        Me.OpenFileDialogConfig.RestoreDirectory = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(658, 271)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = ">Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'OpenFileDialogLanguage
        '
        Me.OpenFileDialogLanguage.FileName = "Languages.xml"
        Me.OpenFileDialogLanguage.Filter = "xml |*.xml"
        Me.OpenFileDialogLanguage.RestoreDirectory = True
        '
        'OpenFileDialogLicense
        '
        Me.OpenFileDialogLicense.FileName = "key.krf"
        Me.OpenFileDialogLicense.Filter = "KnowHowDB Registration File (*.krf)|*.krf"
        Me.OpenFileDialogLicense.RestoreDirectory = True
        '
        'PropertyGridConfig
        '
        Me.PropertyGridConfig.Location = New System.Drawing.Point(11, 12)
        Me.PropertyGridConfig.Name = "PropertyGridConfig"
        Me.PropertyGridConfig.OcxState = resources.GetObject("PropertyGridConfig.OcxState")
        Me.PropertyGridConfig.Size = New System.Drawing.Size(722, 73)
        Me.PropertyGridConfig.TabIndex = 15
        '
        'frmConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(745, 304)
        Me.Controls.Add(Me.PropertyGridConfig)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfig"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = ">EnvironmentConfiguration"
        Me.TabControl1.ResumeLayout(False)
        Me.TabDatabaseConnections.ResumeLayout(False)
        CType(Me.PropertyGridConfig, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstEnvironments As System.Windows.Forms.ListView
    Friend WithEvents lchEnvironmentID As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchEnvironmentName As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabDatabaseConnections As System.Windows.Forms.TabPage
    Friend WithEvents cmdRemoveEnvironment As System.Windows.Forms.Button
    Friend WithEvents cmdAddEnvironment As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdEditEnvironment As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialogConfig As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialogLanguage As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lchDataSource As System.Windows.Forms.ColumnHeader
    Friend WithEvents OpenFileDialogLicense As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialogConfig As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents FolderBrowserDialogLanguage As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents FolderBrowserDialogLicense As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents PropertyGridConfig As AxXtremePropertyGrid.AxPropertyGrid
End Class
