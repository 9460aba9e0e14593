Namespace View.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportFiles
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportFiles))
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.optAddUnderActiveCategory = New System.Windows.Forms.RadioButton
        Me.optAddUnderDesktop = New System.Windows.Forms.RadioButton
        Me.chkWithCategores = New System.Windows.Forms.CheckBox
        Me.gbxTreeView = New System.Windows.Forms.GroupBox
        Me.cmdImport = New System.Windows.Forms.Button
        Me.cmdAbort = New System.Windows.Forms.Button
        Me.cmdBack = New System.Windows.Forms.Button
        Me.gbxImportOptions = New System.Windows.Forms.GroupBox
        Me.optImportJustAsLink = New System.Windows.Forms.RadioButton
        Me.optImportKnownFormatAndLinkOther = New System.Windows.Forms.RadioButton
        Me.optImportOnlyKnownFormat = New System.Windows.Forms.RadioButton
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.gbxTreeView.SuspendLayout()
        Me.gbxImportOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'TreeView1
        '
        Me.TreeView1.CheckBoxes = True
        Me.TreeView1.HideSelection = False
        Me.TreeView1.Location = New System.Drawing.Point(6, 19)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(567, 358)
        Me.TreeView1.TabIndex = 0
        '
        'ImageList2
        '
        Me.ImageList2.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList2.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList2.TransparentColor = System.Drawing.SystemColors.Window
        '
        'optAddUnderActiveCategory
        '
        Me.optAddUnderActiveCategory.AutoSize = True
        Me.optAddUnderActiveCategory.Location = New System.Drawing.Point(12, 442)
        Me.optAddUnderActiveCategory.Name = "optAddUnderActiveCategory"
        Me.optAddUnderActiveCategory.Size = New System.Drawing.Size(189, 17)
        Me.optAddUnderActiveCategory.TabIndex = 2
        Me.optAddUnderActiveCategory.Text = ">In die aktuelle Kategorie einfügen"
        Me.optAddUnderActiveCategory.UseVisualStyleBackColor = True
        '
        'optAddUnderDesktop
        '
        Me.optAddUnderDesktop.AutoSize = True
        Me.optAddUnderDesktop.Checked = True
        Me.optAddUnderDesktop.Location = New System.Drawing.Point(12, 424)
        Me.optAddUnderDesktop.Name = "optAddUnderDesktop"
        Me.optAddUnderDesktop.Size = New System.Drawing.Size(144, 17)
        Me.optAddUnderDesktop.TabIndex = 1
        Me.optAddUnderDesktop.TabStop = True
        Me.optAddUnderDesktop.Text = ">Unter Desktop einfügen"
        Me.optAddUnderDesktop.UseVisualStyleBackColor = True
        '
        'chkWithCategores
        '
        Me.chkWithCategores.AutoSize = True
        Me.chkWithCategores.Checked = True
        Me.chkWithCategores.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkWithCategores.Location = New System.Drawing.Point(12, 401)
        Me.chkWithCategores.Name = "chkWithCategores"
        Me.chkWithCategores.Size = New System.Drawing.Size(166, 17)
        Me.chkWithCategores.TabIndex = 0
        Me.chkWithCategores.Text = ">Ordner Struktur übernehmen"
        Me.chkWithCategores.UseVisualStyleBackColor = True
        '
        'gbxTreeView
        '
        Me.gbxTreeView.Controls.Add(Me.TreeView1)
        Me.gbxTreeView.Location = New System.Drawing.Point(12, 12)
        Me.gbxTreeView.Name = "gbxTreeView"
        Me.gbxTreeView.Size = New System.Drawing.Size(579, 383)
        Me.gbxTreeView.TabIndex = 12
        Me.gbxTreeView.TabStop = False
        Me.gbxTreeView.Text = ">Bitte markieren Sie die gewünschten Einträge"
        '
        'cmdImport
        '
        Me.cmdImport.Location = New System.Drawing.Point(616, 436)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.Size = New System.Drawing.Size(87, 23)
        Me.cmdImport.TabIndex = 4
        Me.cmdImport.Text = ">Importieren"
        Me.cmdImport.UseVisualStyleBackColor = True
        '
        'cmdAbort
        '
        Me.cmdAbort.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdAbort.Location = New System.Drawing.Point(710, 436)
        Me.cmdAbort.Name = "cmdAbort"
        Me.cmdAbort.Size = New System.Drawing.Size(87, 23)
        Me.cmdAbort.TabIndex = 5
        Me.cmdAbort.Text = ">Schliessen"
        Me.cmdAbort.UseVisualStyleBackColor = True
        '
        'cmdBack
        '
        Me.cmdBack.Location = New System.Drawing.Point(523, 436)
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.Size = New System.Drawing.Size(87, 23)
        Me.cmdBack.TabIndex = 3
        Me.cmdBack.Text = ">Zurück"
        Me.cmdBack.UseVisualStyleBackColor = True
        '
        'gbxImportOptions
        '
        Me.gbxImportOptions.Controls.Add(Me.optImportJustAsLink)
        Me.gbxImportOptions.Controls.Add(Me.optImportKnownFormatAndLinkOther)
        Me.gbxImportOptions.Controls.Add(Me.optImportOnlyKnownFormat)
        Me.gbxImportOptions.Location = New System.Drawing.Point(597, 12)
        Me.gbxImportOptions.Name = "gbxImportOptions"
        Me.gbxImportOptions.Size = New System.Drawing.Size(200, 383)
        Me.gbxImportOptions.TabIndex = 16
        Me.gbxImportOptions.TabStop = False
        Me.gbxImportOptions.Text = ">Import optionen"
        '
        'optImportJustAsLink
        '
        Me.optImportJustAsLink.Location = New System.Drawing.Point(6, 158)
        Me.optImportJustAsLink.Name = "optImportJustAsLink"
        Me.optImportJustAsLink.Size = New System.Drawing.Size(188, 68)
        Me.optImportJustAsLink.TabIndex = 2
        Me.optImportJustAsLink.TabStop = True
        Me.optImportJustAsLink.Text = ">Alle nur als Link importieren"
        Me.optImportJustAsLink.UseVisualStyleBackColor = True
        '
        'optImportKnownFormatAndLinkOther
        '
        Me.optImportKnownFormatAndLinkOther.Location = New System.Drawing.Point(6, 84)
        Me.optImportKnownFormatAndLinkOther.Name = "optImportKnownFormatAndLinkOther"
        Me.optImportKnownFormatAndLinkOther.Size = New System.Drawing.Size(188, 68)
        Me.optImportKnownFormatAndLinkOther.TabIndex = 1
        Me.optImportKnownFormatAndLinkOther.TabStop = True
        Me.optImportKnownFormatAndLinkOther.Text = ">Bekannte Formate importieren, unbekannte Formate nur als Link importieren"
        Me.optImportKnownFormatAndLinkOther.UseVisualStyleBackColor = True
        '
        'optImportOnlyKnownFormat
        '
        Me.optImportOnlyKnownFormat.Checked = True
        Me.optImportOnlyKnownFormat.Location = New System.Drawing.Point(6, 19)
        Me.optImportOnlyKnownFormat.Name = "optImportOnlyKnownFormat"
        Me.optImportOnlyKnownFormat.Size = New System.Drawing.Size(188, 59)
        Me.optImportOnlyKnownFormat.TabIndex = 0
        Me.optImportOnlyKnownFormat.TabStop = True
        Me.optImportOnlyKnownFormat.Text = ">Nur bekannte Formate importieren"
        Me.optImportOnlyKnownFormat.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Black
        Me.ImageList1.Images.SetKeyName(0, "baum_kategorie geschlossen 16x16.bmp")
        Me.ImageList1.Images.SetKeyName(1, "baum_eintrag 16x16.bmp")
        '
        'frmImportFiles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdAbort
        Me.ClientSize = New System.Drawing.Size(813, 467)
        Me.Controls.Add(Me.gbxImportOptions)
        Me.Controls.Add(Me.cmdImport)
        Me.Controls.Add(Me.cmdAbort)
        Me.Controls.Add(Me.cmdBack)
        Me.Controls.Add(Me.gbxTreeView)
        Me.Controls.Add(Me.optAddUnderActiveCategory)
        Me.Controls.Add(Me.optAddUnderDesktop)
        Me.Controls.Add(Me.chkWithCategores)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImportFiles"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmImportFiles"
        Me.gbxTreeView.ResumeLayout(False)
        Me.gbxImportOptions.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents optAddUnderActiveCategory As System.Windows.Forms.RadioButton
    Friend WithEvents optAddUnderDesktop As System.Windows.Forms.RadioButton
    Friend WithEvents chkWithCategores As System.Windows.Forms.CheckBox
    Friend WithEvents gbxTreeView As System.Windows.Forms.GroupBox
    Friend WithEvents cmdImport As System.Windows.Forms.Button
    Friend WithEvents cmdAbort As System.Windows.Forms.Button
    Friend WithEvents cmdBack As System.Windows.Forms.Button
    Friend WithEvents gbxImportOptions As System.Windows.Forms.GroupBox
    Friend WithEvents optImportKnownFormatAndLinkOther As System.Windows.Forms.RadioButton
    Friend WithEvents optImportOnlyKnownFormat As System.Windows.Forms.RadioButton
    Friend WithEvents optImportJustAsLink As System.Windows.Forms.RadioButton
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
End Class
End Namespace
