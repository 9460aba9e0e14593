Namespace View.Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlLanguageSelection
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
        Me.cboSelectLanguage = New System.Windows.Forms.ComboBox
        Me.lblSelectLanguage = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cboSelectLanguage
        '
        Me.cboSelectLanguage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboSelectLanguage.FormattingEnabled = True
        Me.cboSelectLanguage.Location = New System.Drawing.Point(13, 27)
        Me.cboSelectLanguage.Name = "cboSelectLanguage"
        Me.cboSelectLanguage.Size = New System.Drawing.Size(197, 21)
        Me.cboSelectLanguage.TabIndex = 0
        '
        'lblSelectLanguage
        '
        Me.lblSelectLanguage.AutoSize = True
        Me.lblSelectLanguage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSelectLanguage.Location = New System.Drawing.Point(10, 11)
        Me.lblSelectLanguage.Name = "lblSelectLanguage"
        Me.lblSelectLanguage.Size = New System.Drawing.Size(131, 13)
        Me.lblSelectLanguage.TabIndex = 1
        Me.lblSelectLanguage.Text = ">Bitte Sprache auswählen"
        '
        'ctrlLanguageSelection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblSelectLanguage)
        Me.Controls.Add(Me.cboSelectLanguage)
        Me.Name = "ctrlLanguageSelection"
        Me.Size = New System.Drawing.Size(223, 64)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSelectLanguage As System.Windows.Forms.Label
    Friend WithEvents cboSelectLanguage As System.Windows.Forms.ComboBox

End Class
End Namespace
