Namespace View.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPageSetup
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblPaperSize = New System.Windows.Forms.Label()
        Me.cboPaperSize = New System.Windows.Forms.ComboBox()
        Me.gbxOrientation = New System.Windows.Forms.GroupBox()
        Me.optPortrait = New System.Windows.Forms.RadioButton()
        Me.optLandscape = New System.Windows.Forms.RadioButton()
        Me.gbxMargins = New System.Windows.Forms.GroupBox()
        Me.lblLeft = New System.Windows.Forms.Label()
        Me.nudLeft = New System.Windows.Forms.NumericUpDown()
        Me.lblRight = New System.Windows.Forms.Label()
        Me.nudRight = New System.Windows.Forms.NumericUpDown()
        Me.lblTop = New System.Windows.Forms.Label()
        Me.nudTop = New System.Windows.Forms.NumericUpDown()
        Me.lblBottom = New System.Windows.Forms.Label()
        Me.nudBottom = New System.Windows.Forms.NumericUpDown()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.gbxOrientation.SuspendLayout()
        Me.gbxMargins.SuspendLayout()
        Me.SuspendLayout()
        Me.gbxOrientation.Controls.Add(Me.optPortrait)
        Me.gbxOrientation.Controls.Add(Me.optLandscape)
        Me.gbxMargins.Controls.Add(Me.lblLeft)
        Me.gbxMargins.Controls.Add(Me.nudLeft)
        Me.gbxMargins.Controls.Add(Me.lblRight)
        Me.gbxMargins.Controls.Add(Me.nudRight)
        Me.gbxMargins.Controls.Add(Me.lblTop)
        Me.gbxMargins.Controls.Add(Me.nudTop)
        Me.gbxMargins.Controls.Add(Me.lblBottom)
        Me.gbxMargins.Controls.Add(Me.nudBottom)
        '
        'lblPaperSize
        '
        Me.lblPaperSize.Location = New System.Drawing.Point(12, 15)
        Me.lblPaperSize.Name = "lblPaperSize"
        Me.lblPaperSize.Size = New System.Drawing.Size(100, 18)
        Me.lblPaperSize.TabIndex = 0
        Me.lblPaperSize.Text = ">Paper size"
        '
        'cboPaperSize
        '
        Me.cboPaperSize.Location = New System.Drawing.Point(118, 12)
        Me.cboPaperSize.Name = "cboPaperSize"
        Me.cboPaperSize.Size = New System.Drawing.Size(170, 21)
        Me.cboPaperSize.TabIndex = 1
        Me.cboPaperSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'gbxOrientation
        '
        Me.gbxOrientation.Location = New System.Drawing.Point(12, 42)
        Me.gbxOrientation.Name = "gbxOrientation"
        Me.gbxOrientation.Size = New System.Drawing.Size(276, 50)
        Me.gbxOrientation.TabIndex = 2
        Me.gbxOrientation.Text = ">Orientation"
        '
        'optPortrait
        '
        Me.optPortrait.Location = New System.Drawing.Point(12, 20)
        Me.optPortrait.Name = "optPortrait"
        Me.optPortrait.Size = New System.Drawing.Size(120, 17)
        Me.optPortrait.TabIndex = 3
        Me.optPortrait.Text = ">Portrait"
        Me.optPortrait.UseVisualStyleBackColor = True
        '
        'optLandscape
        '
        Me.optLandscape.Location = New System.Drawing.Point(140, 20)
        Me.optLandscape.Name = "optLandscape"
        Me.optLandscape.Size = New System.Drawing.Size(120, 17)
        Me.optLandscape.TabIndex = 4
        Me.optLandscape.Text = ">Landscape"
        Me.optLandscape.UseVisualStyleBackColor = True
        '
        'gbxMargins
        '
        Me.gbxMargins.Location = New System.Drawing.Point(12, 100)
        Me.gbxMargins.Name = "gbxMargins"
        Me.gbxMargins.Size = New System.Drawing.Size(276, 105)
        Me.gbxMargins.TabIndex = 5
        Me.gbxMargins.Text = ">Margins (cm)"
        '
        'lblLeft
        '
        Me.lblLeft.Location = New System.Drawing.Point(12, 22)
        Me.lblLeft.Name = "lblLeft"
        Me.lblLeft.Size = New System.Drawing.Size(60, 18)
        Me.lblLeft.TabIndex = 6
        Me.lblLeft.Text = ">Left"
        '
        'nudLeft
        '
        Me.nudLeft.Location = New System.Drawing.Point(78, 20)
        Me.nudLeft.Name = "nudLeft"
        Me.nudLeft.Size = New System.Drawing.Size(55, 20)
        Me.nudLeft.TabIndex = 7
        Me.nudLeft.DecimalPlaces = 1
        Me.nudLeft.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudLeft.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'lblRight
        '
        Me.lblRight.Location = New System.Drawing.Point(145, 22)
        Me.lblRight.Name = "lblRight"
        Me.lblRight.Size = New System.Drawing.Size(60, 18)
        Me.lblRight.TabIndex = 8
        Me.lblRight.Text = ">Right"
        '
        'nudRight
        '
        Me.nudRight.Location = New System.Drawing.Point(211, 20)
        Me.nudRight.Name = "nudRight"
        Me.nudRight.Size = New System.Drawing.Size(55, 20)
        Me.nudRight.TabIndex = 9
        Me.nudRight.DecimalPlaces = 1
        Me.nudRight.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudRight.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'lblTop
        '
        Me.lblTop.Location = New System.Drawing.Point(12, 50)
        Me.lblTop.Name = "lblTop"
        Me.lblTop.Size = New System.Drawing.Size(60, 18)
        Me.lblTop.TabIndex = 10
        Me.lblTop.Text = ">Top"
        '
        'nudTop
        '
        Me.nudTop.Location = New System.Drawing.Point(78, 48)
        Me.nudTop.Name = "nudTop"
        Me.nudTop.Size = New System.Drawing.Size(55, 20)
        Me.nudTop.TabIndex = 11
        Me.nudTop.DecimalPlaces = 1
        Me.nudTop.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudTop.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'lblBottom
        '
        Me.lblBottom.Location = New System.Drawing.Point(145, 50)
        Me.lblBottom.Name = "lblBottom"
        Me.lblBottom.Size = New System.Drawing.Size(60, 18)
        Me.lblBottom.TabIndex = 12
        Me.lblBottom.Text = ">Bottom"
        '
        'nudBottom
        '
        Me.nudBottom.Location = New System.Drawing.Point(211, 48)
        Me.nudBottom.Name = "nudBottom"
        Me.nudBottom.Size = New System.Drawing.Size(55, 20)
        Me.nudBottom.TabIndex = 13
        Me.nudBottom.DecimalPlaces = 1
        Me.nudBottom.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudBottom.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(132, 215)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 14
        Me.cmdOK.Text = ">OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(213, 215)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 15
        Me.cmdCancel.Text = ">Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'frmPageSetup
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(300, 250)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.gbxMargins)
        Me.Controls.Add(Me.gbxOrientation)
        Me.Controls.Add(Me.cboPaperSize)
        Me.Controls.Add(Me.lblPaperSize)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPageSetup"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = ">frmPageSetup"
        Me.gbxOrientation.ResumeLayout(False)
        Me.gbxOrientation.PerformLayout()
        Me.gbxMargins.ResumeLayout(False)
        Me.gbxMargins.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblPaperSize As System.Windows.Forms.Label
    Friend WithEvents cboPaperSize As System.Windows.Forms.ComboBox
    Friend WithEvents gbxOrientation As System.Windows.Forms.GroupBox
    Friend WithEvents optPortrait As System.Windows.Forms.RadioButton
    Friend WithEvents optLandscape As System.Windows.Forms.RadioButton
    Friend WithEvents gbxMargins As System.Windows.Forms.GroupBox
    Friend WithEvents lblLeft As System.Windows.Forms.Label
    Friend WithEvents nudLeft As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblRight As System.Windows.Forms.Label
    Friend WithEvents nudRight As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblTop As System.Windows.Forms.Label
    Friend WithEvents nudTop As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblBottom As System.Windows.Forms.Label
    Friend WithEvents nudBottom As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
End Namespace
