Namespace View.Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlInstallationType
    Inherits System.Windows.Forms.UserControl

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
        Me.optInstallAdministrator = New System.Windows.Forms.RadioButton()
        Me.optInstallUser = New System.Windows.Forms.RadioButton()
        Me.lblChooseInstallationType = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'optInstallAdministrator
        '
        Me.optInstallAdministrator.AutoSize = True
        Me.optInstallAdministrator.Location = New System.Drawing.Point(19, 48)
        Me.optInstallAdministrator.Name = "optInstallAdministrator"
        Me.optInstallAdministrator.Size = New System.Drawing.Size(91, 17)
        Me.optInstallAdministrator.TabIndex = 0
        Me.optInstallAdministrator.Text = ">Administrator"
        Me.optInstallAdministrator.UseVisualStyleBackColor = True
        '
        'optInstallUser
        '
        Me.optInstallUser.AutoSize = True
        Me.optInstallUser.Checked = True
        Me.optInstallUser.Location = New System.Drawing.Point(19, 25)
        Me.optInstallUser.Name = "optInstallUser"
        Me.optInstallUser.Size = New System.Drawing.Size(73, 17)
        Me.optInstallUser.TabIndex = 0
        Me.optInstallUser.TabStop = True
        Me.optInstallUser.Text = ">Benutzer"
        Me.optInstallUser.UseVisualStyleBackColor = True
        '
        'lblChooseInstallationType
        '
        Me.lblChooseInstallationType.AutoSize = True
        Me.lblChooseInstallationType.Location = New System.Drawing.Point(16, 9)
        Me.lblChooseInstallationType.Name = "lblChooseInstallationType"
        Me.lblChooseInstallationType.Size = New System.Drawing.Size(185, 13)
        Me.lblChooseInstallationType.TabIndex = 1
        Me.lblChooseInstallationType.Text = ">Bitte gewünschte Installation wählen"
        '
        'ctrlInstallationType
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblChooseInstallationType)
        Me.Controls.Add(Me.optInstallUser)
        Me.Controls.Add(Me.optInstallAdministrator)
        Me.Name = "ctrlInstallationType"
        Me.Size = New System.Drawing.Size(231, 98)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents optInstallAdministrator As System.Windows.Forms.RadioButton
    Friend WithEvents optInstallUser As System.Windows.Forms.RadioButton
    Friend WithEvents lblChooseInstallationType As System.Windows.Forms.Label

End Class
End Namespace
