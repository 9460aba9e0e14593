Namespace View.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFreeEditionAdvertising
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFreeEditionAdvertising))
        Me.chkDoNotShowNextTime = New System.Windows.Forms.CheckBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabHomeEdition = New System.Windows.Forms.TabPage
        Me.lblDescriptionHomeEdition = New System.Windows.Forms.Label
        Me.TabBusinessEdition = New System.Windows.Forms.TabPage
        Me.lblDescritpionBusinessEdition = New System.Windows.Forms.Label
        Me.TabProfessionalEdition = New System.Windows.Forms.TabPage
        Me.lblDescriptionProfessionalEdition = New System.Windows.Forms.Label
        Me.TabEnterPriseEdition = New System.Windows.Forms.TabPage
        Me.lblDescriptionEnterpriseEdition = New System.Windows.Forms.Label
        Me.lblEditionsDescription = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.lbllnkOrder = New System.Windows.Forms.LinkLabel
        Me.TabControl1.SuspendLayout()
        Me.TabHomeEdition.SuspendLayout()
        Me.TabBusinessEdition.SuspendLayout()
        Me.TabProfessionalEdition.SuspendLayout()
        Me.TabEnterPriseEdition.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkDoNotShowNextTime
        '
        Me.chkDoNotShowNextTime.AutoSize = True
        Me.chkDoNotShowNextTime.Location = New System.Drawing.Point(12, 436)
        Me.chkDoNotShowNextTime.Name = "chkDoNotShowNextTime"
        Me.chkDoNotShowNextTime.Size = New System.Drawing.Size(228, 17)
        Me.chkDoNotShowNextTime.TabIndex = 0
        Me.chkDoNotShowNextTime.Text = "> Beim nächsten Start nicht mehr anzeigen"
        Me.chkDoNotShowNextTime.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(535, 432)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabHomeEdition)
        Me.TabControl1.Controls.Add(Me.TabBusinessEdition)
        Me.TabControl1.Controls.Add(Me.TabProfessionalEdition)
        Me.TabControl1.Controls.Add(Me.TabEnterPriseEdition)
        Me.TabControl1.Location = New System.Drawing.Point(219, 99)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(395, 327)
        Me.TabControl1.TabIndex = 2
        '
        'TabHomeEdition
        '
        Me.TabHomeEdition.Controls.Add(Me.lblDescriptionHomeEdition)
        Me.TabHomeEdition.Location = New System.Drawing.Point(4, 22)
        Me.TabHomeEdition.Name = "TabHomeEdition"
        Me.TabHomeEdition.Padding = New System.Windows.Forms.Padding(3)
        Me.TabHomeEdition.Size = New System.Drawing.Size(387, 301)
        Me.TabHomeEdition.TabIndex = 0
        Me.TabHomeEdition.Text = "Home Edition"
        Me.TabHomeEdition.UseVisualStyleBackColor = True
        '
        'lblDescriptionHomeEdition
        '
        Me.lblDescriptionHomeEdition.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescriptionHomeEdition.Location = New System.Drawing.Point(3, 3)
        Me.lblDescriptionHomeEdition.Name = "lblDescriptionHomeEdition"
        Me.lblDescriptionHomeEdition.Size = New System.Drawing.Size(381, 281)
        Me.lblDescriptionHomeEdition.TabIndex = 0
        Me.lblDescriptionHomeEdition.Text = ">Home Edition"
        '
        'TabBusinessEdition
        '
        Me.TabBusinessEdition.Controls.Add(Me.lblDescritpionBusinessEdition)
        Me.TabBusinessEdition.Location = New System.Drawing.Point(4, 22)
        Me.TabBusinessEdition.Name = "TabBusinessEdition"
        Me.TabBusinessEdition.Padding = New System.Windows.Forms.Padding(3)
        Me.TabBusinessEdition.Size = New System.Drawing.Size(387, 287)
        Me.TabBusinessEdition.TabIndex = 1
        Me.TabBusinessEdition.Text = "Business Edition"
        Me.TabBusinessEdition.UseVisualStyleBackColor = True
        '
        'lblDescritpionBusinessEdition
        '
        Me.lblDescritpionBusinessEdition.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescritpionBusinessEdition.Location = New System.Drawing.Point(5, 8)
        Me.lblDescritpionBusinessEdition.Name = "lblDescritpionBusinessEdition"
        Me.lblDescritpionBusinessEdition.Size = New System.Drawing.Size(379, 276)
        Me.lblDescritpionBusinessEdition.TabIndex = 1
        Me.lblDescritpionBusinessEdition.Text = ">Business Edition"
        '
        'TabProfessionalEdition
        '
        Me.TabProfessionalEdition.Controls.Add(Me.lblDescriptionProfessionalEdition)
        Me.TabProfessionalEdition.Location = New System.Drawing.Point(4, 22)
        Me.TabProfessionalEdition.Name = "TabProfessionalEdition"
        Me.TabProfessionalEdition.Size = New System.Drawing.Size(387, 287)
        Me.TabProfessionalEdition.TabIndex = 2
        Me.TabProfessionalEdition.Text = "Professional Edition"
        Me.TabProfessionalEdition.UseVisualStyleBackColor = True
        '
        'lblDescriptionProfessionalEdition
        '
        Me.lblDescriptionProfessionalEdition.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescriptionProfessionalEdition.Location = New System.Drawing.Point(5, 8)
        Me.lblDescriptionProfessionalEdition.Name = "lblDescriptionProfessionalEdition"
        Me.lblDescriptionProfessionalEdition.Size = New System.Drawing.Size(377, 279)
        Me.lblDescriptionProfessionalEdition.TabIndex = 2
        Me.lblDescriptionProfessionalEdition.Text = ">Professional Edition"
        '
        'TabEnterPriseEdition
        '
        Me.TabEnterPriseEdition.Controls.Add(Me.lblDescriptionEnterpriseEdition)
        Me.TabEnterPriseEdition.Location = New System.Drawing.Point(4, 22)
        Me.TabEnterPriseEdition.Name = "TabEnterPriseEdition"
        Me.TabEnterPriseEdition.Size = New System.Drawing.Size(387, 287)
        Me.TabEnterPriseEdition.TabIndex = 3
        Me.TabEnterPriseEdition.Text = "Enterprise Edition"
        Me.TabEnterPriseEdition.UseVisualStyleBackColor = True
        '
        'lblDescriptionEnterpriseEdition
        '
        Me.lblDescriptionEnterpriseEdition.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescriptionEnterpriseEdition.Location = New System.Drawing.Point(5, 8)
        Me.lblDescriptionEnterpriseEdition.Name = "lblDescriptionEnterpriseEdition"
        Me.lblDescriptionEnterpriseEdition.Size = New System.Drawing.Size(377, 279)
        Me.lblDescriptionEnterpriseEdition.TabIndex = 3
        Me.lblDescriptionEnterpriseEdition.Text = ">Enterprise Edition"
        '
        'lblEditionsDescription
        '
        Me.lblEditionsDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEditionsDescription.Location = New System.Drawing.Point(13, 9)
        Me.lblEditionsDescription.Name = "lblEditionsDescription"
        Me.lblEditionsDescription.Size = New System.Drawing.Size(601, 39)
        Me.lblEditionsDescription.TabIndex = 3
        Me.lblEditionsDescription.Text = "> Beschreibung"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(8, 100)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(201, 284)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'lbllnkOrder
        '
        Me.lbllnkOrder.Location = New System.Drawing.Point(13, 61)
        Me.lbllnkOrder.Name = "lbllnkOrder"
        Me.lbllnkOrder.Size = New System.Drawing.Size(597, 13)
        Me.lbllnkOrder.TabIndex = 5
        Me.lbllnkOrder.TabStop = True
        Me.lbllnkOrder.Text = "> Bestellen Sie KnowHowDB unter http://www.produktshop.example"
        '
        'frmFreeEditionAdvertising
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(622, 460)
        Me.Controls.Add(Me.lbllnkOrder)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.lblEditionsDescription)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.chkDoNotShowNextTime)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFreeEditionAdvertising"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Free Edition 2008"
        Me.TabControl1.ResumeLayout(False)
        Me.TabHomeEdition.ResumeLayout(False)
        Me.TabBusinessEdition.ResumeLayout(False)
        Me.TabProfessionalEdition.ResumeLayout(False)
        Me.TabEnterPriseEdition.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkDoNotShowNextTime As System.Windows.Forms.CheckBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabHomeEdition As System.Windows.Forms.TabPage
    Friend WithEvents TabBusinessEdition As System.Windows.Forms.TabPage
    Friend WithEvents TabProfessionalEdition As System.Windows.Forms.TabPage
    Friend WithEvents TabEnterPriseEdition As System.Windows.Forms.TabPage
    Friend WithEvents lblEditionsDescription As System.Windows.Forms.Label
    Friend WithEvents lblDescriptionHomeEdition As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblDescritpionBusinessEdition As System.Windows.Forms.Label
    Friend WithEvents lblDescriptionProfessionalEdition As System.Windows.Forms.Label
    Friend WithEvents lblDescriptionEnterpriseEdition As System.Windows.Forms.Label
    Friend WithEvents lbllnkOrder As System.Windows.Forms.LinkLabel
End Class
End Namespace
