Namespace View.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSendTo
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
        Me.gbxFileType = New System.Windows.Forms.GroupBox()
        Me.optPDF = New System.Windows.Forms.RadioButton()
        Me.optDOC = New System.Windows.Forms.RadioButton()
        Me.optRTF = New System.Windows.Forms.RadioButton()
        Me.optTXT = New System.Windows.Forms.RadioButton()
        Me.optHTML = New System.Windows.Forms.RadioButton()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.gbxFileType.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbxFileType
        '
        Me.gbxFileType.Controls.Add(Me.optPDF)
        Me.gbxFileType.Controls.Add(Me.optDOC)
        Me.gbxFileType.Controls.Add(Me.optRTF)
        Me.gbxFileType.Controls.Add(Me.optTXT)
        Me.gbxFileType.Controls.Add(Me.optHTML)
        Me.gbxFileType.Location = New System.Drawing.Point(12, 12)
        Me.gbxFileType.Name = "gbxFileType"
        Me.gbxFileType.Size = New System.Drawing.Size(250, 145)
        Me.gbxFileType.TabIndex = 0
        Me.gbxFileType.TabStop = False
        Me.gbxFileType.Text = ">File type"
        '
        'optPDF
        '
        Me.optPDF.AutoSize = True
        Me.optPDF.Location = New System.Drawing.Point(16, 22)
        Me.optPDF.Name = "optPDF"
        Me.optPDF.Size = New System.Drawing.Size(200, 17)
        Me.optPDF.TabIndex = 0
        Me.optPDF.Text = ">PDF"
        Me.optPDF.UseVisualStyleBackColor = True
        '
        'optDOC
        '
        Me.optDOC.AutoSize = True
        Me.optDOC.Location = New System.Drawing.Point(16, 46)
        Me.optDOC.Name = "optDOC"
        Me.optDOC.Size = New System.Drawing.Size(200, 17)
        Me.optDOC.TabIndex = 1
        Me.optDOC.Text = ">Word (DOC)"
        Me.optDOC.UseVisualStyleBackColor = True
        '
        'optRTF
        '
        Me.optRTF.AutoSize = True
        Me.optRTF.Location = New System.Drawing.Point(16, 70)
        Me.optRTF.Name = "optRTF"
        Me.optRTF.Size = New System.Drawing.Size(200, 17)
        Me.optRTF.TabIndex = 2
        Me.optRTF.Text = ">Rich text (RTF)"
        Me.optRTF.UseVisualStyleBackColor = True
        '
        'optTXT
        '
        Me.optTXT.AutoSize = True
        Me.optTXT.Location = New System.Drawing.Point(16, 94)
        Me.optTXT.Name = "optTXT"
        Me.optTXT.Size = New System.Drawing.Size(200, 17)
        Me.optTXT.TabIndex = 3
        Me.optTXT.Text = ">Text (TXT)"
        Me.optTXT.UseVisualStyleBackColor = True
        '
        'optHTML
        '
        Me.optHTML.AutoSize = True
        Me.optHTML.Location = New System.Drawing.Point(16, 118)
        Me.optHTML.Name = "optHTML"
        Me.optHTML.Size = New System.Drawing.Size(200, 17)
        Me.optHTML.TabIndex = 4
        Me.optHTML.Text = ">HTML"
        Me.optHTML.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(106, 167)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = ">OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(187, 167)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = ">Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmSendTo
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(274, 202)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.gbxFileType)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSendTo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = ">frmSendTo"
        Me.gbxFileType.ResumeLayout(False)
        Me.gbxFileType.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbxFileType As System.Windows.Forms.GroupBox
    Friend WithEvents optPDF As System.Windows.Forms.RadioButton
    Friend WithEvents optDOC As System.Windows.Forms.RadioButton
    Friend WithEvents optRTF As System.Windows.Forms.RadioButton
    Friend WithEvents optTXT As System.Windows.Forms.RadioButton
    Friend WithEvents optHTML As System.Windows.Forms.RadioButton
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
End Namespace
