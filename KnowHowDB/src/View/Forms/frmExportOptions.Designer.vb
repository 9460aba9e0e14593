Namespace View.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExportOptions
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
        Me.gbxDestination = New System.Windows.Forms.GroupBox
        Me.txtDestinationPath = New System.Windows.Forms.TextBox
        Me.cmdBrowse = New System.Windows.Forms.Button
        Me.gbxFormat = New System.Windows.Forms.GroupBox
        Me.optKnowHowDB = New System.Windows.Forms.RadioButton
        Me.optTxt = New System.Windows.Forms.RadioButton
        Me.optRtf = New System.Windows.Forms.RadioButton
        Me.optHtml = New System.Windows.Forms.RadioButton
        Me.optDoc = New System.Windows.Forms.RadioButton
        Me.optPdf = New System.Windows.Forms.RadioButton
        Me.cmdFinish = New System.Windows.Forms.Button
        Me.cmdBack = New System.Windows.Forms.Button
        Me.cmdAbort = New System.Windows.Forms.Button
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.gbxOptions = New System.Windows.Forms.GroupBox
        Me.chkExportCategories = New System.Windows.Forms.CheckBox
        Me.gbxDestination.SuspendLayout()
        Me.gbxFormat.SuspendLayout()
        Me.gbxOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbxDestination
        '
        Me.gbxDestination.Controls.Add(Me.txtDestinationPath)
        Me.gbxDestination.Controls.Add(Me.cmdBrowse)
        Me.gbxDestination.Location = New System.Drawing.Point(12, 156)
        Me.gbxDestination.Name = "gbxDestination"
        Me.gbxDestination.Size = New System.Drawing.Size(510, 54)
        Me.gbxDestination.TabIndex = 0
        Me.gbxDestination.TabStop = False
        Me.gbxDestination.Text = ">Zielpfad"
        '
        'txtDestinationPath
        '
        Me.txtDestinationPath.Location = New System.Drawing.Point(6, 19)
        Me.txtDestinationPath.Name = "txtDestinationPath"
        Me.txtDestinationPath.Size = New System.Drawing.Size(468, 20)
        Me.txtDestinationPath.TabIndex = 0
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Location = New System.Drawing.Point(479, 19)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(25, 23)
        Me.cmdBrowse.TabIndex = 1
        Me.cmdBrowse.Text = "..."
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'gbxFormat
        '
        Me.gbxFormat.Controls.Add(Me.optKnowHowDB)
        Me.gbxFormat.Controls.Add(Me.optTxt)
        Me.gbxFormat.Controls.Add(Me.optRtf)
        Me.gbxFormat.Controls.Add(Me.optHtml)
        Me.gbxFormat.Controls.Add(Me.optDoc)
        Me.gbxFormat.Controls.Add(Me.optPdf)
        Me.gbxFormat.Location = New System.Drawing.Point(12, 12)
        Me.gbxFormat.Name = "gbxFormat"
        Me.gbxFormat.Size = New System.Drawing.Size(262, 138)
        Me.gbxFormat.TabIndex = 2
        Me.gbxFormat.TabStop = False
        Me.gbxFormat.Text = ">Format"
        '
        'optKnowHowDB
        '
        Me.optKnowHowDB.Checked = True
        Me.optKnowHowDB.Location = New System.Drawing.Point(6, 18)
        Me.optKnowHowDB.Name = "optKnowHowDB"
        Me.optKnowHowDB.Size = New System.Drawing.Size(250, 18)
        Me.optKnowHowDB.TabIndex = 0
        Me.optKnowHowDB.TabStop = True
        Me.optKnowHowDB.Text = "KnowHowDB (*.xml)"
        Me.optKnowHowDB.UseVisualStyleBackColor = True
        '
        'optTxt
        '
        Me.optTxt.Location = New System.Drawing.Point(6, 110)
        Me.optTxt.Name = "optTxt"
        Me.optTxt.Size = New System.Drawing.Size(250, 18)
        Me.optTxt.TabIndex = 5
        Me.optTxt.Text = "Text (*.txt)"
        Me.optTxt.UseVisualStyleBackColor = True
        '
        'optRtf
        '
        Me.optRtf.Location = New System.Drawing.Point(6, 91)
        Me.optRtf.Name = "optRtf"
        Me.optRtf.Size = New System.Drawing.Size(250, 18)
        Me.optRtf.TabIndex = 4
        Me.optRtf.Text = "Rich Text (*.rtf)"
        Me.optRtf.UseVisualStyleBackColor = True
        '
        'optHtml
        '
        Me.optHtml.Location = New System.Drawing.Point(6, 72)
        Me.optHtml.Name = "optHtml"
        Me.optHtml.Size = New System.Drawing.Size(250, 18)
        Me.optHtml.TabIndex = 3
        Me.optHtml.Text = "Webseite (*.html)"
        Me.optHtml.UseVisualStyleBackColor = True
        '
        'optDoc
        '
        Me.optDoc.Location = New System.Drawing.Point(6, 54)
        Me.optDoc.Name = "optDoc"
        Me.optDoc.Size = New System.Drawing.Size(250, 18)
        Me.optDoc.TabIndex = 2
        Me.optDoc.Text = "Microsoft Word (*.doc)"
        Me.optDoc.UseVisualStyleBackColor = True
        '
        'optPdf
        '
        Me.optPdf.Location = New System.Drawing.Point(6, 37)
        Me.optPdf.Name = "optPdf"
        Me.optPdf.Size = New System.Drawing.Size(250, 18)
        Me.optPdf.TabIndex = 1
        Me.optPdf.Text = "Adobe PDF (*.pdf)"
        Me.optPdf.UseVisualStyleBackColor = True
        '
        'cmdFinish
        '
        Me.cmdFinish.Location = New System.Drawing.Point(366, 216)
        Me.cmdFinish.Name = "cmdFinish"
        Me.cmdFinish.Size = New System.Drawing.Size(75, 23)
        Me.cmdFinish.TabIndex = 1
        Me.cmdFinish.Text = ">Fertig"
        Me.cmdFinish.UseVisualStyleBackColor = True
        '
        'cmdBack
        '
        Me.cmdBack.Location = New System.Drawing.Point(285, 216)
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.Size = New System.Drawing.Size(75, 23)
        Me.cmdBack.TabIndex = 0
        Me.cmdBack.Text = ">Back"
        Me.cmdBack.UseVisualStyleBackColor = True
        '
        'cmdAbort
        '
        Me.cmdAbort.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdAbort.Location = New System.Drawing.Point(447, 216)
        Me.cmdAbort.Name = "cmdAbort"
        Me.cmdAbort.Size = New System.Drawing.Size(75, 23)
        Me.cmdAbort.TabIndex = 2
        Me.cmdAbort.Text = ">Abbrechen"
        Me.cmdAbort.UseVisualStyleBackColor = True
        '
        'gbxOptions
        '
        Me.gbxOptions.Controls.Add(Me.chkExportCategories)
        Me.gbxOptions.Location = New System.Drawing.Point(285, 12)
        Me.gbxOptions.Name = "gbxOptions"
        Me.gbxOptions.Size = New System.Drawing.Size(237, 138)
        Me.gbxOptions.TabIndex = 6
        Me.gbxOptions.TabStop = False
        Me.gbxOptions.Text = ">Options"
        '
        'chkExportCategories
        '
        Me.chkExportCategories.Location = New System.Drawing.Point(6, 19)
        Me.chkExportCategories.Name = "chkExportCategories"
        Me.chkExportCategories.Size = New System.Drawing.Size(225, 18)
        Me.chkExportCategories.TabIndex = 0
        Me.chkExportCategories.Text = ">Kategorien exportieren"
        Me.chkExportCategories.UseVisualStyleBackColor = True
        '
        'frmExportOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdAbort
        Me.ClientSize = New System.Drawing.Size(531, 252)
        Me.Controls.Add(Me.gbxOptions)
        Me.Controls.Add(Me.cmdAbort)
        Me.Controls.Add(Me.cmdBack)
        Me.Controls.Add(Me.cmdFinish)
        Me.Controls.Add(Me.gbxFormat)
        Me.Controls.Add(Me.gbxDestination)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExportOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = ">Exportieren"
        Me.gbxDestination.ResumeLayout(False)
        Me.gbxDestination.PerformLayout()
        Me.gbxFormat.ResumeLayout(False)
        Me.gbxOptions.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbxDestination As System.Windows.Forms.GroupBox
    Friend WithEvents gbxFormat As System.Windows.Forms.GroupBox
    Friend WithEvents cmdFinish As System.Windows.Forms.Button
    Friend WithEvents cmdBack As System.Windows.Forms.Button
    Friend WithEvents cmdAbort As System.Windows.Forms.Button
    Friend WithEvents optKnowHowDB As System.Windows.Forms.RadioButton
    Friend WithEvents optTxt As System.Windows.Forms.RadioButton
    Friend WithEvents optRtf As System.Windows.Forms.RadioButton
    Friend WithEvents optHtml As System.Windows.Forms.RadioButton
    Friend WithEvents optDoc As System.Windows.Forms.RadioButton
    Friend WithEvents optPdf As System.Windows.Forms.RadioButton
    Friend WithEvents txtDestinationPath As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents gbxOptions As System.Windows.Forms.GroupBox
    Friend WithEvents chkExportCategories As System.Windows.Forms.CheckBox
End Class
End Namespace
