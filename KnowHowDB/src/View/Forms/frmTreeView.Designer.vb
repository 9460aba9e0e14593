Namespace View.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTreeView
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTreeView))
        Me.trvTreeView = New System.Windows.Forms.TreeView
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.AxImageManager1 = New AxXtremeCommandBars.AxImageManager
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.lblLoadTreeView = New System.Windows.Forms.Label
        CType(Me.AxImageManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'trvTreeView
        '
        Me.trvTreeView.AllowDrop = True
        Me.trvTreeView.HideSelection = False
        Me.trvTreeView.ImageIndex = 2
        Me.trvTreeView.ImageList = Me.ImageList1
        Me.trvTreeView.LabelEdit = True
        Me.trvTreeView.Location = New System.Drawing.Point(131, 96)
        Me.trvTreeView.Name = "trvTreeView"
        Me.trvTreeView.SelectedImageIndex = 3
        Me.trvTreeView.ShowLines = False
        Me.trvTreeView.Size = New System.Drawing.Size(198, 188)
        Me.trvTreeView.TabIndex = 0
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
        'AxImageManager1
        '
        Me.AxImageManager1.Enabled = True
        Me.AxImageManager1.Location = New System.Drawing.Point(47, 164)
        Me.AxImageManager1.Name = "AxImageManager1"
        Me.AxImageManager1.OcxState = resources.GetObject("AxImageManager1.OcxState")
        Me.AxImageManager1.Size = New System.Drawing.Size(24, 24)
        Me.AxImageManager1.TabIndex = 2
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.ProgressBar1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdCancel, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblLoadTreeView, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(775, 55)
        Me.TableLayoutPanel1.TabIndex = 4
        Me.TableLayoutPanel1.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ProgressBar1.Location = New System.Drawing.Point(3, 29)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(669, 23)
        Me.ProgressBar1.TabIndex = 2
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.cmdCancel.Location = New System.Drawing.Point(678, 29)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(94, 23)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = ">Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'lblLoadTreeView
        '
        Me.lblLoadTreeView.AutoSize = True
        Me.lblLoadTreeView.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblLoadTreeView.Location = New System.Drawing.Point(3, 12)
        Me.lblLoadTreeView.Name = "lblLoadTreeView"
        Me.lblLoadTreeView.Size = New System.Drawing.Size(669, 13)
        Me.lblLoadTreeView.TabIndex = 3
        Me.lblLoadTreeView.Text = ">Baumstruktur wird geladen..."
        '
        'frmTreeView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Menu
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(775, 451)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.AxImageManager1)
        Me.Controls.Add(Me.trvTreeView)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmTreeView"
        Me.Text = "frmTreeView"
        CType(Me.AxImageManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents trvTreeView As System.Windows.Forms.TreeView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents AxImageManager1 As AxXtremeCommandBars.AxImageManager
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lblLoadTreeView As System.Windows.Forms.Label
End Class
End Namespace
