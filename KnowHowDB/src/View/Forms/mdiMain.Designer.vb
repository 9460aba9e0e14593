Namespace View.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mdiMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.AxCommandBars_mdiMain = New AxXtremeCommandBars.AxCommandBars
        Me.AxImageManager_mdiMain = New AxXtremeCommandBars.AxImageManager
        CType(Me.AxCommandBars_mdiMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxImageManager_mdiMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(1008, 705)
        Me.pnlMain.TabIndex = 0
        '
        'AxCommandBars_mdiMain
        '
        Me.AxCommandBars_mdiMain.Enabled = True
        Me.AxCommandBars_mdiMain.Location = New System.Drawing.Point(0, 0)
        Me.AxCommandBars_mdiMain.Name = "AxCommandBars_mdiMain"
        Me.AxCommandBars_mdiMain.Size = New System.Drawing.Size(24, 24)
        Me.AxCommandBars_mdiMain.TabIndex = 1
        '
        'AxImageManager_mdiMain
        '
        Me.AxImageManager_mdiMain.Enabled = True
        Me.AxImageManager_mdiMain.Location = New System.Drawing.Point(30, 0)
        Me.AxImageManager_mdiMain.Name = "AxImageManager_mdiMain"
        Me.AxImageManager_mdiMain.Size = New System.Drawing.Size(24, 24)
        Me.AxImageManager_mdiMain.TabIndex = 2
        Me.AxImageManager_mdiMain.Visible = False
        '
        'mdiMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 705)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.AxImageManager_mdiMain)
        Me.Controls.Add(Me.AxCommandBars_mdiMain)
        Me.Name = "mdiMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "KnowHowDB"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.AxCommandBars_mdiMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxImageManager_mdiMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents AxCommandBars_mdiMain As AxXtremeCommandBars.AxCommandBars
    Friend WithEvents AxImageManager_mdiMain As AxXtremeCommandBars.AxImageManager
End Class
End Namespace
