Namespace View.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportTreeView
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportTreeView))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.gbxTreeView = New System.Windows.Forms.GroupBox
        Me.cmdImport = New System.Windows.Forms.Button
        Me.cmdAbort = New System.Windows.Forms.Button
        Me.cmdBack = New System.Windows.Forms.Button
        Me.chkWithCategores = New System.Windows.Forms.CheckBox
        Me.optAddUnderDesktop = New System.Windows.Forms.RadioButton
        Me.optAddUnderActiveCategory = New System.Windows.Forms.RadioButton
        Me.cmdSelectAll = New System.Windows.Forms.Button
        Me.cmdDiselectAll = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.gbxTreeView.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Black
        Me.ImageList1.Images.SetKeyName(0, "baum_kategorie geschlossen 16x16.bmp")
        Me.ImageList1.Images.SetKeyName(1, "baum_kategorie offen 16x16.bmp")
        Me.ImageList1.Images.SetKeyName(2, "baum_eintrag 16x16.bmp")
        '
        'TreeView1
        '
        Me.TreeView1.CheckBoxes = True
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.HideSelection = False
        Me.TreeView1.ImageIndex = 0
        Me.TreeView1.ImageList = Me.ImageList1
        Me.TreeView1.Location = New System.Drawing.Point(3, 16)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = 1
        Me.TreeView1.Size = New System.Drawing.Size(573, 364)
        Me.TreeView1.TabIndex = 0
        '
        'gbxTreeView
        '
        Me.gbxTreeView.Controls.Add(Me.TreeView1)
        Me.gbxTreeView.Location = New System.Drawing.Point(12, 13)
        Me.gbxTreeView.Name = "gbxTreeView"
        Me.gbxTreeView.Size = New System.Drawing.Size(579, 383)
        Me.gbxTreeView.TabIndex = 2
        Me.gbxTreeView.TabStop = False
        Me.gbxTreeView.Text = ">Bitte markieren Sie die gewünschten Einträge"
        '
        'cmdImport
        '
        Me.cmdImport.Location = New System.Drawing.Point(528, 440)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.Size = New System.Drawing.Size(87, 23)
        Me.cmdImport.TabIndex = 6
        Me.cmdImport.Text = ">Importieren"
        Me.cmdImport.UseVisualStyleBackColor = True
        '
        'cmdAbort
        '
        Me.cmdAbort.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdAbort.Location = New System.Drawing.Point(622, 440)
        Me.cmdAbort.Name = "cmdAbort"
        Me.cmdAbort.Size = New System.Drawing.Size(87, 23)
        Me.cmdAbort.TabIndex = 7
        Me.cmdAbort.Text = ">Abbrechen"
        Me.cmdAbort.UseVisualStyleBackColor = True
        '
        'cmdBack
        '
        Me.cmdBack.Location = New System.Drawing.Point(435, 440)
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.Size = New System.Drawing.Size(87, 23)
        Me.cmdBack.TabIndex = 5
        Me.cmdBack.Text = ">Zurück"
        Me.cmdBack.UseVisualStyleBackColor = True
        '
        'chkWithCategores
        '
        Me.chkWithCategores.AutoSize = True
        Me.chkWithCategores.Checked = True
        Me.chkWithCategores.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkWithCategores.Location = New System.Drawing.Point(15, 402)
        Me.chkWithCategores.Name = "chkWithCategores"
        Me.chkWithCategores.Size = New System.Drawing.Size(166, 17)
        Me.chkWithCategores.TabIndex = 2
        Me.chkWithCategores.Text = ">Ordner Struktur übernehmen"
        Me.chkWithCategores.UseVisualStyleBackColor = True
        '
        'optAddUnderDesktop
        '
        Me.optAddUnderDesktop.AutoSize = True
        Me.optAddUnderDesktop.Checked = True
        Me.optAddUnderDesktop.Location = New System.Drawing.Point(15, 425)
        Me.optAddUnderDesktop.Name = "optAddUnderDesktop"
        Me.optAddUnderDesktop.Size = New System.Drawing.Size(144, 17)
        Me.optAddUnderDesktop.TabIndex = 3
        Me.optAddUnderDesktop.TabStop = True
        Me.optAddUnderDesktop.Text = ">Unter Desktop einfügen"
        Me.optAddUnderDesktop.UseVisualStyleBackColor = True
        '
        'optAddUnderActiveCategory
        '
        Me.optAddUnderActiveCategory.AutoSize = True
        Me.optAddUnderActiveCategory.Location = New System.Drawing.Point(15, 443)
        Me.optAddUnderActiveCategory.Name = "optAddUnderActiveCategory"
        Me.optAddUnderActiveCategory.Size = New System.Drawing.Size(189, 17)
        Me.optAddUnderActiveCategory.TabIndex = 4
        Me.optAddUnderActiveCategory.Text = ">In die aktuelle Kategorie einfügen"
        Me.optAddUnderActiveCategory.UseVisualStyleBackColor = True
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.Location = New System.Drawing.Point(597, 29)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(112, 23)
        Me.cmdSelectAll.TabIndex = 0
        Me.cmdSelectAll.Text = ">Alles selektieren"
        Me.cmdSelectAll.UseVisualStyleBackColor = True
        '
        'cmdDiselectAll
        '
        Me.cmdDiselectAll.Location = New System.Drawing.Point(597, 58)
        Me.cmdDiselectAll.Name = "cmdDiselectAll"
        Me.cmdDiselectAll.Size = New System.Drawing.Size(112, 23)
        Me.cmdDiselectAll.TabIndex = 1
        Me.cmdDiselectAll.Text = ">Alles abwählen"
        Me.cmdDiselectAll.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.gbxTreeView)
        Me.Panel1.Controls.Add(Me.cmdDiselectAll)
        Me.Panel1.Controls.Add(Me.cmdImport)
        Me.Panel1.Controls.Add(Me.cmdSelectAll)
        Me.Panel1.Controls.Add(Me.cmdAbort)
        Me.Panel1.Controls.Add(Me.optAddUnderActiveCategory)
        Me.Panel1.Controls.Add(Me.cmdBack)
        Me.Panel1.Controls.Add(Me.optAddUnderDesktop)
        Me.Panel1.Controls.Add(Me.chkWithCategores)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(722, 472)
        Me.Panel1.TabIndex = 10
        '
        'frmImportTreeView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdAbort
        Me.ClientSize = New System.Drawing.Size(722, 472)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImportTreeView"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ImportTreeView"
        Me.gbxTreeView.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents gbxTreeView As System.Windows.Forms.GroupBox
    Friend WithEvents cmdImport As System.Windows.Forms.Button
    Friend WithEvents cmdAbort As System.Windows.Forms.Button
    Friend WithEvents cmdBack As System.Windows.Forms.Button
    Friend WithEvents chkWithCategores As System.Windows.Forms.CheckBox
    Friend WithEvents optAddUnderDesktop As System.Windows.Forms.RadioButton
    Friend WithEvents optAddUnderActiveCategory As System.Windows.Forms.RadioButton
    Friend WithEvents cmdSelectAll As System.Windows.Forms.Button
    Friend WithEvents cmdDiselectAll As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
End Namespace
