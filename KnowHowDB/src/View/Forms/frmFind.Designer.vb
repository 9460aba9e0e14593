Namespace View.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFind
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
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabFind = New System.Windows.Forms.TabPage
        Me.txtFindOnFind = New System.Windows.Forms.TextBox
        Me.lblFindOnFind = New System.Windows.Forms.Label
        Me.cmdCancelOnFind = New System.Windows.Forms.Button
        Me.cmdFindOnFind = New System.Windows.Forms.Button
        Me.TabReplace = New System.Windows.Forms.TabPage
        Me.txtReplaceOnReplace = New System.Windows.Forms.TextBox
        Me.lblReplaceOnReplace = New System.Windows.Forms.Label
        Me.txtFindOnReplace = New System.Windows.Forms.TextBox
        Me.lblFindOnReplace = New System.Windows.Forms.Label
        Me.cmdReplaceAllOnReplace = New System.Windows.Forms.Button
        Me.cmdReplaceOnReplace = New System.Windows.Forms.Button
        Me.cmdCancelOnReplace = New System.Windows.Forms.Button
        Me.cmdFindOnReplace = New System.Windows.Forms.Button
        Me.gbxOptions = New System.Windows.Forms.GroupBox
        Me.chkWholeWord = New System.Windows.Forms.CheckBox
        Me.chkCaseSensitive = New System.Windows.Forms.CheckBox
        Me.TabControl1.SuspendLayout()
        Me.TabFind.SuspendLayout()
        Me.TabReplace.SuspendLayout()
        Me.gbxOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabFind)
        Me.TabControl1.Controls.Add(Me.TabReplace)
        Me.TabControl1.Location = New System.Drawing.Point(6, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(488, 141)
        Me.TabControl1.TabIndex = 1
        '
        'TabFind
        '
        Me.TabFind.Controls.Add(Me.txtFindOnFind)
        Me.TabFind.Controls.Add(Me.lblFindOnFind)
        Me.TabFind.Controls.Add(Me.cmdCancelOnFind)
        Me.TabFind.Controls.Add(Me.cmdFindOnFind)
        Me.TabFind.Location = New System.Drawing.Point(4, 22)
        Me.TabFind.Name = "TabFind"
        Me.TabFind.Padding = New System.Windows.Forms.Padding(3)
        Me.TabFind.Size = New System.Drawing.Size(480, 115)
        Me.TabFind.TabIndex = 0
        Me.TabFind.Text = ">Find"
        Me.TabFind.UseVisualStyleBackColor = True
        '
        'txtFindOnFind
        '
        Me.txtFindOnFind.Location = New System.Drawing.Point(95, 6)
        Me.txtFindOnFind.Name = "txtFindOnFind"
        Me.txtFindOnFind.Size = New System.Drawing.Size(379, 20)
        Me.txtFindOnFind.TabIndex = 0
        '
        'lblFindOnFind
        '
        Me.lblFindOnFind.Location = New System.Drawing.Point(6, 9)
        Me.lblFindOnFind.Name = "lblFindOnFind"
        Me.lblFindOnFind.Size = New System.Drawing.Size(83, 18)
        Me.lblFindOnFind.TabIndex = 3
        Me.lblFindOnFind.Text = ">Find"
        '
        'cmdCancelOnFind
        '
        Me.cmdCancelOnFind.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancelOnFind.Location = New System.Drawing.Point(399, 79)
        Me.cmdCancelOnFind.Name = "cmdCancelOnFind"
        Me.cmdCancelOnFind.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancelOnFind.TabIndex = 2
        Me.cmdCancelOnFind.Text = ">Cancel"
        Me.cmdCancelOnFind.UseVisualStyleBackColor = True
        '
        'cmdFindOnFind
        '
        Me.cmdFindOnFind.Location = New System.Drawing.Point(318, 79)
        Me.cmdFindOnFind.Name = "cmdFindOnFind"
        Me.cmdFindOnFind.Size = New System.Drawing.Size(75, 23)
        Me.cmdFindOnFind.TabIndex = 1
        Me.cmdFindOnFind.Text = ">Search"
        Me.cmdFindOnFind.UseVisualStyleBackColor = True
        '
        'TabReplace
        '
        Me.TabReplace.Controls.Add(Me.txtReplaceOnReplace)
        Me.TabReplace.Controls.Add(Me.lblReplaceOnReplace)
        Me.TabReplace.Controls.Add(Me.txtFindOnReplace)
        Me.TabReplace.Controls.Add(Me.lblFindOnReplace)
        Me.TabReplace.Controls.Add(Me.cmdReplaceAllOnReplace)
        Me.TabReplace.Controls.Add(Me.cmdReplaceOnReplace)
        Me.TabReplace.Controls.Add(Me.cmdCancelOnReplace)
        Me.TabReplace.Controls.Add(Me.cmdFindOnReplace)
        Me.TabReplace.Location = New System.Drawing.Point(4, 22)
        Me.TabReplace.Name = "TabReplace"
        Me.TabReplace.Padding = New System.Windows.Forms.Padding(3)
        Me.TabReplace.Size = New System.Drawing.Size(480, 115)
        Me.TabReplace.TabIndex = 1
        Me.TabReplace.Text = ">Replace"
        Me.TabReplace.UseVisualStyleBackColor = True
        '
        'txtReplaceOnReplace
        '
        Me.txtReplaceOnReplace.Location = New System.Drawing.Point(94, 32)
        Me.txtReplaceOnReplace.Name = "txtReplaceOnReplace"
        Me.txtReplaceOnReplace.Size = New System.Drawing.Size(380, 20)
        Me.txtReplaceOnReplace.TabIndex = 1
        '
        'lblReplaceOnReplace
        '
        Me.lblReplaceOnReplace.Location = New System.Drawing.Point(6, 35)
        Me.lblReplaceOnReplace.Name = "lblReplaceOnReplace"
        Me.lblReplaceOnReplace.Size = New System.Drawing.Size(100, 18)
        Me.lblReplaceOnReplace.TabIndex = 9
        Me.lblReplaceOnReplace.Text = ">Replace"
        '
        'txtFindOnReplace
        '
        Me.txtFindOnReplace.Location = New System.Drawing.Point(94, 6)
        Me.txtFindOnReplace.Name = "txtFindOnReplace"
        Me.txtFindOnReplace.Size = New System.Drawing.Size(380, 20)
        Me.txtFindOnReplace.TabIndex = 0
        '
        'lblFindOnReplace
        '
        Me.lblFindOnReplace.Location = New System.Drawing.Point(6, 9)
        Me.lblFindOnReplace.Name = "lblFindOnReplace"
        Me.lblFindOnReplace.Size = New System.Drawing.Size(100, 18)
        Me.lblFindOnReplace.TabIndex = 7
        Me.lblFindOnReplace.Text = ">Find"
        '
        'cmdReplaceAllOnReplace
        '
        Me.cmdReplaceAllOnReplace.Location = New System.Drawing.Point(156, 79)
        Me.cmdReplaceAllOnReplace.Name = "cmdReplaceAllOnReplace"
        Me.cmdReplaceAllOnReplace.Size = New System.Drawing.Size(75, 23)
        Me.cmdReplaceAllOnReplace.TabIndex = 2
        Me.cmdReplaceAllOnReplace.Text = ">Replace all"
        Me.cmdReplaceAllOnReplace.UseVisualStyleBackColor = True
        '
        'cmdReplaceOnReplace
        '
        Me.cmdReplaceOnReplace.Location = New System.Drawing.Point(237, 79)
        Me.cmdReplaceOnReplace.Name = "cmdReplaceOnReplace"
        Me.cmdReplaceOnReplace.Size = New System.Drawing.Size(75, 23)
        Me.cmdReplaceOnReplace.TabIndex = 3
        Me.cmdReplaceOnReplace.Text = ">Replace"
        Me.cmdReplaceOnReplace.UseVisualStyleBackColor = True
        '
        'cmdCancelOnReplace
        '
        Me.cmdCancelOnReplace.Location = New System.Drawing.Point(399, 79)
        Me.cmdCancelOnReplace.Name = "cmdCancelOnReplace"
        Me.cmdCancelOnReplace.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancelOnReplace.TabIndex = 5
        Me.cmdCancelOnReplace.Text = ">Cancel"
        Me.cmdCancelOnReplace.UseVisualStyleBackColor = True
        '
        'cmdFindOnReplace
        '
        Me.cmdFindOnReplace.Location = New System.Drawing.Point(318, 79)
        Me.cmdFindOnReplace.Name = "cmdFindOnReplace"
        Me.cmdFindOnReplace.Size = New System.Drawing.Size(75, 23)
        Me.cmdFindOnReplace.TabIndex = 4
        Me.cmdFindOnReplace.Text = ">Search"
        Me.cmdFindOnReplace.UseVisualStyleBackColor = True
        '
        'gbxOptions
        '
        Me.gbxOptions.BackColor = System.Drawing.Color.Transparent
        Me.gbxOptions.Controls.Add(Me.chkWholeWord)
        Me.gbxOptions.Controls.Add(Me.chkCaseSensitive)
        Me.gbxOptions.Location = New System.Drawing.Point(5, 146)
        Me.gbxOptions.Name = "gbxOptions"
        Me.gbxOptions.Size = New System.Drawing.Size(488, 50)
        Me.gbxOptions.TabIndex = 7
        Me.gbxOptions.TabStop = False
        Me.gbxOptions.Text = ">Options"
        '
        'chkWholeWord
        '
        Me.chkWholeWord.Location = New System.Drawing.Point(351, 19)
        Me.chkWholeWord.Name = "chkWholeWord"
        Me.chkWholeWord.Size = New System.Drawing.Size(127, 19)
        Me.chkWholeWord.TabIndex = 1
        Me.chkWholeWord.Text = ">Search exact word"
        Me.chkWholeWord.UseVisualStyleBackColor = True
        '
        'chkCaseSensitive
        '
        Me.chkCaseSensitive.Location = New System.Drawing.Point(18, 19)
        Me.chkCaseSensitive.Name = "chkCaseSensitive"
        Me.chkCaseSensitive.Size = New System.Drawing.Size(462, 23)
        Me.chkCaseSensitive.TabIndex = 0
        Me.chkCaseSensitive.Text = ">Case sensitive"
        Me.chkCaseSensitive.UseVisualStyleBackColor = True
        '
        'frmFind
        '
        Me.AcceptButton = Me.cmdFindOnFind
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancelOnFind
        Me.ClientSize = New System.Drawing.Size(497, 203)
        Me.Controls.Add(Me.gbxOptions)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFind"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = ">frmFind"
        Me.TopMost = True
        Me.TabControl1.ResumeLayout(False)
        Me.TabFind.ResumeLayout(False)
        Me.TabFind.PerformLayout()
        Me.TabReplace.ResumeLayout(False)
        Me.TabReplace.PerformLayout()
        Me.gbxOptions.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabFind As System.Windows.Forms.TabPage
    Friend WithEvents TabReplace As System.Windows.Forms.TabPage
    Friend WithEvents cmdCancelOnFind As System.Windows.Forms.Button
    Friend WithEvents cmdFindOnFind As System.Windows.Forms.Button
    Friend WithEvents gbxOptions As System.Windows.Forms.GroupBox
    Friend WithEvents cmdReplaceAllOnReplace As System.Windows.Forms.Button
    Friend WithEvents cmdReplaceOnReplace As System.Windows.Forms.Button
    Friend WithEvents cmdCancelOnReplace As System.Windows.Forms.Button
    Friend WithEvents cmdFindOnReplace As System.Windows.Forms.Button
    Friend WithEvents txtFindOnFind As System.Windows.Forms.TextBox
    Friend WithEvents lblFindOnFind As System.Windows.Forms.Label
    Friend WithEvents txtReplaceOnReplace As System.Windows.Forms.TextBox
    Friend WithEvents lblReplaceOnReplace As System.Windows.Forms.Label
    Friend WithEvents txtFindOnReplace As System.Windows.Forms.TextBox
    Friend WithEvents lblFindOnReplace As System.Windows.Forms.Label
    Friend WithEvents chkWholeWord As System.Windows.Forms.CheckBox
    Friend WithEvents chkCaseSensitive As System.Windows.Forms.CheckBox
End Class
End Namespace
