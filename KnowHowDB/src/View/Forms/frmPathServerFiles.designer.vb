Namespace View.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPathServerFiles
    Inherits System.Windows.Forms.Form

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
        Me.lblPathServerFiles = New System.Windows.Forms.Label
        Me.txtPathServerFiles = New System.Windows.Forms.TextBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdBrowse = New System.Windows.Forms.Button
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.cmdBrowseLocalPath = New System.Windows.Forms.Button
        Me.txtPathLocalFiles = New System.Windows.Forms.TextBox
        Me.lblPathLocalFiles = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblPathServerFiles
        '
        Me.lblPathServerFiles.Location = New System.Drawing.Point(4, 51)
        Me.lblPathServerFiles.Name = "lblPathServerFiles"
        Me.lblPathServerFiles.Size = New System.Drawing.Size(442, 18)
        Me.lblPathServerFiles.TabIndex = 0
        Me.lblPathServerFiles.Text = "Path of configurationfiles on server"
        '
        'txtPathServerFiles
        '
        Me.txtPathServerFiles.Location = New System.Drawing.Point(7, 72)
        Me.txtPathServerFiles.Name = "txtPathServerFiles"
        Me.txtPathServerFiles.Size = New System.Drawing.Size(439, 20)
        Me.txtPathServerFiles.TabIndex = 0
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(402, 107)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(321, 107)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Location = New System.Drawing.Point(452, 69)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(25, 23)
        Me.cmdBrowse.TabIndex = 6
        Me.cmdBrowse.Text = "..."
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'cmdBrowseLocalPath
        '
        Me.cmdBrowseLocalPath.Location = New System.Drawing.Point(452, 23)
        Me.cmdBrowseLocalPath.Name = "cmdBrowseLocalPath"
        Me.cmdBrowseLocalPath.Size = New System.Drawing.Size(25, 23)
        Me.cmdBrowseLocalPath.TabIndex = 9
        Me.cmdBrowseLocalPath.Text = "..."
        Me.cmdBrowseLocalPath.UseVisualStyleBackColor = True
        '
        'txtPathLocalFiles
        '
        Me.txtPathLocalFiles.Location = New System.Drawing.Point(7, 26)
        Me.txtPathLocalFiles.Name = "txtPathLocalFiles"
        Me.txtPathLocalFiles.Size = New System.Drawing.Size(439, 20)
        Me.txtPathLocalFiles.TabIndex = 8
        '
        'lblPathLocalFiles
        '
        Me.lblPathLocalFiles.Location = New System.Drawing.Point(4, 6)
        Me.lblPathLocalFiles.Name = "lblPathLocalFiles"
        Me.lblPathLocalFiles.Size = New System.Drawing.Size(442, 18)
        Me.lblPathLocalFiles.TabIndex = 7
        Me.lblPathLocalFiles.Text = "Path of configurationfiles local"
        '
        'frmPathServerFiles
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(481, 137)
        Me.Controls.Add(Me.cmdBrowseLocalPath)
        Me.Controls.Add(Me.txtPathLocalFiles)
        Me.Controls.Add(Me.lblPathLocalFiles)
        Me.Controls.Add(Me.cmdBrowse)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.txtPathServerFiles)
        Me.Controls.Add(Me.lblPathServerFiles)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPathServerFiles"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Path of configurationfiles"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblPathServerFiles As System.Windows.Forms.Label
    Friend WithEvents txtPathServerFiles As System.Windows.Forms.TextBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cmdBrowseLocalPath As System.Windows.Forms.Button
    Friend WithEvents txtPathLocalFiles As System.Windows.Forms.TextBox
    Friend WithEvents lblPathLocalFiles As System.Windows.Forms.Label
End Class
End Namespace
