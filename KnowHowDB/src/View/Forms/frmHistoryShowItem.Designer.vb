Namespace View.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHistoryShowItem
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
        Me.TextControl1 = New TXTextControl.TextControl
        Me.RulerBar1 = New TXTextControl.RulerBar
        Me.RulerBar2 = New TXTextControl.RulerBar
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblTitle = New System.Windows.Forms.Label
        Me.lblSpecialText = New System.Windows.Forms.Label
        Me.lblUsername = New System.Windows.Forms.Label
        Me.lblInsertDate = New System.Windows.Forms.Label
        Me.lblModifiedBy = New System.Windows.Forms.Label
        Me.lblModifiedDate = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lblModifiedDate_Text = New System.Windows.Forms.Label
        Me.lblModifiedBy_Text = New System.Windows.Forms.Label
        Me.lblInsertDate_Text = New System.Windows.Forms.Label
        Me.lblUserName_Text = New System.Windows.Forms.Label
        Me.lblSpecialText_Text = New System.Windows.Forms.Label
        Me.lblTitel_Text = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextControl1
        '
        Me.TextControl1.AllowDrop = True
        Me.TextControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextControl1.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.TextControl1.Location = New System.Drawing.Point(0, 25)
        Me.TextControl1.Name = "TextControl1"
        Me.TextControl1.Size = New System.Drawing.Size(514, 260)
        Me.TextControl1.TabIndex = 0
        Me.TextControl1.Text = "TextControl1"
        Me.TextControl1.ViewMode = TXTextControl.ViewMode.Draft
        '
        'RulerBar1
        '
        Me.RulerBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.RulerBar1.Location = New System.Drawing.Point(0, 0)
        Me.RulerBar1.Name = "RulerBar1"
        Me.RulerBar1.ScaleUnit = TXTextControl.RulerBarScaleUnit.Centimeter
        Me.RulerBar1.Size = New System.Drawing.Size(514, 25)
        Me.RulerBar1.TabIndex = 1
        Me.RulerBar1.Text = "RulerBar1"
        '
        'RulerBar2
        '
        Me.RulerBar2.Alignment = TXTextControl.RulerBarAlignment.Vertical
        Me.RulerBar2.Dock = System.Windows.Forms.DockStyle.Left
        Me.RulerBar2.Location = New System.Drawing.Point(0, 25)
        Me.RulerBar2.Name = "RulerBar2"
        Me.RulerBar2.ScaleUnit = TXTextControl.RulerBarScaleUnit.Centimeter
        Me.RulerBar2.Size = New System.Drawing.Size(25, 260)
        Me.RulerBar2.TabIndex = 2
        Me.RulerBar2.Text = "RulerBar2"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Menu
        Me.Panel1.Controls.Add(Me.RulerBar2)
        Me.Panel1.Controls.Add(Me.TextControl1)
        Me.Panel1.Controls.Add(Me.RulerBar1)
        Me.Panel1.Location = New System.Drawing.Point(6, 106)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(514, 285)
        Me.Panel1.TabIndex = 3
        '
        'lblTitle
        '
        Me.lblTitle.Location = New System.Drawing.Point(106, 2)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(42, 16)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = ">Title"
        '
        'lblSpecialText
        '
        Me.lblSpecialText.Location = New System.Drawing.Point(106, 16)
        Me.lblSpecialText.Name = "lblSpecialText"
        Me.lblSpecialText.Size = New System.Drawing.Size(69, 13)
        Me.lblSpecialText.TabIndex = 1
        Me.lblSpecialText.Text = ">SpecialText"
        '
        'lblUsername
        '
        Me.lblUsername.Location = New System.Drawing.Point(106, 42)
        Me.lblUsername.Name = "lblUsername"
        Me.lblUsername.Size = New System.Drawing.Size(61, 13)
        Me.lblUsername.TabIndex = 3
        Me.lblUsername.Text = ">Username"
        '
        'lblInsertDate
        '
        Me.lblInsertDate.Location = New System.Drawing.Point(106, 55)
        Me.lblInsertDate.Name = "lblInsertDate"
        Me.lblInsertDate.Size = New System.Drawing.Size(62, 13)
        Me.lblInsertDate.TabIndex = 4
        Me.lblInsertDate.Text = ">InsertDate"
        '
        'lblModifiedBy
        '
        Me.lblModifiedBy.Location = New System.Drawing.Point(106, 68)
        Me.lblModifiedBy.Name = "lblModifiedBy"
        Me.lblModifiedBy.Size = New System.Drawing.Size(65, 13)
        Me.lblModifiedBy.TabIndex = 5
        Me.lblModifiedBy.Text = ">ModifiedBy"
        '
        'lblModifiedDate
        '
        Me.lblModifiedDate.Location = New System.Drawing.Point(106, 81)
        Me.lblModifiedDate.Name = "lblModifiedDate"
        Me.lblModifiedDate.Size = New System.Drawing.Size(76, 13)
        Me.lblModifiedDate.TabIndex = 6
        Me.lblModifiedDate.Text = ">ModifiedDate"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Menu
        Me.Panel2.Controls.Add(Me.lblModifiedDate_Text)
        Me.Panel2.Controls.Add(Me.lblModifiedBy_Text)
        Me.Panel2.Controls.Add(Me.lblInsertDate_Text)
        Me.Panel2.Controls.Add(Me.lblUserName_Text)
        Me.Panel2.Controls.Add(Me.lblSpecialText_Text)
        Me.Panel2.Controls.Add(Me.lblTitel_Text)
        Me.Panel2.Controls.Add(Me.lblSpecialText)
        Me.Panel2.Controls.Add(Me.lblModifiedDate)
        Me.Panel2.Controls.Add(Me.lblTitle)
        Me.Panel2.Controls.Add(Me.lblModifiedBy)
        Me.Panel2.Controls.Add(Me.lblInsertDate)
        Me.Panel2.Controls.Add(Me.lblUsername)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(961, 100)
        Me.Panel2.TabIndex = 0
        '
        'lblModifiedDate_Text
        '
        Me.lblModifiedDate_Text.Location = New System.Drawing.Point(3, 81)
        Me.lblModifiedDate_Text.Name = "lblModifiedDate_Text"
        Me.lblModifiedDate_Text.Size = New System.Drawing.Size(100, 16)
        Me.lblModifiedDate_Text.TabIndex = 13
        Me.lblModifiedDate_Text.Text = ">lblModifiedDate_Text"
        '
        'lblModifiedBy_Text
        '
        Me.lblModifiedBy_Text.Location = New System.Drawing.Point(3, 68)
        Me.lblModifiedBy_Text.Name = "lblModifiedBy_Text"
        Me.lblModifiedBy_Text.Size = New System.Drawing.Size(100, 16)
        Me.lblModifiedBy_Text.TabIndex = 12
        Me.lblModifiedBy_Text.Text = ">lblModifiedBy_Text"
        '
        'lblInsertDate_Text
        '
        Me.lblInsertDate_Text.Location = New System.Drawing.Point(3, 55)
        Me.lblInsertDate_Text.Name = "lblInsertDate_Text"
        Me.lblInsertDate_Text.Size = New System.Drawing.Size(100, 16)
        Me.lblInsertDate_Text.TabIndex = 11
        Me.lblInsertDate_Text.Text = ">lblInsertDate_Text"
        '
        'lblUserName_Text
        '
        Me.lblUserName_Text.Location = New System.Drawing.Point(3, 42)
        Me.lblUserName_Text.Name = "lblUserName_Text"
        Me.lblUserName_Text.Size = New System.Drawing.Size(100, 16)
        Me.lblUserName_Text.TabIndex = 10
        Me.lblUserName_Text.Text = ">lblUserName_Text"
        '
        'lblSpecialText_Text
        '
        Me.lblSpecialText_Text.Location = New System.Drawing.Point(3, 16)
        Me.lblSpecialText_Text.Name = "lblSpecialText_Text"
        Me.lblSpecialText_Text.Size = New System.Drawing.Size(100, 16)
        Me.lblSpecialText_Text.TabIndex = 8
        Me.lblSpecialText_Text.Text = ">lblSpecialText_Text"
        '
        'lblTitel_Text
        '
        Me.lblTitel_Text.Location = New System.Drawing.Point(3, 2)
        Me.lblTitel_Text.Name = "lblTitel_Text"
        Me.lblTitel_Text.Size = New System.Drawing.Size(100, 16)
        Me.lblTitel_Text.TabIndex = 7
        Me.lblTitel_Text.Text = ">lblTitle_Text"
        '
        'frmHistoryShowItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Menu
        Me.ClientSize = New System.Drawing.Size(961, 618)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmHistoryShowItem"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = ">History Item"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TextControl1 As TXTextControl.TextControl
    Friend WithEvents RulerBar1 As TXTextControl.RulerBar
    Friend WithEvents RulerBar2 As TXTextControl.RulerBar
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblSpecialText As System.Windows.Forms.Label
    Friend WithEvents lblUsername As System.Windows.Forms.Label
    Friend WithEvents lblInsertDate As System.Windows.Forms.Label
    Friend WithEvents lblModifiedBy As System.Windows.Forms.Label
    Friend WithEvents lblModifiedDate As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblUserName_Text As System.Windows.Forms.Label
    Friend WithEvents lblSpecialText_Text As System.Windows.Forms.Label
    Friend WithEvents lblTitel_Text As System.Windows.Forms.Label
    Friend WithEvents lblModifiedDate_Text As System.Windows.Forms.Label
    Friend WithEvents lblModifiedBy_Text As System.Windows.Forms.Label
    Friend WithEvents lblInsertDate_Text As System.Windows.Forms.Label
End Class
End Namespace
