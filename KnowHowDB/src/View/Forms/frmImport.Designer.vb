Namespace View.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImport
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
        Me.gbxSource = New System.Windows.Forms.GroupBox()
        Me.optXmlFile = New System.Windows.Forms.RadioButton()
        Me.optFiles = New System.Windows.Forms.RadioButton()
        Me.optOldDatabase = New System.Windows.Forms.RadioButton()
        Me.lblPath = New System.Windows.Forms.Label()
        Me.txtPath = New System.Windows.Forms.TextBox()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.lblDBPassword = New System.Windows.Forms.Label()
        Me.txtDBPassword = New System.Windows.Forms.TextBox()
        Me.gbxPlacement = New System.Windows.Forms.GroupBox()
        Me.optAddUnderActiveCategory = New System.Windows.Forms.RadioButton()
        Me.optAddUnderDesktop = New System.Windows.Forms.RadioButton()
        Me.cmdNext = New System.Windows.Forms.Button()
        Me.cmdAbort = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.gbxSource.SuspendLayout()
        Me.gbxPlacement.SuspendLayout()
        Me.SuspendLayout()
        Me.gbxSource.Controls.Add(Me.optXmlFile)
        Me.gbxSource.Controls.Add(Me.optFiles)
        Me.gbxSource.Controls.Add(Me.optOldDatabase)
        Me.gbxPlacement.Controls.Add(Me.optAddUnderActiveCategory)
        Me.gbxPlacement.Controls.Add(Me.optAddUnderDesktop)
        '
        'gbxSource
        '
        Me.gbxSource.Location = New System.Drawing.Point(12, 12)
        Me.gbxSource.Name = "gbxSource"
        Me.gbxSource.Size = New System.Drawing.Size(396, 100)
        Me.gbxSource.TabIndex = 0
        Me.gbxSource.Text = ">Source"
        '
        'optXmlFile
        '
        Me.optXmlFile.Location = New System.Drawing.Point(12, 20)
        Me.optXmlFile.Name = "optXmlFile"
        Me.optXmlFile.Size = New System.Drawing.Size(370, 17)
        Me.optXmlFile.TabIndex = 1
        Me.optXmlFile.Text = ">KnowHowDB XML file"
        Me.optXmlFile.UseVisualStyleBackColor = True
        Me.optXmlFile.Checked = True
        '
        'optFiles
        '
        Me.optFiles.Location = New System.Drawing.Point(12, 45)
        Me.optFiles.Name = "optFiles"
        Me.optFiles.Size = New System.Drawing.Size(370, 17)
        Me.optFiles.TabIndex = 2
        Me.optFiles.Text = ">Files from disk"
        Me.optFiles.UseVisualStyleBackColor = True
        '
        'optOldDatabase
        '
        Me.optOldDatabase.Location = New System.Drawing.Point(12, 70)
        Me.optOldDatabase.Name = "optOldDatabase"
        Me.optOldDatabase.Size = New System.Drawing.Size(370, 17)
        Me.optOldDatabase.TabIndex = 3
        Me.optOldDatabase.Text = ">Older KnowHowDB database"
        Me.optOldDatabase.UseVisualStyleBackColor = True
        '
        'lblPath
        '
        Me.lblPath.Location = New System.Drawing.Point(12, 125)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(90, 18)
        Me.lblPath.TabIndex = 4
        Me.lblPath.Text = ">File"
        '
        'txtPath
        '
        Me.txtPath.Location = New System.Drawing.Point(108, 122)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.Size = New System.Drawing.Size(219, 20)
        Me.txtPath.TabIndex = 5
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Location = New System.Drawing.Point(333, 120)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(75, 23)
        Me.cmdBrowse.TabIndex = 6
        Me.cmdBrowse.Text = ">Browse"
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'lblDBPassword
        '
        Me.lblDBPassword.Location = New System.Drawing.Point(12, 153)
        Me.lblDBPassword.Name = "lblDBPassword"
        Me.lblDBPassword.Size = New System.Drawing.Size(90, 18)
        Me.lblDBPassword.TabIndex = 7
        Me.lblDBPassword.Text = ">Password"
        '
        'txtDBPassword
        '
        Me.txtDBPassword.Location = New System.Drawing.Point(108, 150)
        Me.txtDBPassword.Name = "txtDBPassword"
        Me.txtDBPassword.Size = New System.Drawing.Size(219, 20)
        Me.txtDBPassword.TabIndex = 8
        Me.txtDBPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        '
        'gbxPlacement
        '
        Me.gbxPlacement.Location = New System.Drawing.Point(12, 180)
        Me.gbxPlacement.Name = "gbxPlacement"
        Me.gbxPlacement.Size = New System.Drawing.Size(396, 70)
        Me.gbxPlacement.TabIndex = 9
        '
        'optAddUnderActiveCategory
        '
        Me.optAddUnderActiveCategory.Location = New System.Drawing.Point(12, 18)
        Me.optAddUnderActiveCategory.Name = "optAddUnderActiveCategory"
        Me.optAddUnderActiveCategory.Size = New System.Drawing.Size(370, 17)
        Me.optAddUnderActiveCategory.TabIndex = 10
        Me.optAddUnderActiveCategory.Text = ">Under the active category"
        Me.optAddUnderActiveCategory.UseVisualStyleBackColor = True
        '
        'optAddUnderDesktop
        '
        Me.optAddUnderDesktop.Location = New System.Drawing.Point(12, 42)
        Me.optAddUnderDesktop.Name = "optAddUnderDesktop"
        Me.optAddUnderDesktop.Size = New System.Drawing.Size(370, 17)
        Me.optAddUnderDesktop.TabIndex = 11
        Me.optAddUnderDesktop.Text = ">Under the workspace"
        Me.optAddUnderDesktop.UseVisualStyleBackColor = True
        '
        'cmdNext
        '
        Me.cmdNext.Location = New System.Drawing.Point(252, 258)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(75, 23)
        Me.cmdNext.TabIndex = 12
        Me.cmdNext.Text = ">Next"
        Me.cmdNext.UseVisualStyleBackColor = True
        '
        'cmdAbort
        '
        Me.cmdAbort.Location = New System.Drawing.Point(333, 258)
        Me.cmdAbort.Name = "cmdAbort"
        Me.cmdAbort.Size = New System.Drawing.Size(75, 23)
        Me.cmdAbort.TabIndex = 13
        Me.cmdAbort.Text = ">Abort"
        Me.cmdAbort.UseVisualStyleBackColor = True
        Me.cmdAbort.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'frmImport
        '
        Me.AcceptButton = Me.cmdNext
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdAbort
        Me.ClientSize = New System.Drawing.Size(420, 290)
        Me.Controls.Add(Me.cmdAbort)
        Me.Controls.Add(Me.cmdNext)
        Me.Controls.Add(Me.gbxPlacement)
        Me.Controls.Add(Me.txtDBPassword)
        Me.Controls.Add(Me.lblDBPassword)
        Me.Controls.Add(Me.cmdBrowse)
        Me.Controls.Add(Me.txtPath)
        Me.Controls.Add(Me.lblPath)
        Me.Controls.Add(Me.gbxSource)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImport"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = ">frmImport"
        Me.gbxSource.ResumeLayout(False)
        Me.gbxSource.PerformLayout()
        Me.gbxPlacement.ResumeLayout(False)
        Me.gbxPlacement.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gbxSource As System.Windows.Forms.GroupBox
    Friend WithEvents optXmlFile As System.Windows.Forms.RadioButton
    Friend WithEvents optFiles As System.Windows.Forms.RadioButton
    Friend WithEvents optOldDatabase As System.Windows.Forms.RadioButton
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents txtPath As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents lblDBPassword As System.Windows.Forms.Label
    Friend WithEvents txtDBPassword As System.Windows.Forms.TextBox
    Friend WithEvents gbxPlacement As System.Windows.Forms.GroupBox
    Friend WithEvents optAddUnderActiveCategory As System.Windows.Forms.RadioButton
    Friend WithEvents optAddUnderDesktop As System.Windows.Forms.RadioButton
    Friend WithEvents cmdNext As System.Windows.Forms.Button
    Friend WithEvents cmdAbort As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
End Namespace
