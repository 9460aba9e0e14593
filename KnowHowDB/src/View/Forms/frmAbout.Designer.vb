Namespace View.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblProgramName = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblVersionValue = New System.Windows.Forms.Label()
        Me.lblEdition = New System.Windows.Forms.Label()
        Me.lblEditionValue = New System.Windows.Forms.Label()
        Me.lblLicence = New System.Windows.Forms.Label()
        Me.lblLicenceValue = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblProgramName
        '
        Me.lblProgramName.Location = New System.Drawing.Point(12, 12)
        Me.lblProgramName.Name = "lblProgramName"
        Me.lblProgramName.Size = New System.Drawing.Size(316, 24)
        Me.lblProgramName.TabIndex = 0
        Me.lblProgramName.Text = "KnowHowDB"
        Me.lblProgramName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        '
        'lblVersion
        '
        Me.lblVersion.Location = New System.Drawing.Point(12, 48)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(100, 18)
        Me.lblVersion.TabIndex = 1
        Me.lblVersion.Text = ">Version"
        '
        'lblVersionValue
        '
        Me.lblVersionValue.Location = New System.Drawing.Point(118, 48)
        Me.lblVersionValue.Name = "lblVersionValue"
        Me.lblVersionValue.Size = New System.Drawing.Size(210, 18)
        Me.lblVersionValue.TabIndex = 2
        '
        'lblEdition
        '
        Me.lblEdition.Location = New System.Drawing.Point(12, 72)
        Me.lblEdition.Name = "lblEdition"
        Me.lblEdition.Size = New System.Drawing.Size(100, 18)
        Me.lblEdition.TabIndex = 3
        Me.lblEdition.Text = ">Edition"
        '
        'lblEditionValue
        '
        Me.lblEditionValue.Location = New System.Drawing.Point(118, 72)
        Me.lblEditionValue.Name = "lblEditionValue"
        Me.lblEditionValue.Size = New System.Drawing.Size(210, 18)
        Me.lblEditionValue.TabIndex = 4
        '
        'lblLicence
        '
        Me.lblLicence.Location = New System.Drawing.Point(12, 96)
        Me.lblLicence.Name = "lblLicence"
        Me.lblLicence.Size = New System.Drawing.Size(100, 18)
        Me.lblLicence.TabIndex = 5
        Me.lblLicence.Text = ">Licence"
        '
        'lblLicenceValue
        '
        Me.lblLicenceValue.Location = New System.Drawing.Point(118, 96)
        Me.lblLicenceValue.Name = "lblLicenceValue"
        Me.lblLicenceValue.Size = New System.Drawing.Size(210, 36)
        Me.lblLicenceValue.TabIndex = 6
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(253, 138)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 7
        Me.cmdOK.Text = ">OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        '
        'frmAbout
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdOK
        Me.ClientSize = New System.Drawing.Size(340, 170)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblLicenceValue)
        Me.Controls.Add(Me.lblLicence)
        Me.Controls.Add(Me.lblEditionValue)
        Me.Controls.Add(Me.lblEdition)
        Me.Controls.Add(Me.lblVersionValue)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblProgramName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = ">frmAbout"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblProgramName As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblVersionValue As System.Windows.Forms.Label
    Friend WithEvents lblEdition As System.Windows.Forms.Label
    Friend WithEvents lblEditionValue As System.Windows.Forms.Label
    Friend WithEvents lblLicence As System.Windows.Forms.Label
    Friend WithEvents lblLicenceValue As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
End Class
End Namespace
