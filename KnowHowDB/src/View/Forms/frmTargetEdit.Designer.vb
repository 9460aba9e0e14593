Namespace View.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTargetEdit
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
        Me.lblTargets = New System.Windows.Forms.Label()
        Me.lstTargets = New System.Windows.Forms.ListBox()
        Me.lblTargetName = New System.Windows.Forms.Label()
        Me.txtTargetName = New System.Windows.Forms.TextBox()
        Me.cmdRename = New System.Windows.Forms.Button()
        Me.cmdGoTo = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblTargets
        '
        Me.lblTargets.Location = New System.Drawing.Point(12, 9)
        Me.lblTargets.Name = "lblTargets"
        Me.lblTargets.Size = New System.Drawing.Size(200, 18)
        Me.lblTargets.TabIndex = 0
        Me.lblTargets.Text = ">Targets"
        '
        'lstTargets
        '
        Me.lstTargets.Location = New System.Drawing.Point(12, 30)
        Me.lstTargets.Name = "lstTargets"
        Me.lstTargets.Size = New System.Drawing.Size(306, 150)
        Me.lstTargets.TabIndex = 1
        '
        'lblTargetName
        '
        Me.lblTargetName.Location = New System.Drawing.Point(12, 193)
        Me.lblTargetName.Name = "lblTargetName"
        Me.lblTargetName.Size = New System.Drawing.Size(100, 18)
        Me.lblTargetName.TabIndex = 2
        Me.lblTargetName.Text = ">Target name"
        '
        'txtTargetName
        '
        Me.txtTargetName.Location = New System.Drawing.Point(118, 190)
        Me.txtTargetName.Name = "txtTargetName"
        Me.txtTargetName.Size = New System.Drawing.Size(200, 20)
        Me.txtTargetName.TabIndex = 3
        '
        'cmdRename
        '
        Me.cmdRename.Location = New System.Drawing.Point(81, 225)
        Me.cmdRename.Name = "cmdRename"
        Me.cmdRename.Size = New System.Drawing.Size(75, 23)
        Me.cmdRename.TabIndex = 4
        Me.cmdRename.Text = ">Rename"
        Me.cmdRename.UseVisualStyleBackColor = True
        '
        'cmdGoTo
        '
        Me.cmdGoTo.Location = New System.Drawing.Point(162, 225)
        Me.cmdGoTo.Name = "cmdGoTo"
        Me.cmdGoTo.Size = New System.Drawing.Size(75, 23)
        Me.cmdGoTo.TabIndex = 5
        Me.cmdGoTo.Text = ">Go to"
        Me.cmdGoTo.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(243, 225)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 23)
        Me.cmdClose.TabIndex = 6
        Me.cmdClose.Text = ">Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'frmTargetEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(330, 260)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdGoTo)
        Me.Controls.Add(Me.cmdRename)
        Me.Controls.Add(Me.txtTargetName)
        Me.Controls.Add(Me.lblTargetName)
        Me.Controls.Add(Me.lstTargets)
        Me.Controls.Add(Me.lblTargets)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTargetEdit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = ">frmTargetEdit"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTargets As System.Windows.Forms.Label
    Friend WithEvents lstTargets As System.Windows.Forms.ListBox
    Friend WithEvents lblTargetName As System.Windows.Forms.Label
    Friend WithEvents txtTargetName As System.Windows.Forms.TextBox
    Friend WithEvents cmdRename As System.Windows.Forms.Button
    Friend WithEvents cmdGoTo As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
End Class
End Namespace
