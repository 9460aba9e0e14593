Namespace View.Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlConfigPath
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.cmdBrowseConfigPath = New System.Windows.Forms.Button
        Me.lblConfigureConfigPathTitle = New System.Windows.Forms.Label
        Me.txtConfigPath = New System.Windows.Forms.TextBox
        Me.optInstallPath = New System.Windows.Forms.RadioButton
        Me.optSelectPath = New System.Windows.Forms.RadioButton
        Me.SuspendLayout()
        '
        'cmdBrowseConfigPath
        '
        Me.cmdBrowseConfigPath.Location = New System.Drawing.Point(383, 96)
        Me.cmdBrowseConfigPath.Name = "cmdBrowseConfigPath"
        Me.cmdBrowseConfigPath.Size = New System.Drawing.Size(27, 23)
        Me.cmdBrowseConfigPath.TabIndex = 0
        Me.cmdBrowseConfigPath.Text = "..."
        Me.cmdBrowseConfigPath.UseVisualStyleBackColor = True
        '
        'lblConfigureConfigPathTitle
        '
        Me.lblConfigureConfigPathTitle.Location = New System.Drawing.Point(13, 10)
        Me.lblConfigureConfigPathTitle.Name = "lblConfigureConfigPathTitle"
        Me.lblConfigureConfigPathTitle.Size = New System.Drawing.Size(226, 32)
        Me.lblConfigureConfigPathTitle.TabIndex = 1
        Me.lblConfigureConfigPathTitle.Text = ">Bitte wählen Sie der Pfad wo sich die Konfigurationsdatei befinden soll."
        '
        'txtConfigPath
        '
        Me.txtConfigPath.Location = New System.Drawing.Point(33, 98)
        Me.txtConfigPath.Name = "txtConfigPath"
        Me.txtConfigPath.Size = New System.Drawing.Size(344, 20)
        Me.txtConfigPath.TabIndex = 2
        '
        'optInstallPath
        '
        Me.optInstallPath.AutoSize = True
        Me.optInstallPath.Checked = True
        Me.optInstallPath.Location = New System.Drawing.Point(16, 52)
        Me.optInstallPath.Name = "optInstallPath"
        Me.optInstallPath.Size = New System.Drawing.Size(168, 17)
        Me.optInstallPath.TabIndex = 3
        Me.optInstallPath.TabStop = True
        Me.optInstallPath.Text = ">Installationsordner (Standard)"
        Me.optInstallPath.UseVisualStyleBackColor = True
        '
        'optSelectPath
        '
        Me.optSelectPath.AutoSize = True
        Me.optSelectPath.Location = New System.Drawing.Point(16, 75)
        Me.optSelectPath.Name = "optSelectPath"
        Me.optSelectPath.Size = New System.Drawing.Size(144, 17)
        Me.optSelectPath.TabIndex = 3
        Me.optSelectPath.TabStop = True
        Me.optSelectPath.Text = ">Benutzerdefinierter Pfad"
        Me.optSelectPath.UseVisualStyleBackColor = True
        '
        'ctrlConfigPath
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.optSelectPath)
        Me.Controls.Add(Me.optInstallPath)
        Me.Controls.Add(Me.txtConfigPath)
        Me.Controls.Add(Me.lblConfigureConfigPathTitle)
        Me.Controls.Add(Me.cmdBrowseConfigPath)
        Me.Name = "ctrlConfigPath"
        Me.Size = New System.Drawing.Size(413, 133)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdBrowseConfigPath As System.Windows.Forms.Button
    Friend WithEvents lblConfigureConfigPathTitle As System.Windows.Forms.Label
    Friend WithEvents txtConfigPath As System.Windows.Forms.TextBox
    Friend WithEvents optInstallPath As System.Windows.Forms.RadioButton
    Friend WithEvents optSelectPath As System.Windows.Forms.RadioButton

End Class
End Namespace
