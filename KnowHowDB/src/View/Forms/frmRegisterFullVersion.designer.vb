Namespace View.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegisterFullVersion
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
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabTest = New System.Windows.Forms.TabPage()
        Me.cmdTry = New System.Windows.Forms.Button()
        Me.lblTabTestText = New System.Windows.Forms.Label()
        Me.lblTabTestTitle = New System.Windows.Forms.Label()
        Me.TabOrder = New System.Windows.Forms.TabPage()
        Me.cmdOrderFullVersion = New System.Windows.Forms.Button()
        Me.cmdOrderUpdate = New System.Windows.Forms.Button()
        Me.lblTabOrderTitle = New System.Windows.Forms.Label()
        Me.lblTabOrderP1 = New System.Windows.Forms.Label()
        Me.lblTabOrderP2 = New System.Windows.Forms.Label()
        Me.lblTabOrderP3 = New System.Windows.Forms.Label()
        Me.lblTabOrderP4 = New System.Windows.Forms.Label()
        Me.TabUnlock = New System.Windows.Forms.TabPage()
        Me.cmdTabUnlockActivate = New System.Windows.Forms.Button()
        Me.cmdTabUnlockBrowse = New System.Windows.Forms.Button()
        Me.txtPathKey = New System.Windows.Forms.TextBox()
        Me.lblTabUnlockTitle = New System.Windows.Forms.Label()
        Me.lblTabUnlockPath = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.TabControl1.SuspendLayout()
        Me.TabTest.SuspendLayout()
        Me.TabOrder.SuspendLayout()
        Me.TabUnlock.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabTest)
        Me.TabControl1.Controls.Add(Me.TabOrder)
        Me.TabControl1.Controls.Add(Me.TabUnlock)
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.TabControl1.ItemSize = New System.Drawing.Size(57, 18)
        Me.TabControl1.Location = New System.Drawing.Point(2, 2)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(472, 218)
        Me.TabControl1.TabIndex = 1
        '
        'TabTest
        '
        Me.TabTest.BackColor = System.Drawing.SystemColors.Control
        Me.TabTest.Controls.Add(Me.cmdTry)
        Me.TabTest.Controls.Add(Me.lblTabTestText)
        Me.TabTest.Controls.Add(Me.lblTabTestTitle)
        Me.TabTest.Location = New System.Drawing.Point(4, 22)
        Me.TabTest.Name = "TabTest"
        Me.TabTest.Size = New System.Drawing.Size(464, 192)
        Me.TabTest.TabIndex = 0
        Me.TabTest.Text = "Test..."
        '
        'cmdTry
        '
        Me.cmdTry.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdTry.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdTry.Location = New System.Drawing.Point(359, 161)
        Me.cmdTry.Name = "cmdTry"
        Me.cmdTry.Size = New System.Drawing.Size(97, 23)
        Me.cmdTry.TabIndex = 3
        Me.cmdTry.Text = "&Test..."
        '
        'lblTabTestText
        '
        Me.lblTabTestText.BackColor = System.Drawing.SystemColors.Control
        Me.lblTabTestText.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblTabTestText.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTabTestText.Location = New System.Drawing.Point(12, 56)
        Me.lblTabTestText.Name = "lblTabTestText"
        Me.lblTabTestText.Size = New System.Drawing.Size(444, 102)
        Me.lblTabTestText.TabIndex = 2
        Me.lblTabTestText.Text = "This demoversion has no function restrictions.  There is a limit of 30 records th" & _
            "ough."
        '
        'lblTabTestTitle
        '
        Me.lblTabTestTitle.BackColor = System.Drawing.SystemColors.Control
        Me.lblTabTestTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblTabTestTitle.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTabTestTitle.Location = New System.Drawing.Point(12, 20)
        Me.lblTabTestTitle.Name = "lblTabTestTitle"
        Me.lblTabTestTitle.Size = New System.Drawing.Size(444, 32)
        Me.lblTabTestTitle.TabIndex = 0
        Me.lblTabTestTitle.Text = "Test our product KnowHowDB as long as you like, before you order and unlock the p" & _
            "rogram."
        '
        'TabOrder
        '
        Me.TabOrder.BackColor = System.Drawing.SystemColors.Control
        Me.TabOrder.Controls.Add(Me.cmdOrderFullVersion)
        Me.TabOrder.Controls.Add(Me.cmdOrderUpdate)
        Me.TabOrder.Controls.Add(Me.lblTabOrderTitle)
        Me.TabOrder.Controls.Add(Me.lblTabOrderP1)
        Me.TabOrder.Controls.Add(Me.lblTabOrderP2)
        Me.TabOrder.Controls.Add(Me.lblTabOrderP3)
        Me.TabOrder.Controls.Add(Me.lblTabOrderP4)
        Me.TabOrder.Location = New System.Drawing.Point(4, 22)
        Me.TabOrder.Name = "TabOrder"
        Me.TabOrder.Size = New System.Drawing.Size(464, 192)
        Me.TabOrder.TabIndex = 1
        Me.TabOrder.Text = "Order..."
        '
        'cmdOrderFullVersion
        '
        Me.cmdOrderFullVersion.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOrderFullVersion.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdOrderFullVersion.Location = New System.Drawing.Point(359, 161)
        Me.cmdOrderFullVersion.Name = "cmdOrderFullVersion"
        Me.cmdOrderFullVersion.Size = New System.Drawing.Size(97, 23)
        Me.cmdOrderFullVersion.TabIndex = 9
        Me.cmdOrderFullVersion.Text = ">Vollversion"
        '
        'cmdOrderUpdate
        '
        Me.cmdOrderUpdate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOrderUpdate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdOrderUpdate.Location = New System.Drawing.Point(256, 161)
        Me.cmdOrderUpdate.Name = "cmdOrderUpdate"
        Me.cmdOrderUpdate.Size = New System.Drawing.Size(97, 23)
        Me.cmdOrderUpdate.TabIndex = 8
        Me.cmdOrderUpdate.Text = ">Update"
        '
        'lblTabOrderTitle
        '
        Me.lblTabOrderTitle.BackColor = System.Drawing.SystemColors.Control
        Me.lblTabOrderTitle.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTabOrderTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblTabOrderTitle.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTabOrderTitle.Location = New System.Drawing.Point(12, 20)
        Me.lblTabOrderTitle.Name = "lblTabOrderTitle"
        Me.lblTabOrderTitle.Size = New System.Drawing.Size(444, 36)
        Me.lblTabOrderTitle.TabIndex = 0
        Me.lblTabOrderTitle.Text = "Bestellen Sie das Produkt KnowHowDB auf unserer Webseite http://www.product-home-ch.example."
        '
        'lblTabOrderP1
        '
        Me.lblTabOrderP1.BackColor = System.Drawing.SystemColors.Control
        Me.lblTabOrderP1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTabOrderP1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTabOrderP1.Location = New System.Drawing.Point(36, 60)
        Me.lblTabOrderP1.Name = "lblTabOrderP1"
        Me.lblTabOrderP1.Size = New System.Drawing.Size(420, 16)
        Me.lblTabOrderP1.TabIndex = 1
        Me.lblTabOrderP1.Text = "1. Drücken Sie unten auf den Knopf «Vollversion...» oder «Update...»"
        '
        'lblTabOrderP2
        '
        Me.lblTabOrderP2.BackColor = System.Drawing.SystemColors.Control
        Me.lblTabOrderP2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTabOrderP2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTabOrderP2.Location = New System.Drawing.Point(36, 84)
        Me.lblTabOrderP2.Name = "lblTabOrderP2"
        Me.lblTabOrderP2.Size = New System.Drawing.Size(420, 16)
        Me.lblTabOrderP2.TabIndex = 2
        Me.lblTabOrderP2.Text = "2. Bestellen Sie auf unserer Webseite die gewünschte Edition"
        '
        'lblTabOrderP3
        '
        Me.lblTabOrderP3.BackColor = System.Drawing.SystemColors.Control
        Me.lblTabOrderP3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTabOrderP3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTabOrderP3.Location = New System.Drawing.Point(36, 108)
        Me.lblTabOrderP3.Name = "lblTabOrderP3"
        Me.lblTabOrderP3.Size = New System.Drawing.Size(420, 16)
        Me.lblTabOrderP3.TabIndex = 3
        Me.lblTabOrderP3.Text = "3. Innerhalb von 24 Stunden senden wir Ihnen den Lizenzschlüssel"
        '
        'lblTabOrderP4
        '
        Me.lblTabOrderP4.BackColor = System.Drawing.SystemColors.Control
        Me.lblTabOrderP4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTabOrderP4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTabOrderP4.Location = New System.Drawing.Point(36, 132)
        Me.lblTabOrderP4.Name = "lblTabOrderP4"
        Me.lblTabOrderP4.Size = New System.Drawing.Size(420, 16)
        Me.lblTabOrderP4.TabIndex = 4
        Me.lblTabOrderP4.Text = "4. Aktivieren Sie unter «Freischalten...» die zugeschickte Key.krf Datei"
        '
        'TabUnlock
        '
        Me.TabUnlock.BackColor = System.Drawing.SystemColors.Control
        Me.TabUnlock.Controls.Add(Me.cmdTabUnlockActivate)
        Me.TabUnlock.Controls.Add(Me.cmdTabUnlockBrowse)
        Me.TabUnlock.Controls.Add(Me.txtPathKey)
        Me.TabUnlock.Controls.Add(Me.lblTabUnlockTitle)
        Me.TabUnlock.Controls.Add(Me.lblTabUnlockPath)
        Me.TabUnlock.Location = New System.Drawing.Point(4, 22)
        Me.TabUnlock.Name = "TabUnlock"
        Me.TabUnlock.Size = New System.Drawing.Size(464, 192)
        Me.TabUnlock.TabIndex = 2
        Me.TabUnlock.Text = "Unlock..."
        '
        'cmdTabUnlockActivate
        '
        Me.cmdTabUnlockActivate.Location = New System.Drawing.Point(360, 161)
        Me.cmdTabUnlockActivate.Name = "cmdTabUnlockActivate"
        Me.cmdTabUnlockActivate.Size = New System.Drawing.Size(96, 23)
        Me.cmdTabUnlockActivate.TabIndex = 8
        Me.cmdTabUnlockActivate.Text = ">Activate"
        Me.cmdTabUnlockActivate.UseVisualStyleBackColor = True
        '
        'cmdTabUnlockBrowse
        '
        Me.cmdTabUnlockBrowse.Location = New System.Drawing.Point(429, 81)
        Me.cmdTabUnlockBrowse.Name = "cmdTabUnlockBrowse"
        Me.cmdTabUnlockBrowse.Size = New System.Drawing.Size(27, 23)
        Me.cmdTabUnlockBrowse.TabIndex = 7
        Me.cmdTabUnlockBrowse.Text = "..."
        Me.cmdTabUnlockBrowse.UseVisualStyleBackColor = True
        '
        'txtPathKey
        '
        Me.txtPathKey.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPathKey.Location = New System.Drawing.Point(132, 81)
        Me.txtPathKey.Name = "txtPathKey"
        Me.txtPathKey.Size = New System.Drawing.Size(293, 21)
        Me.txtPathKey.TabIndex = 6
        '
        'lblTabUnlockTitle
        '
        Me.lblTabUnlockTitle.BackColor = System.Drawing.SystemColors.Control
        Me.lblTabUnlockTitle.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTabUnlockTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblTabUnlockTitle.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTabUnlockTitle.Location = New System.Drawing.Point(13, 20)
        Me.lblTabUnlockTitle.Name = "lblTabUnlockTitle"
        Me.lblTabUnlockTitle.Size = New System.Drawing.Size(443, 44)
        Me.lblTabUnlockTitle.TabIndex = 0
        Me.lblTabUnlockTitle.Text = "Bitte geben Sie den Pfad an, in welchem sich die key.krf Datei befindet"
        '
        'lblTabUnlockPath
        '
        Me.lblTabUnlockPath.BackColor = System.Drawing.SystemColors.Control
        Me.lblTabUnlockPath.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTabUnlockPath.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTabUnlockPath.Location = New System.Drawing.Point(16, 84)
        Me.lblTabUnlockPath.Name = "lblTabUnlockPath"
        Me.lblTabUnlockPath.Size = New System.Drawing.Size(110, 13)
        Me.lblTabUnlockPath.TabIndex = 2
        Me.lblTabUnlockPath.Text = "Pfad key.krf Datei"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "key.krf"
        Me.OpenFileDialog1.Filter = "KnowHowDB Registration File (*.krf)|*.krf"
        Me.OpenFileDialog1.RestoreDirectory = True
        '
        'frmRegisterFullVersion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(474, 224)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegisterFullVersion"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmRegisterFullVersion"
        Me.TabControl1.ResumeLayout(False)
        Me.TabTest.ResumeLayout(False)
        Me.TabOrder.ResumeLayout(False)
        Me.TabUnlock.ResumeLayout(False)
        Me.TabUnlock.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabTest As System.Windows.Forms.TabPage
    Friend WithEvents cmdTry As System.Windows.Forms.Button
    Friend WithEvents lblTabTestText As System.Windows.Forms.Label
    Friend WithEvents lblTabTestTitle As System.Windows.Forms.Label
    Friend WithEvents TabOrder As System.Windows.Forms.TabPage
    Friend WithEvents cmdOrderUpdate As System.Windows.Forms.Button
    Friend WithEvents lblTabOrderTitle As System.Windows.Forms.Label
    Friend WithEvents lblTabOrderP1 As System.Windows.Forms.Label
    Friend WithEvents lblTabOrderP2 As System.Windows.Forms.Label
    Friend WithEvents lblTabOrderP3 As System.Windows.Forms.Label
    Friend WithEvents lblTabOrderP4 As System.Windows.Forms.Label
    Friend WithEvents TabUnlock As System.Windows.Forms.TabPage
    Friend WithEvents txtPathKey As System.Windows.Forms.TextBox
    Friend WithEvents lblTabUnlockTitle As System.Windows.Forms.Label
    Friend WithEvents lblTabUnlockPath As System.Windows.Forms.Label
    Friend WithEvents cmdOrderFullVersion As System.Windows.Forms.Button
    Friend WithEvents cmdTabUnlockActivate As System.Windows.Forms.Button
    Friend WithEvents cmdTabUnlockBrowse As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
End Namespace
