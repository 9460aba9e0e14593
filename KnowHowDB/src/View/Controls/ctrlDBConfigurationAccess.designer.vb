Namespace View.Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlDBConfigurationAccess
    Inherits System.Windows.Forms.UserControl

    'UserControl-Assistent überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.cmdBrowseSystemDBPath = New System.Windows.Forms.Button()
        Me.txtSystemDBPath = New System.Windows.Forms.TextBox()
        Me.lblSystemDBPath = New System.Windows.Forms.Label()
        Me.optSystemDBPathStandard = New System.Windows.Forms.RadioButton()
        Me.optSystemDBPathUserdefined = New System.Windows.Forms.RadioButton()
        Me.lblSystemAdminName = New System.Windows.Forms.Label()
        Me.txtSystemAdminName = New System.Windows.Forms.TextBox()
        Me.lblSystemAdminPWD = New System.Windows.Forms.Label()
        Me.txtSystemAdminPWD = New System.Windows.Forms.TextBox()
        Me.lblSystemDBPWD = New System.Windows.Forms.Label()
        Me.txtSystemDBPWD = New System.Windows.Forms.TextBox()
        Me.lblSystemDBConnectionString = New System.Windows.Forms.Label()
        Me.txtSystemDBConnectionString = New System.Windows.Forms.TextBox()
        Me.gbxSystemDB = New System.Windows.Forms.GroupBox()
        Me.gbxDataDB = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.gbxSystemDB.SuspendLayout()
        Me.gbxDataDB.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdBrowseSystemDBPath
        '
        Me.cmdBrowseSystemDBPath.Location = New System.Drawing.Point(469, 73)
        Me.cmdBrowseSystemDBPath.Name = "cmdBrowseSystemDBPath"
        Me.cmdBrowseSystemDBPath.Size = New System.Drawing.Size(24, 23)
        Me.cmdBrowseSystemDBPath.TabIndex = 0
        Me.cmdBrowseSystemDBPath.Text = "..."
        Me.cmdBrowseSystemDBPath.UseVisualStyleBackColor = True
        '
        'txtSystemDBPath
        '
        Me.txtSystemDBPath.Location = New System.Drawing.Point(71, 73)
        Me.txtSystemDBPath.Name = "txtSystemDBPath"
        Me.txtSystemDBPath.Size = New System.Drawing.Size(392, 20)
        Me.txtSystemDBPath.TabIndex = 1
        '
        'lblSystemDBPath
        '
        Me.lblSystemDBPath.AutoSize = True
        Me.lblSystemDBPath.Location = New System.Drawing.Point(32, 19)
        Me.lblSystemDBPath.Name = "lblSystemDBPath"
        Me.lblSystemDBPath.Size = New System.Drawing.Size(141, 13)
        Me.lblSystemDBPath.TabIndex = 2
        Me.lblSystemDBPath.Text = ">Pfad der Systemdatenbank"
        '
        'optSystemDBPathStandard
        '
        Me.optSystemDBPathStandard.AutoSize = True
        Me.optSystemDBPathStandard.Checked = True
        Me.optSystemDBPathStandard.Location = New System.Drawing.Point(49, 35)
        Me.optSystemDBPathStandard.Name = "optSystemDBPathStandard"
        Me.optSystemDBPathStandard.Size = New System.Drawing.Size(159, 17)
        Me.optSystemDBPathStandard.TabIndex = 3
        Me.optSystemDBPathStandard.TabStop = True
        Me.optSystemDBPathStandard.Text = ">Installationspfad (Standard)"
        Me.optSystemDBPathStandard.UseVisualStyleBackColor = True
        '
        'optSystemDBPathUserdefined
        '
        Me.optSystemDBPathUserdefined.AutoSize = True
        Me.optSystemDBPathUserdefined.Location = New System.Drawing.Point(49, 52)
        Me.optSystemDBPathUserdefined.Name = "optSystemDBPathUserdefined"
        Me.optSystemDBPathUserdefined.Size = New System.Drawing.Size(110, 17)
        Me.optSystemDBPathUserdefined.TabIndex = 3
        Me.optSystemDBPathUserdefined.Text = ">Benutzerdefiniert"
        Me.optSystemDBPathUserdefined.UseVisualStyleBackColor = True
        '
        'lblSystemAdminName
        '
        Me.lblSystemAdminName.AutoSize = True
        Me.lblSystemAdminName.Location = New System.Drawing.Point(32, 154)
        Me.lblSystemAdminName.Name = "lblSystemAdminName"
        Me.lblSystemAdminName.Size = New System.Drawing.Size(163, 13)
        Me.lblSystemAdminName.TabIndex = 2
        Me.lblSystemAdminName.Text = ">Name des SystemAdministrators"
        '
        'txtSystemAdminName
        '
        Me.txtSystemAdminName.Location = New System.Drawing.Point(215, 152)
        Me.txtSystemAdminName.Name = "txtSystemAdminName"
        Me.txtSystemAdminName.Size = New System.Drawing.Size(278, 20)
        Me.txtSystemAdminName.TabIndex = 4
        '
        'lblSystemAdminPWD
        '
        Me.lblSystemAdminPWD.AutoSize = True
        Me.lblSystemAdminPWD.Location = New System.Drawing.Point(32, 181)
        Me.lblSystemAdminPWD.Name = "lblSystemAdminPWD"
        Me.lblSystemAdminPWD.Size = New System.Drawing.Size(178, 13)
        Me.lblSystemAdminPWD.TabIndex = 2
        Me.lblSystemAdminPWD.Text = ">Passwort des SystemAdministrators"
        '
        'txtSystemAdminPWD
        '
        Me.txtSystemAdminPWD.Location = New System.Drawing.Point(215, 178)
        Me.txtSystemAdminPWD.Name = "txtSystemAdminPWD"
        Me.txtSystemAdminPWD.Size = New System.Drawing.Size(278, 20)
        Me.txtSystemAdminPWD.TabIndex = 4
        '
        'lblSystemDBPWD
        '
        Me.lblSystemDBPWD.AutoSize = True
        Me.lblSystemDBPWD.Location = New System.Drawing.Point(32, 103)
        Me.lblSystemDBPWD.Name = "lblSystemDBPWD"
        Me.lblSystemDBPWD.Size = New System.Drawing.Size(162, 13)
        Me.lblSystemDBPWD.TabIndex = 2
        Me.lblSystemDBPWD.Text = ">Passwort der Systemdatenbank"
        '
        'txtSystemDBPWD
        '
        Me.txtSystemDBPWD.Location = New System.Drawing.Point(215, 100)
        Me.txtSystemDBPWD.Name = "txtSystemDBPWD"
        Me.txtSystemDBPWD.Size = New System.Drawing.Size(278, 20)
        Me.txtSystemDBPWD.TabIndex = 4
        '
        'lblSystemDBConnectionString
        '
        Me.lblSystemDBConnectionString.AutoSize = True
        Me.lblSystemDBConnectionString.Location = New System.Drawing.Point(32, 129)
        Me.lblSystemDBConnectionString.Name = "lblSystemDBConnectionString"
        Me.lblSystemDBConnectionString.Size = New System.Drawing.Size(143, 13)
        Me.lblSystemDBConnectionString.TabIndex = 2
        Me.lblSystemDBConnectionString.Text = ">Optionaler Connectionstring"
        '
        'txtSystemDBConnectionString
        '
        Me.txtSystemDBConnectionString.Location = New System.Drawing.Point(215, 126)
        Me.txtSystemDBConnectionString.Name = "txtSystemDBConnectionString"
        Me.txtSystemDBConnectionString.Size = New System.Drawing.Size(278, 20)
        Me.txtSystemDBConnectionString.TabIndex = 4
        '
        'gbxSystemDB
        '
        Me.gbxSystemDB.Controls.Add(Me.txtSystemAdminName)
        Me.gbxSystemDB.Controls.Add(Me.txtSystemAdminPWD)
        Me.gbxSystemDB.Controls.Add(Me.cmdBrowseSystemDBPath)
        Me.gbxSystemDB.Controls.Add(Me.txtSystemDBConnectionString)
        Me.gbxSystemDB.Controls.Add(Me.txtSystemDBPath)
        Me.gbxSystemDB.Controls.Add(Me.txtSystemDBPWD)
        Me.gbxSystemDB.Controls.Add(Me.lblSystemDBPath)
        Me.gbxSystemDB.Controls.Add(Me.lblSystemDBPWD)
        Me.gbxSystemDB.Controls.Add(Me.optSystemDBPathUserdefined)
        Me.gbxSystemDB.Controls.Add(Me.lblSystemAdminName)
        Me.gbxSystemDB.Controls.Add(Me.optSystemDBPathStandard)
        Me.gbxSystemDB.Controls.Add(Me.lblSystemDBConnectionString)
        Me.gbxSystemDB.Controls.Add(Me.lblSystemAdminPWD)
        Me.gbxSystemDB.Location = New System.Drawing.Point(3, 3)
        Me.gbxSystemDB.Name = "gbxSystemDB"
        Me.gbxSystemDB.Size = New System.Drawing.Size(503, 206)
        Me.gbxSystemDB.TabIndex = 5
        Me.gbxSystemDB.TabStop = False
        Me.gbxSystemDB.Text = ">Systemdatenbank"
        '
        'gbxDataDB
        '
        Me.gbxDataDB.Controls.Add(Me.TextBox3)
        Me.gbxDataDB.Controls.Add(Me.Label1)
        Me.gbxDataDB.Controls.Add(Me.Button1)
        Me.gbxDataDB.Controls.Add(Me.RadioButton1)
        Me.gbxDataDB.Controls.Add(Me.RadioButton2)
        Me.gbxDataDB.Controls.Add(Me.TextBox2)
        Me.gbxDataDB.Controls.Add(Me.Label2)
        Me.gbxDataDB.Controls.Add(Me.TextBox1)
        Me.gbxDataDB.Controls.Add(Me.Label3)
        Me.gbxDataDB.Location = New System.Drawing.Point(3, 215)
        Me.gbxDataDB.Name = "gbxDataDB"
        Me.gbxDataDB.Size = New System.Drawing.Size(503, 155)
        Me.gbxDataDB.TabIndex = 6
        Me.gbxDataDB.TabStop = False
        Me.gbxDataDB.Text = ">Datendatenbank"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(32, 127)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(143, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = ">Optionaler Connectionstring"
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(49, 33)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(159, 17)
        Me.RadioButton1.TabIndex = 3
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = ">Installationspfad (Standard)"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(49, 50)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(110, 17)
        Me.RadioButton2.TabIndex = 3
        Me.RadioButton2.Text = ">Benutzerdefiniert"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(32, 101)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(162, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = ">Passwort der Systemdatenbank"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(32, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(141, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = ">Pfad der Systemdatenbank"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(215, 98)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(278, 20)
        Me.TextBox1.TabIndex = 4
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(71, 71)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(392, 20)
        Me.TextBox2.TabIndex = 1
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(215, 124)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(278, 20)
        Me.TextBox3.TabIndex = 4
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(469, 71)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(24, 23)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "..."
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ctrlDBConfigurationAccess
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gbxDataDB)
        Me.Controls.Add(Me.gbxSystemDB)
        Me.Name = "ctrlDBConfigurationAccess"
        Me.Size = New System.Drawing.Size(516, 380)
        Me.gbxSystemDB.ResumeLayout(False)
        Me.gbxSystemDB.PerformLayout()
        Me.gbxDataDB.ResumeLayout(False)
        Me.gbxDataDB.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdBrowseSystemDBPath As System.Windows.Forms.Button
    Friend WithEvents txtSystemDBPath As System.Windows.Forms.TextBox
    Friend WithEvents lblSystemDBPath As System.Windows.Forms.Label
    Friend WithEvents optSystemDBPathStandard As System.Windows.Forms.RadioButton
    Friend WithEvents optSystemDBPathUserdefined As System.Windows.Forms.RadioButton
    Friend WithEvents lblSystemAdminName As System.Windows.Forms.Label
    Friend WithEvents txtSystemAdminName As System.Windows.Forms.TextBox
    Friend WithEvents lblSystemAdminPWD As System.Windows.Forms.Label
    Friend WithEvents txtSystemAdminPWD As System.Windows.Forms.TextBox
    Friend WithEvents lblSystemDBPWD As System.Windows.Forms.Label
    Friend WithEvents txtSystemDBPWD As System.Windows.Forms.TextBox
    Friend WithEvents lblSystemDBConnectionString As System.Windows.Forms.Label
    Friend WithEvents txtSystemDBConnectionString As System.Windows.Forms.TextBox
    Friend WithEvents gbxSystemDB As System.Windows.Forms.GroupBox
    Friend WithEvents gbxDataDB As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
End Namespace
