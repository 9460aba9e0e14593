Namespace View.Forms

	Partial Public Class frmMain
		Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

		'NOTE: The following procedure is required by the Windows Form Designer
		'It can be modified using the Windows Form Designer.  
		'Do not modify it using the code editor.
		<System.Diagnostics.DebuggerStepThrough()> _
		Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
            Me.Panel1 = New System.Windows.Forms.Panel
            Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
            Me.stbDate = New System.Windows.Forms.ToolStripStatusLabel
            Me.ToolStripStatusLabel5 = New System.Windows.Forms.ToolStripStatusLabel
            Me.stbSearchResults = New System.Windows.Forms.ToolStripStatusLabel
            Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel
            Me.stbUserName = New System.Windows.Forms.ToolStripStatusLabel
            Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
            Me.stbUserGroupsList = New System.Windows.Forms.ToolStripDropDownButton
            Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel
            Me.stbSystemAdministrator = New System.Windows.Forms.ToolStripStatusLabel
            Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel
            Me.stbDBInfo = New System.Windows.Forms.ToolStripDropDownButton
            Me.pnlReconnect = New System.Windows.Forms.Panel
            Me.llblReconnectDB = New System.Windows.Forms.LinkLabel
            Me.pnlCommandBars = New System.Windows.Forms.Panel
            Me.Label1 = New System.Windows.Forms.Label
            Me.AxCommandBars_frmMain = New AxXtremeCommandBars.AxCommandBars
            Me.AxDockingPane_frmMain = New AxXtremeDockingPane.AxDockingPane
            Me.pnlListView = New System.Windows.Forms.Panel
            Me.lstList = New System.Windows.Forms.ListView
            Me.lchTitle = New System.Windows.Forms.ColumnHeader
            Me.lchShowRecordType = New System.Windows.Forms.ColumnHeader
            Me.lchFullPath = New System.Windows.Forms.ColumnHeader
            Me.lchUserName = New System.Windows.Forms.ColumnHeader
            Me.lchInsertDate = New System.Windows.Forms.ColumnHeader
            Me.lchModifiedBy = New System.Windows.Forms.ColumnHeader
            Me.lchModifiedDate = New System.Windows.Forms.ColumnHeader
            Me.lchRecordID = New System.Windows.Forms.ColumnHeader
            Me.lchRecordType = New System.Windows.Forms.ColumnHeader
            Me.lchRecordIsDeleted = New System.Windows.Forms.ColumnHeader
            Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
            Me.AxImageManager_frmMain = New AxXtremeCommandBars.AxImageManager
            Me.pnlRecordClosed = New System.Windows.Forms.Panel
            Me.picLogo = New System.Windows.Forms.PictureBox
            Me.llblNewRecord = New System.Windows.Forms.LinkLabel
            Me.pnlTextControl = New System.Windows.Forms.Panel
            Me.RulerBar2 = New TXTextControl.RulerBar
            Me.RulerBar1 = New TXTextControl.RulerBar
            Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
            Me.txtTitle = New System.Windows.Forms.TextBox
            Me.txtCategory = New System.Windows.Forms.TextBox
            Me.txtSpecialText = New System.Windows.Forms.TextBox
            Me.TextControl1 = New TXTextControl.TextControl
            Me.OpenFileDialogGraphic = New System.Windows.Forms.OpenFileDialog
            Me.Panel1.SuspendLayout()
            Me.StatusStrip1.SuspendLayout()
            Me.pnlReconnect.SuspendLayout()
            Me.pnlCommandBars.SuspendLayout()
            CType(Me.AxCommandBars_frmMain, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.AxDockingPane_frmMain, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.pnlListView.SuspendLayout()
            CType(Me.AxImageManager_frmMain, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.pnlRecordClosed.SuspendLayout()
            CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.pnlTextControl.SuspendLayout()
            Me.SplitContainer1.Panel1.SuspendLayout()
            Me.SplitContainer1.Panel2.SuspendLayout()
            Me.SplitContainer1.SuspendLayout()
            Me.SuspendLayout()
            '
            'Panel1
            '
            Me.Panel1.Controls.Add(Me.StatusStrip1)
            Me.Panel1.Controls.Add(Me.pnlReconnect)
            Me.Panel1.Controls.Add(Me.pnlCommandBars)
            Me.Panel1.Controls.Add(Me.AxDockingPane_frmMain)
            Me.Panel1.Controls.Add(Me.pnlListView)
            Me.Panel1.Controls.Add(Me.AxImageManager_frmMain)
            Me.Panel1.Controls.Add(Me.pnlRecordClosed)
            Me.Panel1.Controls.Add(Me.pnlTextControl)
            Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
            Me.Panel1.Location = New System.Drawing.Point(0, 0)
            Me.Panel1.Name = "Panel1"
            Me.Panel1.Size = New System.Drawing.Size(741, 487)
            Me.Panel1.TabIndex = 0
            '
            'StatusStrip1
            '
            Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stbDate, Me.ToolStripStatusLabel5, Me.stbSearchResults, Me.ToolStripStatusLabel4, Me.stbUserName, Me.ToolStripStatusLabel1, Me.stbUserGroupsList, Me.ToolStripStatusLabel2, Me.stbSystemAdministrator, Me.ToolStripStatusLabel3, Me.stbDBInfo})
            Me.StatusStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
            Me.StatusStrip1.Location = New System.Drawing.Point(0, 468)
            Me.StatusStrip1.Name = "StatusStrip1"
            Me.StatusStrip1.Size = New System.Drawing.Size(741, 19)
            Me.StatusStrip1.TabIndex = 10
            Me.StatusStrip1.Text = "StatusStrip1"
            '
            'stbDate
            '
            Me.stbDate.Name = "stbDate"
            Me.stbDate.Size = New System.Drawing.Size(38, 13)
            Me.stbDate.Text = "Datum"
            '
            'ToolStripStatusLabel5
            '
            Me.ToolStripStatusLabel5.Name = "ToolStripStatusLabel5"
            Me.ToolStripStatusLabel5.Size = New System.Drawing.Size(11, 13)
            Me.ToolStripStatusLabel5.Text = "|"
            '
            'stbSearchResults
            '
            Me.stbSearchResults.Name = "stbSearchResults"
            Me.stbSearchResults.Size = New System.Drawing.Size(73, 13)
            Me.stbSearchResults.Text = "Suchresultate"
            '
            'ToolStripStatusLabel4
            '
            Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
            Me.ToolStripStatusLabel4.Size = New System.Drawing.Size(11, 13)
            Me.ToolStripStatusLabel4.Text = "|"
            '
            'stbUserName
            '
            Me.stbUserName.Name = "stbUserName"
            Me.stbUserName.Size = New System.Drawing.Size(76, 13)
            Me.stbUserName.Text = "Benutzername"
            '
            'ToolStripStatusLabel1
            '
            Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
            Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(11, 13)
            Me.ToolStripStatusLabel1.Text = "|"
            '
            'stbUserGroupsList
            '
            Me.stbUserGroupsList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
            Me.stbUserGroupsList.Image = CType(resources.GetObject("stbUserGroupsList.Image"), System.Drawing.Image)
            Me.stbUserGroupsList.ImageTransparentColor = System.Drawing.Color.Magenta
            Me.stbUserGroupsList.Name = "stbUserGroupsList"
            Me.stbUserGroupsList.Size = New System.Drawing.Size(75, 17)
            Me.stbUserGroupsList.Text = "Usergroups"
            '
            'ToolStripStatusLabel2
            '
            Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
            Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(11, 13)
            Me.ToolStripStatusLabel2.Text = "|"
            '
            'stbSystemAdministrator
            '
            Me.stbSystemAdministrator.Name = "stbSystemAdministrator"
            Me.stbSystemAdministrator.Size = New System.Drawing.Size(105, 13)
            Me.stbSystemAdministrator.Text = "Systemadministrator"
            '
            'ToolStripStatusLabel3
            '
            Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
            Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(11, 13)
            Me.ToolStripStatusLabel3.Text = "|"
            '
            'stbDBInfo
            '
            Me.stbDBInfo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
            Me.stbDBInfo.Image = CType(resources.GetObject("stbDBInfo.Image"), System.Drawing.Image)
            Me.stbDBInfo.ImageTransparentColor = System.Drawing.Color.Magenta
            Me.stbDBInfo.Name = "stbDBInfo"
            Me.stbDBInfo.Size = New System.Drawing.Size(53, 17)
            Me.stbDBInfo.Text = "DBInfo"
            '
            'pnlReconnect
            '
            Me.pnlReconnect.Controls.Add(Me.llblReconnectDB)
            Me.pnlReconnect.Location = New System.Drawing.Point(185, 315)
            Me.pnlReconnect.Name = "pnlReconnect"
            Me.pnlReconnect.Size = New System.Drawing.Size(266, 100)
            Me.pnlReconnect.TabIndex = 8
            Me.pnlReconnect.Visible = False
            '
            'llblReconnectDB
            '
            Me.llblReconnectDB.ActiveLinkColor = System.Drawing.Color.Blue
            Me.llblReconnectDB.AutoSize = True
            Me.llblReconnectDB.DisabledLinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
            Me.llblReconnectDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.llblReconnectDB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
            Me.llblReconnectDB.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
            Me.llblReconnectDB.Location = New System.Drawing.Point(3, 38)
            Me.llblReconnectDB.Name = "llblReconnectDB"
            Me.llblReconnectDB.Size = New System.Drawing.Size(248, 25)
            Me.llblReconnectDB.TabIndex = 1
            Me.llblReconnectDB.TabStop = True
            Me.llblReconnectDB.Text = ">Datenbank neu verbinden"
            Me.llblReconnectDB.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
            '
            'pnlCommandBars
            '
            Me.pnlCommandBars.Controls.Add(Me.Label1)
            Me.pnlCommandBars.Controls.Add(Me.AxCommandBars_frmMain)
            Me.pnlCommandBars.Location = New System.Drawing.Point(12, 315)
            Me.pnlCommandBars.Name = "pnlCommandBars"
            Me.pnlCommandBars.Size = New System.Drawing.Size(167, 92)
            Me.pnlCommandBars.TabIndex = 7
            Me.pnlCommandBars.Visible = False
            '
            'Label1
            '
            Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
            Me.Label1.Location = New System.Drawing.Point(10, 37)
            Me.Label1.Name = "Label1"
            Me.Label1.Size = New System.Drawing.Size(142, 48)
            Me.Label1.TabIndex = 250
            Me.Label1.Text = "Commandbars Control muss auf Panel, sonst wird dieses Control angezeigt"
            '
            'AxCommandBars_frmMain
            '
            Me.AxCommandBars_frmMain.Enabled = True
            Me.AxCommandBars_frmMain.Location = New System.Drawing.Point(13, 10)
            Me.AxCommandBars_frmMain.Name = "AxCommandBars_frmMain"
            Me.AxCommandBars_frmMain.OcxState = resources.GetObject("AxCommandBars_frmMain.OcxState")
            Me.AxCommandBars_frmMain.Size = New System.Drawing.Size(24, 24)
            Me.AxCommandBars_frmMain.TabIndex = 4
            '
            'AxDockingPane_frmMain
            '
            Me.AxDockingPane_frmMain.Enabled = True
            Me.AxDockingPane_frmMain.Location = New System.Drawing.Point(35, 12)
            Me.AxDockingPane_frmMain.Name = "AxDockingPane_frmMain"
            Me.AxDockingPane_frmMain.OcxState = resources.GetObject("AxDockingPane_frmMain.OcxState")
            Me.AxDockingPane_frmMain.Size = New System.Drawing.Size(24, 24)
            Me.AxDockingPane_frmMain.TabIndex = 0
            '
            'pnlListView
            '
            Me.pnlListView.Controls.Add(Me.lstList)
            Me.pnlListView.Location = New System.Drawing.Point(355, 73)
            Me.pnlListView.Name = "pnlListView"
            Me.pnlListView.Size = New System.Drawing.Size(364, 227)
            Me.pnlListView.TabIndex = 6
            '
            'lstList
            '
            Me.lstList.AllowColumnReorder = True
            Me.lstList.AllowDrop = True
            Me.lstList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lchTitle, Me.lchShowRecordType, Me.lchFullPath, Me.lchUserName, Me.lchInsertDate, Me.lchModifiedBy, Me.lchModifiedDate, Me.lchRecordID, Me.lchRecordType, Me.lchRecordIsDeleted})
            Me.lstList.Dock = System.Windows.Forms.DockStyle.Fill
            Me.lstList.FullRowSelect = True
            Me.lstList.HideSelection = False
            Me.lstList.Location = New System.Drawing.Point(0, 0)
            Me.lstList.Name = "lstList"
            Me.lstList.Size = New System.Drawing.Size(364, 227)
            Me.lstList.SmallImageList = Me.ImageList1
            Me.lstList.TabIndex = 0
            Me.lstList.UseCompatibleStateImageBehavior = False
            Me.lstList.View = System.Windows.Forms.View.Details
            '
            'lchTitle
            '
            Me.lchTitle.Text = ">Title"
            Me.lchTitle.Width = 200
            '
            'lchShowRecordType
            '
            Me.lchShowRecordType.Text = ">Eintragstyp"
            Me.lchShowRecordType.Width = 120
            '
            'lchFullPath
            '
            Me.lchFullPath.Text = ">Kategorie Pfad"
            Me.lchFullPath.Width = 0
            '
            'lchUserName
            '
            Me.lchUserName.Text = ">Erstellt von"
            Me.lchUserName.Width = 100
            '
            'lchInsertDate
            '
            Me.lchInsertDate.Text = ">Erstellt am"
            Me.lchInsertDate.Width = 120
            '
            'lchModifiedBy
            '
            Me.lchModifiedBy.Text = ">Geändert von"
            Me.lchModifiedBy.Width = 100
            '
            'lchModifiedDate
            '
            Me.lchModifiedDate.Text = ">Geändert am"
            Me.lchModifiedDate.Width = 120
            '
            'lchRecordID
            '
            Me.lchRecordID.Text = ">RecordID"
            Me.lchRecordID.Width = 0
            '
            'lchRecordType
            '
            Me.lchRecordType.Text = ">lchRecordType"
            Me.lchRecordType.Width = 0
            '
            'lchRecordIsDeleted
            '
            Me.lchRecordIsDeleted.Text = ">RecordIsDeleted"
            Me.lchRecordIsDeleted.Width = 0
            '
            'ImageList1
            '
            Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
            Me.ImageList1.TransparentColor = System.Drawing.Color.Black
            Me.ImageList1.Images.SetKeyName(0, "baum_kategorie geschlossen 16x16.bmp")
            Me.ImageList1.Images.SetKeyName(1, "baum_eintrag 16x16.bmp")
            Me.ImageList1.Images.SetKeyName(2, "baum_vorlage 16x16.bmp")
            '
            'AxImageManager_frmMain
            '
            Me.AxImageManager_frmMain.Enabled = True
            Me.AxImageManager_frmMain.Location = New System.Drawing.Point(77, 12)
            Me.AxImageManager_frmMain.Name = "AxImageManager_frmMain"
            Me.AxImageManager_frmMain.OcxState = resources.GetObject("AxImageManager_frmMain.OcxState")
            Me.AxImageManager_frmMain.Size = New System.Drawing.Size(24, 24)
            Me.AxImageManager_frmMain.TabIndex = 1
            '
            'pnlRecordClosed
            '
            Me.pnlRecordClosed.BackColor = System.Drawing.SystemColors.Control
            Me.pnlRecordClosed.Controls.Add(Me.picLogo)
            Me.pnlRecordClosed.Controls.Add(Me.llblNewRecord)
            Me.pnlRecordClosed.Location = New System.Drawing.Point(457, 315)
            Me.pnlRecordClosed.Name = "pnlRecordClosed"
            Me.pnlRecordClosed.Size = New System.Drawing.Size(262, 136)
            Me.pnlRecordClosed.TabIndex = 5
            '
            'picLogo
            '
            Me.picLogo.Location = New System.Drawing.Point(29, 49)
            Me.picLogo.Name = "picLogo"
            Me.picLogo.Size = New System.Drawing.Size(216, 66)
            Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
            Me.picLogo.TabIndex = 1
            Me.picLogo.TabStop = False
            '
            'llblNewRecord
            '
            Me.llblNewRecord.ActiveLinkColor = System.Drawing.Color.Blue
            Me.llblNewRecord.AutoSize = True
            Me.llblNewRecord.DisabledLinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
            Me.llblNewRecord.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.llblNewRecord.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
            Me.llblNewRecord.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
            Me.llblNewRecord.Location = New System.Drawing.Point(24, 10)
            Me.llblNewRecord.Name = "llblNewRecord"
            Me.llblNewRecord.Size = New System.Drawing.Size(221, 25)
            Me.llblNewRecord.TabIndex = 0
            Me.llblNewRecord.TabStop = True
            Me.llblNewRecord.Text = ">Neuer Eintrag erstellen"
            Me.llblNewRecord.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
            '
            'pnlTextControl
            '
            Me.pnlTextControl.BackColor = System.Drawing.SystemColors.Menu
            Me.pnlTextControl.Controls.Add(Me.RulerBar2)
            Me.pnlTextControl.Controls.Add(Me.RulerBar1)
            Me.pnlTextControl.Controls.Add(Me.SplitContainer1)
            Me.pnlTextControl.Controls.Add(Me.txtSpecialText)
            Me.pnlTextControl.Controls.Add(Me.TextControl1)
            Me.pnlTextControl.Location = New System.Drawing.Point(12, 73)
            Me.pnlTextControl.Name = "pnlTextControl"
            Me.pnlTextControl.Size = New System.Drawing.Size(337, 227)
            Me.pnlTextControl.TabIndex = 0
            '
            'RulerBar2
            '
            Me.RulerBar2.Alignment = TXTextControl.RulerBarAlignment.Vertical
            Me.RulerBar2.Dock = System.Windows.Forms.DockStyle.Left
            Me.RulerBar2.Location = New System.Drawing.Point(0, 47)
            Me.RulerBar2.Name = "RulerBar2"
            Me.RulerBar2.ScaleUnit = TXTextControl.RulerBarScaleUnit.Centimeter
            Me.RulerBar2.Size = New System.Drawing.Size(25, 160)
            Me.RulerBar2.TabIndex = 3
            Me.RulerBar2.Text = "RulerBar2"
            '
            'RulerBar1
            '
            Me.RulerBar1.Dock = System.Windows.Forms.DockStyle.Top
            Me.RulerBar1.Location = New System.Drawing.Point(0, 22)
            Me.RulerBar1.Name = "RulerBar1"
            Me.RulerBar1.ScaleUnit = TXTextControl.RulerBarScaleUnit.Centimeter
            Me.RulerBar1.Size = New System.Drawing.Size(337, 25)
            Me.RulerBar1.TabIndex = 2
            Me.RulerBar1.Text = "RulerBar1"
            '
            'SplitContainer1
            '
            Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Top
            Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
            Me.SplitContainer1.Name = "SplitContainer1"
            '
            'SplitContainer1.Panel1
            '
            Me.SplitContainer1.Panel1.Controls.Add(Me.txtTitle)
            '
            'SplitContainer1.Panel2
            '
            Me.SplitContainer1.Panel2.Controls.Add(Me.txtCategory)
            Me.SplitContainer1.Size = New System.Drawing.Size(337, 22)
            Me.SplitContainer1.SplitterDistance = 224
            Me.SplitContainer1.TabIndex = 0
            '
            'txtTitle
            '
            Me.txtTitle.Dock = System.Windows.Forms.DockStyle.Fill
            Me.txtTitle.Location = New System.Drawing.Point(0, 0)
            Me.txtTitle.Name = "txtTitle"
            Me.txtTitle.Size = New System.Drawing.Size(224, 20)
            Me.txtTitle.TabIndex = 0
            '
            'txtCategory
            '
            Me.txtCategory.Dock = System.Windows.Forms.DockStyle.Fill
            Me.txtCategory.Location = New System.Drawing.Point(0, 0)
            Me.txtCategory.Name = "txtCategory"
            Me.txtCategory.ReadOnly = True
            Me.txtCategory.Size = New System.Drawing.Size(109, 20)
            Me.txtCategory.TabIndex = 0
            '
            'txtSpecialText
            '
            Me.txtSpecialText.Dock = System.Windows.Forms.DockStyle.Bottom
            Me.txtSpecialText.Location = New System.Drawing.Point(0, 207)
            Me.txtSpecialText.Name = "txtSpecialText"
            Me.txtSpecialText.Size = New System.Drawing.Size(337, 20)
            Me.txtSpecialText.TabIndex = 1
            '
            'TextControl1
            '
            Me.TextControl1.AllowDrop = True
            Me.TextControl1.Font = New System.Drawing.Font("Arial", 10.0!)
            Me.TextControl1.Location = New System.Drawing.Point(52, 107)
            Me.TextControl1.Name = "TextControl1"
            Me.TextControl1.PageMargins.Bottom = 79
            Me.TextControl1.PageMargins.Left = 79
            Me.TextControl1.PageMargins.Right = 79
            Me.TextControl1.PageMargins.Top = 79
            Me.TextControl1.PageSize = New System.Drawing.Size(827, 1169)
            Me.TextControl1.Size = New System.Drawing.Size(220, 94)
            Me.TextControl1.TabIndex = 0
            Me.TextControl1.ViewMode = TXTextControl.ViewMode.PageView
            '
            'OpenFileDialogGraphic
            '
            Me.OpenFileDialogGraphic.Filter = resources.GetString("OpenFileDialogGraphic.Filter")
            Me.OpenFileDialogGraphic.Multiselect = True
            Me.OpenFileDialogGraphic.RestoreDirectory = True
            '
            'frmMain
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.ClientSize = New System.Drawing.Size(741, 487)
            Me.ControlBox = False
            Me.Controls.Add(Me.Panel1)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "frmMain"
            Me.Text = "frmMain"
            Me.Panel1.ResumeLayout(False)
            Me.Panel1.PerformLayout()
            Me.StatusStrip1.ResumeLayout(False)
            Me.StatusStrip1.PerformLayout()
            Me.pnlReconnect.ResumeLayout(False)
            Me.pnlReconnect.PerformLayout()
            Me.pnlCommandBars.ResumeLayout(False)
            CType(Me.AxCommandBars_frmMain, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.AxDockingPane_frmMain, System.ComponentModel.ISupportInitialize).EndInit()
            Me.pnlListView.ResumeLayout(False)
            CType(Me.AxImageManager_frmMain, System.ComponentModel.ISupportInitialize).EndInit()
            Me.pnlRecordClosed.ResumeLayout(False)
            Me.pnlRecordClosed.PerformLayout()
            CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
            Me.pnlTextControl.ResumeLayout(False)
            Me.pnlTextControl.PerformLayout()
            Me.SplitContainer1.Panel1.ResumeLayout(False)
            Me.SplitContainer1.Panel1.PerformLayout()
            Me.SplitContainer1.Panel2.ResumeLayout(False)
            Me.SplitContainer1.Panel2.PerformLayout()
            Me.SplitContainer1.ResumeLayout(False)
            Me.ResumeLayout(False)

        End Sub

#End Region

	End Class

End Namespace
