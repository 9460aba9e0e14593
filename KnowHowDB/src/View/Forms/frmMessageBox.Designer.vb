Namespace View.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMessageBox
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
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdYes = New System.Windows.Forms.Button
        Me.cmdYesAll = New System.Windows.Forms.Button
        Me.cmdNo = New System.Windows.Forms.Button
        Me.cmdNoAll = New System.Windows.Forms.Button
        Me.lblMessage = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(393, 146)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = ">Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdYes
        '
        Me.cmdYes.Location = New System.Drawing.Point(150, 146)
        Me.cmdYes.Name = "cmdYes"
        Me.cmdYes.Size = New System.Drawing.Size(75, 23)
        Me.cmdYes.TabIndex = 1
        Me.cmdYes.Text = ">Yes"
        Me.cmdYes.UseVisualStyleBackColor = True
        '
        'cmdYesAll
        '
        Me.cmdYesAll.Location = New System.Drawing.Point(69, 146)
        Me.cmdYesAll.Name = "cmdYesAll"
        Me.cmdYesAll.Size = New System.Drawing.Size(75, 23)
        Me.cmdYesAll.TabIndex = 0
        Me.cmdYesAll.Text = ">Yes all"
        Me.cmdYesAll.UseVisualStyleBackColor = True
        '
        'cmdNo
        '
        Me.cmdNo.Location = New System.Drawing.Point(312, 146)
        Me.cmdNo.Name = "cmdNo"
        Me.cmdNo.Size = New System.Drawing.Size(75, 23)
        Me.cmdNo.TabIndex = 3
        Me.cmdNo.Text = ">No"
        Me.cmdNo.UseVisualStyleBackColor = True
        '
        'cmdNoAll
        '
        Me.cmdNoAll.Location = New System.Drawing.Point(231, 146)
        Me.cmdNoAll.Name = "cmdNoAll"
        Me.cmdNoAll.Size = New System.Drawing.Size(75, 23)
        Me.cmdNoAll.TabIndex = 2
        Me.cmdNoAll.Text = ">No All"
        Me.cmdNoAll.UseVisualStyleBackColor = True
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(12, 9)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(456, 123)
        Me.lblMessage.TabIndex = 5
        Me.lblMessage.Text = "Text"
        '
        'frmMessageBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(480, 180)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.cmdNoAll)
        Me.Controls.Add(Me.cmdNo)
        Me.Controls.Add(Me.cmdYesAll)
        Me.Controls.Add(Me.cmdYes)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMessageBox"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = ">Message"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdYes As System.Windows.Forms.Button
    Friend WithEvents cmdYesAll As System.Windows.Forms.Button
    Friend WithEvents cmdNo As System.Windows.Forms.Button
    Friend WithEvents cmdNoAll As System.Windows.Forms.Button
    Friend WithEvents lblMessage As System.Windows.Forms.Label
End Class
End Namespace
