Namespace View.Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlLanguagePath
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
        Me.cmdBrowseLanguagePath = New System.Windows.Forms.Button
        Me.lblConfigureLanguagePathTitle = New System.Windows.Forms.Label
        Me.txtLanguagePath = New System.Windows.Forms.TextBox
        Me.optInstallPath = New System.Windows.Forms.RadioButton
        Me.optSelectPath = New System.Windows.Forms.RadioButton
        Me.SuspendLayout()
        '
        'cmdBrowseLanguagePath
        '
        Me.cmdBrowseLanguagePath.Location = New System.Drawing.Point(383, 96)
        Me.cmdBrowseLanguagePath.Name = "cmdBrowseLanguagePath"
        Me.cmdBrowseLanguagePath.Size = New System.Drawing.Size(27, 23)
        Me.cmdBrowseLanguagePath.TabIndex = 0
        Me.cmdBrowseLanguagePath.Text = "..."
        Me.cmdBrowseLanguagePath.UseVisualStyleBackColor = True
        '
        'lblConfigureLanguagePathTitle
        '
        Me.lblConfigureLanguagePathTitle.Location = New System.Drawing.Point(13, 10)
        Me.lblConfigureLanguagePathTitle.Name = "lblConfigureLanguagePathTitle"
        Me.lblConfigureLanguagePathTitle.Size = New System.Drawing.Size(226, 32)
        Me.lblConfigureLanguagePathTitle.TabIndex = 1
        Me.lblConfigureLanguagePathTitle.Text = ">Bitte wählen Sie der Pfad wo sich die Sprachdatei befinden soll."
        '
        'txtLanguagePath
        '
        Me.txtLanguagePath.Location = New System.Drawing.Point(33, 98)
        Me.txtLanguagePath.Name = "txtLanguagePath"
        Me.txtLanguagePath.Size = New System.Drawing.Size(344, 20)
        Me.txtLanguagePath.TabIndex = 2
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
        'ctrlLanguagePath
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.optSelectPath)
        Me.Controls.Add(Me.optInstallPath)
        Me.Controls.Add(Me.txtLanguagePath)
        Me.Controls.Add(Me.lblConfigureLanguagePathTitle)
        Me.Controls.Add(Me.cmdBrowseLanguagePath)
        Me.Name = "ctrlLanguagePath"
        Me.Size = New System.Drawing.Size(413, 133)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdBrowseLanguagePath As System.Windows.Forms.Button
    Friend WithEvents lblConfigureLanguagePathTitle As System.Windows.Forms.Label
    Friend WithEvents txtLanguagePath As System.Windows.Forms.TextBox
    Friend WithEvents optInstallPath As System.Windows.Forms.RadioButton
    Friend WithEvents optSelectPath As System.Windows.Forms.RadioButton

End Class
End Namespace
