Namespace View.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmListView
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmListView))
        Me.lstListView = New System.Windows.Forms.ListView()
        Me.lchTitle = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lchFullPath = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lchUserName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lchInsertDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lchModifiedBy = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lchModifiedDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lchRecordID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lchRecordType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblSearching = New System.Windows.Forms.Label()
        Me.lchViewRecordType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstListView
        '
        Me.lstListView.AllowColumnReorder = True
        Me.lstListView.AllowDrop = True
        Me.lstListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lchTitle, Me.lchViewRecordType, Me.lchFullPath, Me.lchUserName, Me.lchInsertDate, Me.lchModifiedBy, Me.lchModifiedDate, Me.lchRecordID, Me.lchRecordType})
        Me.lstListView.FullRowSelect = True
        Me.lstListView.HideSelection = False
        Me.lstListView.Location = New System.Drawing.Point(12, 82)
        Me.lstListView.Name = "lstListView"
        Me.lstListView.Size = New System.Drawing.Size(709, 280)
        Me.lstListView.SmallImageList = Me.ImageList1
        Me.lstListView.TabIndex = 0
        Me.lstListView.UseCompatibleStateImageBehavior = False
        Me.lstListView.View = System.Windows.Forms.View.Details
        '
        'lchTitle
        '
        Me.lchTitle.DisplayIndex = 2
        Me.lchTitle.Text = ">Title"
        Me.lchTitle.Width = 200
        '
        'lchFullPath
        '
        Me.lchFullPath.DisplayIndex = 4
        Me.lchFullPath.Text = ">Kategorie Pfad"
        Me.lchFullPath.Width = 100
        '
        'lchUserName
        '
        Me.lchUserName.DisplayIndex = 5
        Me.lchUserName.Text = ">Erstellt von"
        Me.lchUserName.Width = 100
        '
        'lchInsertDate
        '
        Me.lchInsertDate.DisplayIndex = 6
        Me.lchInsertDate.Text = ">Erstellt am"
        Me.lchInsertDate.Width = 120
        '
        'lchModifiedBy
        '
        Me.lchModifiedBy.DisplayIndex = 7
        Me.lchModifiedBy.Text = ">Geändert von"
        Me.lchModifiedBy.Width = 100
        '
        'lchModifiedDate
        '
        Me.lchModifiedDate.DisplayIndex = 8
        Me.lchModifiedDate.Text = ">Geändert am"
        Me.lchModifiedDate.Width = 120
        '
        'lchRecordID
        '
        Me.lchRecordID.DisplayIndex = 0
        Me.lchRecordID.Text = ">RecordID"
        Me.lchRecordID.Width = 0
        '
        'lchRecordType
        '
        Me.lchRecordType.DisplayIndex = 1
        Me.lchRecordType.Text = ">lchRecordType"
        Me.lchRecordType.Width = 0
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Black
        Me.ImageList1.Images.SetKeyName(0, "baum_kategorie geschlossen 16x16.bmp")
        Me.ImageList1.Images.SetKeyName(1, "baum_eintrag 16x16.bmp")
        Me.ImageList1.Images.SetKeyName(2, "baum_vorlage 16x16.bmp")
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.cmdCancel.Location = New System.Drawing.Point(654, 29)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(94, 23)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = ">Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ProgressBar1.Location = New System.Drawing.Point(3, 29)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(645, 23)
        Me.ProgressBar1.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.ProgressBar1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdCancel, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblSearching, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(751, 55)
        Me.TableLayoutPanel1.TabIndex = 3
        '
        'lblSearching
        '
        Me.lblSearching.AutoSize = True
        Me.lblSearching.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblSearching.Location = New System.Drawing.Point(3, 12)
        Me.lblSearching.Name = "lblSearching"
        Me.lblSearching.Size = New System.Drawing.Size(645, 13)
        Me.lblSearching.TabIndex = 3
        Me.lblSearching.Text = ">Suche läuft..."
        '
        'lchViewRecordType
        '
        Me.lchViewRecordType.DisplayIndex = 3
        Me.lchViewRecordType.Text = ">Eintragstyp"
        Me.lchViewRecordType.Width = 120
        '
        'frmListView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(751, 517)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.lstListView)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmListView"
        Me.Text = ">Liste"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstListView As System.Windows.Forms.ListView
    Friend WithEvents lchRecordID As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchTitle As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchFullPath As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchUserName As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchInsertDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchModifiedBy As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchModifiedDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchRecordType As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblSearching As System.Windows.Forms.Label
    Friend WithEvents lchViewRecordType As System.Windows.Forms.ColumnHeader
End Class
End Namespace
