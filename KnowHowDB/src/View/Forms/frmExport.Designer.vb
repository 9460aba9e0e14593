Namespace View.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExport
    Inherits System.Windows.Forms.Form

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExport))
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdNext = New System.Windows.Forms.Button
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.gbxSelect = New System.Windows.Forms.GroupBox
        Me.cmdDiselectAll = New System.Windows.Forms.Button
        Me.cmdSelectAll = New System.Windows.Forms.Button
        Me.optExportCurrentRecord = New System.Windows.Forms.RadioButton
        Me.optAllSearchResults = New System.Windows.Forms.RadioButton
        Me.optAllSelectedRecords = New System.Windows.Forms.RadioButton
        Me.optSelectFromTreeView = New System.Windows.Forms.RadioButton
        Me.cmdAllBelow = New System.Windows.Forms.Button
        Me.gbxSelect.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(645, 467)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = ">Schliessen"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdNext
        '
        Me.cmdNext.Location = New System.Drawing.Point(564, 467)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(75, 23)
        Me.cmdNext.TabIndex = 2
        Me.cmdNext.Text = ">Weiter..."
        Me.cmdNext.UseVisualStyleBackColor = True
        '
        'TreeView1
        '
        Me.TreeView1.CheckBoxes = True
        Me.TreeView1.ImageIndex = 2
        Me.TreeView1.ImageList = Me.ImageList1
        Me.TreeView1.Location = New System.Drawing.Point(6, 19)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = 0
        Me.TreeView1.ShowLines = False
        Me.TreeView1.Size = New System.Drawing.Size(567, 351)
        Me.TreeView1.TabIndex = 0
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Black
        Me.ImageList1.Images.SetKeyName(0, "baum_desktop16x16.bmp")
        Me.ImageList1.Images.SetKeyName(1, "baum_papierkorb 16x16.bmp")
        Me.ImageList1.Images.SetKeyName(2, "baum_kategorie geschlossen 16x16.bmp")
        Me.ImageList1.Images.SetKeyName(3, "baum_kategorie offen 16x16.bmp")
        Me.ImageList1.Images.SetKeyName(4, "baum_eintrag 16x16.bmp")
        Me.ImageList1.Images.SetKeyName(5, "baum_vorlage 16x16.bmp")
        Me.ImageList1.Images.SetKeyName(6, "baum_hyperlink 16x16.bmp")
        '
        'gbxSelect
        '
        Me.gbxSelect.Controls.Add(Me.TreeView1)
        Me.gbxSelect.Location = New System.Drawing.Point(23, 82)
        Me.gbxSelect.Name = "gbxSelect"
        Me.gbxSelect.Size = New System.Drawing.Size(579, 377)
        Me.gbxSelect.TabIndex = 3
        Me.gbxSelect.TabStop = False
        Me.gbxSelect.Text = ">Bitte markieren sie die gewünschten Einträge für den Export"
        '
        'cmdDiselectAll
        '
        Me.cmdDiselectAll.Location = New System.Drawing.Point(608, 111)
        Me.cmdDiselectAll.Name = "cmdDiselectAll"
        Me.cmdDiselectAll.Size = New System.Drawing.Size(112, 23)
        Me.cmdDiselectAll.TabIndex = 1
        Me.cmdDiselectAll.Text = ">Alles abwählen"
        Me.cmdDiselectAll.UseVisualStyleBackColor = True
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.Location = New System.Drawing.Point(608, 82)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(112, 23)
        Me.cmdSelectAll.TabIndex = 0
        Me.cmdSelectAll.Text = ">Alles selektieren"
        Me.cmdSelectAll.UseVisualStyleBackColor = True
        '
        'optExportCurrentRecord
        '
        Me.optExportCurrentRecord.AutoSize = True
        Me.optExportCurrentRecord.Checked = True
        Me.optExportCurrentRecord.Location = New System.Drawing.Point(12, 6)
        Me.optExportCurrentRecord.Name = "optExportCurrentRecord"
        Me.optExportCurrentRecord.Size = New System.Drawing.Size(108, 17)
        Me.optExportCurrentRecord.TabIndex = 4
        Me.optExportCurrentRecord.TabStop = True
        Me.optExportCurrentRecord.Text = ">Aktueller Eintrag"
        Me.optExportCurrentRecord.UseVisualStyleBackColor = True
        '
        'optAllSearchResults
        '
        Me.optAllSearchResults.AutoSize = True
        Me.optAllSearchResults.Location = New System.Drawing.Point(12, 24)
        Me.optAllSearchResults.Name = "optAllSearchResults"
        Me.optAllSearchResults.Size = New System.Drawing.Size(116, 17)
        Me.optAllSearchResults.TabIndex = 5
        Me.optAllSearchResults.TabStop = True
        Me.optAllSearchResults.Text = ">Alle Suchresultate"
        Me.optAllSearchResults.UseVisualStyleBackColor = True
        '
        'optAllSelectedRecords
        '
        Me.optAllSelectedRecords.AutoSize = True
        Me.optAllSelectedRecords.Location = New System.Drawing.Point(12, 42)
        Me.optAllSelectedRecords.Name = "optAllSelectedRecords"
        Me.optAllSelectedRecords.Size = New System.Drawing.Size(149, 17)
        Me.optAllSelectedRecords.TabIndex = 6
        Me.optAllSelectedRecords.TabStop = True
        Me.optAllSelectedRecords.Text = ">Alle Selektierten Einträge"
        Me.optAllSelectedRecords.UseVisualStyleBackColor = True
        '
        'optSelectFromTreeView
        '
        Me.optSelectFromTreeView.AutoSize = True
        Me.optSelectFromTreeView.Location = New System.Drawing.Point(12, 61)
        Me.optSelectFromTreeView.Name = "optSelectFromTreeView"
        Me.optSelectFromTreeView.Size = New System.Drawing.Size(152, 17)
        Me.optSelectFromTreeView.TabIndex = 7
        Me.optSelectFromTreeView.TabStop = True
        Me.optSelectFromTreeView.Text = ">Auswahl mit Baumstruktur"
        Me.optSelectFromTreeView.UseVisualStyleBackColor = True
        '
        'cmdAllBelow
        '
        Me.cmdAllBelow.Location = New System.Drawing.Point(608, 152)
        Me.cmdAllBelow.Name = "cmdAllBelow"
        Me.cmdAllBelow.Size = New System.Drawing.Size(112, 23)
        Me.cmdAllBelow.TabIndex = 8
        Me.cmdAllBelow.Text = ">Alle unterhalb"
        Me.cmdAllBelow.UseVisualStyleBackColor = True
        '
        'frmExport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(727, 496)
        Me.Controls.Add(Me.cmdAllBelow)
        Me.Controls.Add(Me.optSelectFromTreeView)
        Me.Controls.Add(Me.optAllSelectedRecords)
        Me.Controls.Add(Me.optAllSearchResults)
        Me.Controls.Add(Me.optExportCurrentRecord)
        Me.Controls.Add(Me.cmdDiselectAll)
        Me.Controls.Add(Me.cmdSelectAll)
        Me.Controls.Add(Me.gbxSelect)
        Me.Controls.Add(Me.cmdNext)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmExport"
        Me.gbxSelect.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdNext As System.Windows.Forms.Button
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents gbxSelect As System.Windows.Forms.GroupBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents cmdDiselectAll As System.Windows.Forms.Button
    Friend WithEvents cmdSelectAll As System.Windows.Forms.Button
    Friend WithEvents optExportCurrentRecord As System.Windows.Forms.RadioButton
    Friend WithEvents optAllSearchResults As System.Windows.Forms.RadioButton
    Friend WithEvents optAllSelectedRecords As System.Windows.Forms.RadioButton
    Friend WithEvents optSelectFromTreeView As System.Windows.Forms.RadioButton
    Friend WithEvents cmdAllBelow As System.Windows.Forms.Button
End Class
End Namespace
