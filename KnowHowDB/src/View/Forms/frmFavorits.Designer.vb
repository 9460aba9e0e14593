Namespace View.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFavorits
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
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"asdfa", "asdfasd"}, -1)
        Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"aaaaa", "aaaddd"}, -1)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFavorits))
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.lchTitle = New System.Windows.Forms.ColumnHeader
        Me.lchFavoritID = New System.Windows.Forms.ColumnHeader
        Me.lchRecordID = New System.Windows.Forms.ColumnHeader
        Me.lchRecordType = New System.Windows.Forms.ColumnHeader
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lchTitle, Me.lchFavoritID, Me.lchRecordID, Me.lchRecordType})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1, ListViewItem2})
        Me.ListView1.Location = New System.Drawing.Point(12, 12)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(415, 337)
        Me.ListView1.SmallImageList = Me.ImageList1
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'lchTitle
        '
        Me.lchTitle.DisplayIndex = 3
        Me.lchTitle.Text = ">Title"
        Me.lchTitle.Width = 238
        '
        'lchFavoritID
        '
        Me.lchFavoritID.DisplayIndex = 0
        Me.lchFavoritID.Text = ">FavoritID"
        Me.lchFavoritID.Width = 0
        '
        'lchRecordID
        '
        Me.lchRecordID.DisplayIndex = 1
        Me.lchRecordID.Text = ">RecordID"
        Me.lchRecordID.Width = 0
        '
        'lchRecordType
        '
        Me.lchRecordType.DisplayIndex = 2
        Me.lchRecordType.Text = ">RecordType"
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
        'frmFavorits
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Menu
        Me.ClientSize = New System.Drawing.Size(439, 384)
        Me.Controls.Add(Me.ListView1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmFavorits"
        Me.Text = "frmFavorits"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents lchFavoritID As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchRecordID As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchRecordType As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchTitle As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
End Class
End Namespace
