Namespace View.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLinksAdd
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
    Me.lblLinkName = New System.Windows.Forms.Label
    Me.lblLocation = New System.Windows.Forms.Label
    Me.lblDescription = New System.Windows.Forms.Label
    Me.lblNumber = New System.Windows.Forms.Label
    Me.txtLinkname = New System.Windows.Forms.TextBox
    Me.txtLocation = New System.Windows.Forms.TextBox
    Me.txtDescription = New System.Windows.Forms.TextBox
    Me.txtNumber = New System.Windows.Forms.TextBox
    Me.cmdBrowseFile = New System.Windows.Forms.Button
    Me.cmdGetNumber = New System.Windows.Forms.Button
    Me.cmdOK = New System.Windows.Forms.Button
    Me.cmdCancel = New System.Windows.Forms.Button
    Me.cboLinkName = New System.Windows.Forms.ComboBox
    Me.cboLocation = New System.Windows.Forms.ComboBox
    Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
    Me.chkCopyAndReferenceLink = New System.Windows.Forms.CheckBox
    Me.txtStandardPathForLinks = New System.Windows.Forms.TextBox
    Me.lblStandardPathForLinks = New System.Windows.Forms.Label
    Me.gbxLink = New System.Windows.Forms.GroupBox
    Me.gbxOptions = New System.Windows.Forms.GroupBox
    Me.gbxLink.SuspendLayout()
    Me.gbxOptions.SuspendLayout()
    Me.SuspendLayout()
    '
    'lblLinkName
    '
    Me.lblLinkName.Location = New System.Drawing.Point(18, 18)
    Me.lblLinkName.Name = "lblLinkName"
    Me.lblLinkName.Size = New System.Drawing.Size(91, 19)
    Me.lblLinkName.TabIndex = 0
    Me.lblLinkName.Text = ">Linkname"
    '
    'lblLocation
    '
    Me.lblLocation.Location = New System.Drawing.Point(18, 44)
    Me.lblLocation.Name = "lblLocation"
    Me.lblLocation.Size = New System.Drawing.Size(91, 19)
    Me.lblLocation.TabIndex = 0
    Me.lblLocation.Text = ">Location"
    '
    'lblDescription
    '
    Me.lblDescription.Location = New System.Drawing.Point(10, 104)
    Me.lblDescription.Name = "lblDescription"
    Me.lblDescription.Size = New System.Drawing.Size(91, 19)
    Me.lblDescription.TabIndex = 0
    Me.lblDescription.Text = ">Beschreibung"
    '
    'lblNumber
    '
    Me.lblNumber.Location = New System.Drawing.Point(10, 162)
    Me.lblNumber.Name = "lblNumber"
    Me.lblNumber.Size = New System.Drawing.Size(91, 19)
    Me.lblNumber.TabIndex = 0
    Me.lblNumber.Text = ">Nummer"
    '
    'txtLinkname
    '
    Me.txtLinkname.Location = New System.Drawing.Point(115, 17)
    Me.txtLinkname.Name = "txtLinkname"
    Me.txtLinkname.Size = New System.Drawing.Size(403, 20)
    Me.txtLinkname.TabIndex = 0
    '
    'txtLocation
    '
    Me.txtLocation.Location = New System.Drawing.Point(115, 43)
    Me.txtLocation.Name = "txtLocation"
    Me.txtLocation.Size = New System.Drawing.Size(369, 20)
    Me.txtLocation.TabIndex = 2
    '
    'txtDescription
    '
    Me.txtDescription.Location = New System.Drawing.Point(107, 101)
    Me.txtDescription.Multiline = True
    Me.txtDescription.Name = "txtDescription"
    Me.txtDescription.Size = New System.Drawing.Size(411, 54)
    Me.txtDescription.TabIndex = 2
    '
    'txtNumber
    '
    Me.txtNumber.Location = New System.Drawing.Point(107, 161)
    Me.txtNumber.Name = "txtNumber"
    Me.txtNumber.Size = New System.Drawing.Size(67, 20)
    Me.txtNumber.TabIndex = 3
    '
    'cmdBrowseFile
    '
    Me.cmdBrowseFile.Location = New System.Drawing.Point(490, 43)
    Me.cmdBrowseFile.Name = "cmdBrowseFile"
    Me.cmdBrowseFile.Size = New System.Drawing.Size(28, 23)
    Me.cmdBrowseFile.TabIndex = 2
    Me.cmdBrowseFile.Text = "..."
    Me.cmdBrowseFile.UseVisualStyleBackColor = True
    '
    'cmdGetNumber
    '
    Me.cmdGetNumber.Location = New System.Drawing.Point(180, 159)
    Me.cmdGetNumber.Name = "cmdGetNumber"
    Me.cmdGetNumber.Size = New System.Drawing.Size(43, 23)
    Me.cmdGetNumber.TabIndex = 4
    Me.cmdGetNumber.Text = "ID"
    Me.cmdGetNumber.UseVisualStyleBackColor = True
    '
    'cmdOK
    '
    Me.cmdOK.Location = New System.Drawing.Point(383, 290)
    Me.cmdOK.Name = "cmdOK"
    Me.cmdOK.Size = New System.Drawing.Size(75, 23)
    Me.cmdOK.TabIndex = 0
    Me.cmdOK.Text = ">OK"
    Me.cmdOK.UseVisualStyleBackColor = True
    '
    'cmdCancel
    '
    Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.cmdCancel.Location = New System.Drawing.Point(464, 290)
    Me.cmdCancel.Name = "cmdCancel"
    Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
    Me.cmdCancel.TabIndex = 1
    Me.cmdCancel.Text = ">Abbrechen"
    Me.cmdCancel.UseVisualStyleBackColor = True
    '
    'cboLinkName
    '
    Me.cboLinkName.FormattingEnabled = True
    Me.cboLinkName.Location = New System.Drawing.Point(115, 17)
    Me.cboLinkName.Name = "cboLinkName"
    Me.cboLinkName.Size = New System.Drawing.Size(369, 21)
    Me.cboLinkName.TabIndex = 1
    '
    'cboLocation
    '
    Me.cboLocation.FormattingEnabled = True
    Me.cboLocation.Location = New System.Drawing.Point(115, 42)
    Me.cboLocation.Name = "cboLocation"
    Me.cboLocation.Size = New System.Drawing.Size(369, 21)
    Me.cboLocation.TabIndex = 1
    '
    'OpenFileDialog1
    '
    Me.OpenFileDialog1.RestoreDirectory = True
    '
    'chkCopyAndReferenceLink
    '
    Me.chkCopyAndReferenceLink.Location = New System.Drawing.Point(19, 19)
    Me.chkCopyAndReferenceLink.Name = "chkCopyAndReferenceLink"
    Me.chkCopyAndReferenceLink.Size = New System.Drawing.Size(499, 19)
    Me.chkCopyAndReferenceLink.TabIndex = 0
    Me.chkCopyAndReferenceLink.Text = ">Link nach Standardordner kopieren und relativ ablegen"
    Me.chkCopyAndReferenceLink.UseVisualStyleBackColor = True
    '
    'txtStandardPathForLinks
    '
    Me.txtStandardPathForLinks.Location = New System.Drawing.Point(21, 60)
    Me.txtStandardPathForLinks.Name = "txtStandardPathForLinks"
    Me.txtStandardPathForLinks.ReadOnly = True
    Me.txtStandardPathForLinks.Size = New System.Drawing.Size(497, 20)
    Me.txtStandardPathForLinks.TabIndex = 1
    '
    'lblStandardPathForLinks
    '
    Me.lblStandardPathForLinks.Location = New System.Drawing.Point(18, 41)
    Me.lblStandardPathForLinks.Name = "lblStandardPathForLinks"
    Me.lblStandardPathForLinks.Size = New System.Drawing.Size(425, 20)
    Me.lblStandardPathForLinks.TabIndex = 12
    Me.lblStandardPathForLinks.Text = ">Standardpfad für Links"
    '
    'gbxLink
    '
    Me.gbxLink.Controls.Add(Me.cboLocation)
    Me.gbxLink.Controls.Add(Me.lblLinkName)
    Me.gbxLink.Controls.Add(Me.lblLocation)
    Me.gbxLink.Controls.Add(Me.txtLinkname)
    Me.gbxLink.Controls.Add(Me.txtLocation)
    Me.gbxLink.Controls.Add(Me.cboLinkName)
    Me.gbxLink.Controls.Add(Me.cmdBrowseFile)
    Me.gbxLink.Location = New System.Drawing.Point(9, 4)
    Me.gbxLink.Name = "gbxLink"
    Me.gbxLink.Size = New System.Drawing.Size(530, 79)
    Me.gbxLink.TabIndex = 13
    Me.gbxLink.TabStop = False
    Me.gbxLink.Text = ">Link"
    '
    'gbxOptions
    '
    Me.gbxOptions.Controls.Add(Me.chkCopyAndReferenceLink)
    Me.gbxOptions.Controls.Add(Me.txtStandardPathForLinks)
    Me.gbxOptions.Controls.Add(Me.lblStandardPathForLinks)
    Me.gbxOptions.Controls.Add(Me.txtDescription)
    Me.gbxOptions.Controls.Add(Me.cmdGetNumber)
    Me.gbxOptions.Controls.Add(Me.lblDescription)
    Me.gbxOptions.Controls.Add(Me.lblNumber)
    Me.gbxOptions.Controls.Add(Me.txtNumber)
    Me.gbxOptions.Location = New System.Drawing.Point(9, 89)
    Me.gbxOptions.Name = "gbxOptions"
    Me.gbxOptions.Size = New System.Drawing.Size(530, 195)
    Me.gbxOptions.TabIndex = 14
    Me.gbxOptions.TabStop = False
    Me.gbxOptions.Text = ">Optionen"
    '
    'frmLinksAdd
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.cmdCancel
    Me.ClientSize = New System.Drawing.Size(549, 326)
    Me.Controls.Add(Me.gbxOptions)
    Me.Controls.Add(Me.gbxLink)
    Me.Controls.Add(Me.cmdCancel)
    Me.Controls.Add(Me.cmdOK)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmLinksAdd"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = ">Link hinzufügen / ändern"
    Me.gbxLink.ResumeLayout(False)
    Me.gbxLink.PerformLayout()
    Me.gbxOptions.ResumeLayout(False)
    Me.gbxOptions.PerformLayout()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents lblLinkName As System.Windows.Forms.Label
  Friend WithEvents lblLocation As System.Windows.Forms.Label
  Friend WithEvents lblDescription As System.Windows.Forms.Label
  Friend WithEvents lblNumber As System.Windows.Forms.Label
  Friend WithEvents txtLinkname As System.Windows.Forms.TextBox
  Friend WithEvents txtLocation As System.Windows.Forms.TextBox
  Friend WithEvents txtDescription As System.Windows.Forms.TextBox
  Friend WithEvents txtNumber As System.Windows.Forms.TextBox
  Friend WithEvents cmdBrowseFile As System.Windows.Forms.Button
  Friend WithEvents cmdGetNumber As System.Windows.Forms.Button
  Friend WithEvents cmdOK As System.Windows.Forms.Button
  Friend WithEvents cmdCancel As System.Windows.Forms.Button
  Friend WithEvents cboLinkName As System.Windows.Forms.ComboBox
  Friend WithEvents cboLocation As System.Windows.Forms.ComboBox
  Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
  Friend WithEvents chkCopyAndReferenceLink As System.Windows.Forms.CheckBox
  Friend WithEvents txtStandardPathForLinks As System.Windows.Forms.TextBox
  Friend WithEvents lblStandardPathForLinks As System.Windows.Forms.Label
  Friend WithEvents gbxLink As System.Windows.Forms.GroupBox
  Friend WithEvents gbxOptions As System.Windows.Forms.GroupBox
End Class
End Namespace
