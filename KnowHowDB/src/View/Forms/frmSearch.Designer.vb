Namespace View.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSearch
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
        Me.components = New System.ComponentModel.Container
        Me.pnlTaskPanel = New System.Windows.Forms.Panel
        Me.lblGroupSearch = New System.Windows.Forms.Label
        Me.pnlGroupSearch = New System.Windows.Forms.Panel
        Me.txtSearchText = New System.Windows.Forms.TextBox
        Me.cmdSearch = New System.Windows.Forms.Button
        Me.cmdSearchInText = New System.Windows.Forms.Button
        Me.lblGroupOptions = New System.Windows.Forms.Label
        Me.pnlGroupOptions = New System.Windows.Forms.Panel
        Me.chkOnlyInTitle = New System.Windows.Forms.CheckBox
        Me.chkOnlyRecords = New System.Windows.Forms.CheckBox
        Me.chkShowCategoryPath = New System.Windows.Forms.CheckBox
        Me.chkOnlySelectedCategory = New System.Windows.Forms.CheckBox
        Me.chkIncrement = New System.Windows.Forms.CheckBox
        Me.chkMarkFoundWords = New System.Windows.Forms.CheckBox
        Me.chkSearchInLinks = New System.Windows.Forms.CheckBox
        Me.optAnd = New System.Windows.Forms.RadioButton
        Me.optOr = New System.Windows.Forms.RadioButton
        Me.lblInsertFrom = New System.Windows.Forms.Label
        Me.txtInsertFrom = New System.Windows.Forms.TextBox
        Me.lblModifiedFrom = New System.Windows.Forms.Label
        Me.txtModifiedFrom = New System.Windows.Forms.TextBox
        Me.tmrSearch = New System.Windows.Forms.Timer(Me.components)
        Me.pnlTaskPanel.SuspendLayout()
        Me.pnlGroupSearch.SuspendLayout()
        Me.pnlGroupOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTaskPanel
        '
        Me.pnlTaskPanel.Controls.Add(Me.pnlGroupOptions)
        Me.pnlTaskPanel.Controls.Add(Me.lblGroupOptions)
        Me.pnlTaskPanel.Controls.Add(Me.pnlGroupSearch)
        Me.pnlTaskPanel.Controls.Add(Me.lblGroupSearch)
        Me.pnlTaskPanel.AutoScroll = True
        Me.pnlTaskPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTaskPanel.Location = New System.Drawing.Point(0, 0)
        Me.pnlTaskPanel.Name = "pnlTaskPanel"
        Me.pnlTaskPanel.Size = New System.Drawing.Size(220, 400)
        Me.pnlTaskPanel.TabIndex = 0
        '
        'lblGroupSearch
        '
        Me.lblGroupSearch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblGroupSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroupSearch.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblGroupSearch.Location = New System.Drawing.Point(8, 8)
        Me.lblGroupSearch.Name = "lblGroupSearch"
        Me.lblGroupSearch.Size = New System.Drawing.Size(204, 20)
        Me.lblGroupSearch.TabIndex = 0
        Me.lblGroupSearch.Text = ">Suche"
        '
        'pnlGroupSearch
        '
        Me.pnlGroupSearch.Controls.Add(Me.cmdSearchInText)
        Me.pnlGroupSearch.Controls.Add(Me.cmdSearch)
        Me.pnlGroupSearch.Controls.Add(Me.txtSearchText)
        Me.pnlGroupSearch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlGroupSearch.Location = New System.Drawing.Point(8, 28)
        Me.pnlGroupSearch.Name = "pnlGroupSearch"
        Me.pnlGroupSearch.Size = New System.Drawing.Size(204, 58)
        Me.pnlGroupSearch.TabIndex = 1
        '
        'txtSearchText
        '
        Me.txtSearchText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSearchText.Location = New System.Drawing.Point(6, 6)
        Me.txtSearchText.Name = "txtSearchText"
        Me.txtSearchText.Size = New System.Drawing.Size(192, 20)
        Me.txtSearchText.TabIndex = 2
        '
        'cmdSearch
        '
        Me.cmdSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSearch.Location = New System.Drawing.Point(118, 30)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.Size = New System.Drawing.Size(80, 22)
        Me.cmdSearch.TabIndex = 3
        Me.cmdSearch.Text = ">Suchen"
        '
        'cmdSearchInText
        '
        Me.cmdSearchInText.Location = New System.Drawing.Point(6, 30)
        Me.cmdSearchInText.Name = "cmdSearchInText"
        Me.cmdSearchInText.Size = New System.Drawing.Size(106, 22)
        Me.cmdSearchInText.TabIndex = 19
        Me.cmdSearchInText.Text = ">Im Text suchen"
        '
        'lblGroupOptions
        '
        Me.lblGroupOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblGroupOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroupOptions.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblGroupOptions.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblGroupOptions.Location = New System.Drawing.Point(8, 94)
        Me.lblGroupOptions.Name = "lblGroupOptions"
        Me.lblGroupOptions.Size = New System.Drawing.Size(204, 20)
        Me.lblGroupOptions.TabIndex = 4
        Me.lblGroupOptions.Text = ">Optionen"
        '
        'pnlGroupOptions
        '
        Me.pnlGroupOptions.Controls.Add(Me.txtModifiedFrom)
        Me.pnlGroupOptions.Controls.Add(Me.lblModifiedFrom)
        Me.pnlGroupOptions.Controls.Add(Me.txtInsertFrom)
        Me.pnlGroupOptions.Controls.Add(Me.lblInsertFrom)
        Me.pnlGroupOptions.Controls.Add(Me.optOr)
        Me.pnlGroupOptions.Controls.Add(Me.optAnd)
        Me.pnlGroupOptions.Controls.Add(Me.chkSearchInLinks)
        Me.pnlGroupOptions.Controls.Add(Me.chkMarkFoundWords)
        Me.pnlGroupOptions.Controls.Add(Me.chkIncrement)
        Me.pnlGroupOptions.Controls.Add(Me.chkOnlySelectedCategory)
        Me.pnlGroupOptions.Controls.Add(Me.chkShowCategoryPath)
        Me.pnlGroupOptions.Controls.Add(Me.chkOnlyRecords)
        Me.pnlGroupOptions.Controls.Add(Me.chkOnlyInTitle)
        Me.pnlGroupOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlGroupOptions.Location = New System.Drawing.Point(8, 114)
        Me.pnlGroupOptions.Name = "pnlGroupOptions"
        Me.pnlGroupOptions.Size = New System.Drawing.Size(204, 272)
        Me.pnlGroupOptions.TabIndex = 5
        '
        'chkOnlyInTitle
        '
        Me.chkOnlyInTitle.Location = New System.Drawing.Point(6, 6)
        Me.chkOnlyInTitle.Name = "chkOnlyInTitle"
        Me.chkOnlyInTitle.Size = New System.Drawing.Size(192, 20)
        Me.chkOnlyInTitle.TabIndex = 6
        Me.chkOnlyInTitle.Text = ">Nur im Titel"
        '
        'chkOnlyRecords
        '
        Me.chkOnlyRecords.Location = New System.Drawing.Point(6, 28)
        Me.chkOnlyRecords.Name = "chkOnlyRecords"
        Me.chkOnlyRecords.Size = New System.Drawing.Size(192, 20)
        Me.chkOnlyRecords.TabIndex = 7
        Me.chkOnlyRecords.Text = ">Nur Einträge"
        '
        'chkShowCategoryPath
        '
        Me.chkShowCategoryPath.Location = New System.Drawing.Point(6, 50)
        Me.chkShowCategoryPath.Name = "chkShowCategoryPath"
        Me.chkShowCategoryPath.Size = New System.Drawing.Size(192, 20)
        Me.chkShowCategoryPath.TabIndex = 8
        Me.chkShowCategoryPath.Text = ">Kategorie Pfad anzeigen"
        '
        'chkOnlySelectedCategory
        '
        Me.chkOnlySelectedCategory.Location = New System.Drawing.Point(6, 72)
        Me.chkOnlySelectedCategory.Name = "chkOnlySelectedCategory"
        Me.chkOnlySelectedCategory.Size = New System.Drawing.Size(192, 20)
        Me.chkOnlySelectedCategory.TabIndex = 9
        Me.chkOnlySelectedCategory.Text = ">Nur in gewählter Kategorie"
        '
        'chkIncrement
        '
        Me.chkIncrement.Location = New System.Drawing.Point(6, 94)
        Me.chkIncrement.Name = "chkIncrement"
        Me.chkIncrement.Size = New System.Drawing.Size(192, 20)
        Me.chkIncrement.TabIndex = 10
        Me.chkIncrement.Text = ">Suche während Eingabe"
        '
        'chkMarkFoundWords
        '
        Me.chkMarkFoundWords.Location = New System.Drawing.Point(6, 116)
        Me.chkMarkFoundWords.Name = "chkMarkFoundWords"
        Me.chkMarkFoundWords.Size = New System.Drawing.Size(192, 20)
        Me.chkMarkFoundWords.TabIndex = 11
        Me.chkMarkFoundWords.Text = ">Gefundene Wörter markieren"
        '
        'chkSearchInLinks
        '
        Me.chkSearchInLinks.Location = New System.Drawing.Point(6, 138)
        Me.chkSearchInLinks.Name = "chkSearchInLinks"
        Me.chkSearchInLinks.Size = New System.Drawing.Size(192, 20)
        Me.chkSearchInLinks.TabIndex = 12
        Me.chkSearchInLinks.Text = ">In verknüpften Dateien"
        '
        'optAnd
        '
        Me.optAnd.Location = New System.Drawing.Point(6, 162)
        Me.optAnd.Name = "optAnd"
        Me.optAnd.Size = New System.Drawing.Size(90, 20)
        Me.optAnd.TabIndex = 13
        Me.optAnd.Text = ">Und"
        '
        'optOr
        '
        Me.optOr.Location = New System.Drawing.Point(100, 162)
        Me.optOr.Name = "optOr"
        Me.optOr.Size = New System.Drawing.Size(90, 20)
        Me.optOr.TabIndex = 14
        Me.optOr.Text = ">Oder"
        '
        'lblInsertFrom
        '
        Me.lblInsertFrom.Location = New System.Drawing.Point(6, 188)
        Me.lblInsertFrom.Name = "lblInsertFrom"
        Me.lblInsertFrom.Size = New System.Drawing.Size(192, 16)
        Me.lblInsertFrom.TabIndex = 15
        Me.lblInsertFrom.Text = ">Erstellt von"
        '
        'txtInsertFrom
        '
        Me.txtInsertFrom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtInsertFrom.Location = New System.Drawing.Point(6, 204)
        Me.txtInsertFrom.Name = "txtInsertFrom"
        Me.txtInsertFrom.Size = New System.Drawing.Size(192, 20)
        Me.txtInsertFrom.TabIndex = 16
        '
        'lblModifiedFrom
        '
        Me.lblModifiedFrom.Location = New System.Drawing.Point(6, 228)
        Me.lblModifiedFrom.Name = "lblModifiedFrom"
        Me.lblModifiedFrom.Size = New System.Drawing.Size(192, 16)
        Me.lblModifiedFrom.TabIndex = 17
        Me.lblModifiedFrom.Text = ">Geändert von"
        '
        'txtModifiedFrom
        '
        Me.txtModifiedFrom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtModifiedFrom.Location = New System.Drawing.Point(6, 244)
        Me.txtModifiedFrom.Name = "txtModifiedFrom"
        Me.txtModifiedFrom.Size = New System.Drawing.Size(192, 20)
        Me.txtModifiedFrom.TabIndex = 18
        '
        'tmrSearch
        '
        Me.tmrSearch.Interval = 600
        '
        'frmSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(220, 400)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlTaskPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmSearch"
        Me.Text = "frmSearch"
        Me.pnlTaskPanel.ResumeLayout(False)
        Me.pnlGroupSearch.ResumeLayout(False)
        Me.pnlGroupSearch.PerformLayout()
        Me.pnlGroupOptions.ResumeLayout(False)
        Me.pnlGroupOptions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTaskPanel As System.Windows.Forms.Panel
    Friend WithEvents lblGroupSearch As System.Windows.Forms.Label
    Friend WithEvents pnlGroupSearch As System.Windows.Forms.Panel
    Friend WithEvents txtSearchText As System.Windows.Forms.TextBox
    Friend WithEvents cmdSearch As System.Windows.Forms.Button
    Friend WithEvents cmdSearchInText As System.Windows.Forms.Button
    Friend WithEvents lblGroupOptions As System.Windows.Forms.Label
    Friend WithEvents pnlGroupOptions As System.Windows.Forms.Panel
    Friend WithEvents chkOnlyInTitle As System.Windows.Forms.CheckBox
    Friend WithEvents chkOnlyRecords As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowCategoryPath As System.Windows.Forms.CheckBox
    Friend WithEvents chkOnlySelectedCategory As System.Windows.Forms.CheckBox
    Friend WithEvents chkIncrement As System.Windows.Forms.CheckBox
    Friend WithEvents chkMarkFoundWords As System.Windows.Forms.CheckBox
    Friend WithEvents chkSearchInLinks As System.Windows.Forms.CheckBox
    Friend WithEvents optAnd As System.Windows.Forms.RadioButton
    Friend WithEvents optOr As System.Windows.Forms.RadioButton
    Friend WithEvents lblInsertFrom As System.Windows.Forms.Label
    Friend WithEvents txtInsertFrom As System.Windows.Forms.TextBox
    Friend WithEvents lblModifiedFrom As System.Windows.Forms.Label
    Friend WithEvents txtModifiedFrom As System.Windows.Forms.TextBox
    Friend WithEvents tmrSearch As System.Windows.Forms.Timer
End Class
End Namespace
