Namespace View.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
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
        Me.lblLanguage = New System.Windows.Forms.Label()
        Me.cboLanguage = New System.Windows.Forms.ComboBox()
        Me.lblMenueLayout = New System.Windows.Forms.Label()
        Me.cboMenueLayout = New System.Windows.Forms.ComboBox()
        Me.lblDockingDesign = New System.Windows.Forms.Label()
        Me.cboDockingDesign = New System.Windows.Forms.ComboBox()
        Me.chkLunaColors = New System.Windows.Forms.CheckBox()
        Me.chkMarkLinks = New System.Windows.Forms.CheckBox()
        Me.chkShowRecordAfterEnter = New System.Windows.Forms.CheckBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblLanguage
        '
        Me.lblLanguage.Location = New System.Drawing.Point(12, 15)
        Me.lblLanguage.Name = "lblLanguage"
        Me.lblLanguage.Size = New System.Drawing.Size(140, 18)
        Me.lblLanguage.TabIndex = 0
        Me.lblLanguage.Text = ">Language"
        '
        'cboLanguage
        '
        Me.cboLanguage.Location = New System.Drawing.Point(158, 12)
        Me.cboLanguage.Name = "cboLanguage"
        Me.cboLanguage.Size = New System.Drawing.Size(210, 21)
        Me.cboLanguage.TabIndex = 1
        Me.cboLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'lblMenueLayout
        '
        Me.lblMenueLayout.Location = New System.Drawing.Point(12, 42)
        Me.lblMenueLayout.Name = "lblMenueLayout"
        Me.lblMenueLayout.Size = New System.Drawing.Size(140, 18)
        Me.lblMenueLayout.TabIndex = 2
        Me.lblMenueLayout.Text = ">Menu layout"
        '
        'cboMenueLayout
        '
        Me.cboMenueLayout.Location = New System.Drawing.Point(158, 39)
        Me.cboMenueLayout.Name = "cboMenueLayout"
        Me.cboMenueLayout.Size = New System.Drawing.Size(210, 21)
        Me.cboMenueLayout.TabIndex = 3
        Me.cboMenueLayout.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'lblDockingDesign
        '
        Me.lblDockingDesign.Location = New System.Drawing.Point(12, 69)
        Me.lblDockingDesign.Name = "lblDockingDesign"
        Me.lblDockingDesign.Size = New System.Drawing.Size(140, 18)
        Me.lblDockingDesign.TabIndex = 4
        Me.lblDockingDesign.Text = ">Docking design"
        '
        'cboDockingDesign
        '
        Me.cboDockingDesign.Location = New System.Drawing.Point(158, 66)
        Me.cboDockingDesign.Name = "cboDockingDesign"
        Me.cboDockingDesign.Size = New System.Drawing.Size(210, 21)
        Me.cboDockingDesign.TabIndex = 5
        Me.cboDockingDesign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'chkLunaColors
        '
        Me.chkLunaColors.Location = New System.Drawing.Point(15, 100)
        Me.chkLunaColors.Name = "chkLunaColors"
        Me.chkLunaColors.Size = New System.Drawing.Size(350, 17)
        Me.chkLunaColors.TabIndex = 6
        Me.chkLunaColors.Text = ">Luna colours"
        Me.chkLunaColors.UseVisualStyleBackColor = True
        '
        'chkMarkLinks
        '
        Me.chkMarkLinks.Location = New System.Drawing.Point(15, 125)
        Me.chkMarkLinks.Name = "chkMarkLinks"
        Me.chkMarkLinks.Size = New System.Drawing.Size(350, 17)
        Me.chkMarkLinks.TabIndex = 7
        Me.chkMarkLinks.Text = ">Mark links"
        Me.chkMarkLinks.UseVisualStyleBackColor = True
        '
        'chkShowRecordAfterEnter
        '
        Me.chkShowRecordAfterEnter.Location = New System.Drawing.Point(15, 150)
        Me.chkShowRecordAfterEnter.Name = "chkShowRecordAfterEnter"
        Me.chkShowRecordAfterEnter.Size = New System.Drawing.Size(350, 17)
        Me.chkShowRecordAfterEnter.TabIndex = 8
        Me.chkShowRecordAfterEnter.Text = ">Show record only after Enter"
        Me.chkShowRecordAfterEnter.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(212, 190)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 9
        Me.cmdOK.Text = ">OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(293, 190)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 10
        Me.cmdCancel.Text = ">Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'frmOptions
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(380, 225)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.chkShowRecordAfterEnter)
        Me.Controls.Add(Me.chkMarkLinks)
        Me.Controls.Add(Me.chkLunaColors)
        Me.Controls.Add(Me.cboDockingDesign)
        Me.Controls.Add(Me.lblDockingDesign)
        Me.Controls.Add(Me.cboMenueLayout)
        Me.Controls.Add(Me.lblMenueLayout)
        Me.Controls.Add(Me.cboLanguage)
        Me.Controls.Add(Me.lblLanguage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = ">frmOptions"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblLanguage As System.Windows.Forms.Label
    Friend WithEvents cboLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents lblMenueLayout As System.Windows.Forms.Label
    Friend WithEvents cboMenueLayout As System.Windows.Forms.ComboBox
    Friend WithEvents lblDockingDesign As System.Windows.Forms.Label
    Friend WithEvents cboDockingDesign As System.Windows.Forms.ComboBox
    Friend WithEvents chkLunaColors As System.Windows.Forms.CheckBox
    Friend WithEvents chkMarkLinks As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowRecordAfterEnter As System.Windows.Forms.CheckBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
End Namespace
