Namespace View.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPictureFormat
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
        Me.lblPictureFormat = New System.Windows.Forms.Label
        Me.cboPictureFileFormat = New System.Windows.Forms.ComboBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblPictureFormat
        '
        Me.lblPictureFormat.Location = New System.Drawing.Point(3, 20)
        Me.lblPictureFormat.Name = "lblPictureFormat"
        Me.lblPictureFormat.Size = New System.Drawing.Size(250, 19)
        Me.lblPictureFormat.TabIndex = 0
        Me.lblPictureFormat.Text = ">Picture format"
        '
        'cboPictureFileFormat
        '
        Me.cboPictureFileFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPictureFileFormat.FormattingEnabled = True
        Me.cboPictureFileFormat.Items.AddRange(New Object() {".jpg", ".bmp", ".wmf", ".png"})
        Me.cboPictureFileFormat.Location = New System.Drawing.Point(259, 20)
        Me.cboPictureFileFormat.Name = "cboPictureFileFormat"
        Me.cboPictureFileFormat.Size = New System.Drawing.Size(75, 21)
        Me.cboPictureFileFormat.TabIndex = 0
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(259, 47)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = ">OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'frmPictureFormat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(346, 78)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cboPictureFileFormat)
        Me.Controls.Add(Me.lblPictureFormat)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPictureFormat"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = ">File"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblPictureFormat As System.Windows.Forms.Label
    Friend WithEvents cboPictureFileFormat As System.Windows.Forms.ComboBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
End Class
End Namespace
