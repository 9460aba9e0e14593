Namespace View.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHistoryTool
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
        Me.cmdOK = New System.Windows.Forms.Button
        Me.gbxDelete = New System.Windows.Forms.GroupBox
        Me.cmdDeleteHistory = New System.Windows.Forms.Button
        Me.lblDeleteHistory = New System.Windows.Forms.Label
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.gbxDelete.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdOK.Location = New System.Drawing.Point(232, 81)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = ">OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'gbxDelete
        '
        Me.gbxDelete.Controls.Add(Me.cmdDeleteHistory)
        Me.gbxDelete.Controls.Add(Me.lblDeleteHistory)
        Me.gbxDelete.Controls.Add(Me.DateTimePicker1)
        Me.gbxDelete.Location = New System.Drawing.Point(12, 12)
        Me.gbxDelete.Name = "gbxDelete"
        Me.gbxDelete.Size = New System.Drawing.Size(301, 63)
        Me.gbxDelete.TabIndex = 1
        Me.gbxDelete.TabStop = False
        Me.gbxDelete.Text = ">History-Einträge löschen"
        '
        'cmdDeleteHistory
        '
        Me.cmdDeleteHistory.Location = New System.Drawing.Point(220, 33)
        Me.cmdDeleteHistory.Name = "cmdDeleteHistory"
        Me.cmdDeleteHistory.Size = New System.Drawing.Size(75, 23)
        Me.cmdDeleteHistory.TabIndex = 1
        Me.cmdDeleteHistory.Text = ">Löschen"
        Me.cmdDeleteHistory.UseVisualStyleBackColor = True
        '
        'lblDeleteHistory
        '
        Me.lblDeleteHistory.Location = New System.Drawing.Point(8, 16)
        Me.lblDeleteHistory.Name = "lblDeleteHistory"
        Me.lblDeleteHistory.Size = New System.Drawing.Size(281, 14)
        Me.lblDeleteHistory.TabIndex = 1
        Me.lblDeleteHistory.Text = ">Alle welche älter sind als Datum..."
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Location = New System.Drawing.Point(11, 33)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(197, 20)
        Me.DateTimePicker1.TabIndex = 0
        '
        'frmHistoryTool
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdOK
        Me.ClientSize = New System.Drawing.Size(322, 111)
        Me.Controls.Add(Me.gbxDelete)
        Me.Controls.Add(Me.cmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmHistoryTool"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = ">History"
        Me.gbxDelete.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents gbxDelete As System.Windows.Forms.GroupBox
    Friend WithEvents lblDeleteHistory As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmdDeleteHistory As System.Windows.Forms.Button
End Class
End Namespace
