Namespace View.Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlVersionType
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.optMultiUserVersion = New System.Windows.Forms.RadioButton
        Me.optSingleUserVersion = New System.Windows.Forms.RadioButton
        Me.lblChooseVersionType = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'optMultiUserVersion
        '
        Me.optMultiUserVersion.AutoSize = True
        Me.optMultiUserVersion.Location = New System.Drawing.Point(20, 52)
        Me.optMultiUserVersion.Name = "optMultiUserVersion"
        Me.optMultiUserVersion.Size = New System.Drawing.Size(111, 17)
        Me.optMultiUserVersion.TabIndex = 0
        Me.optMultiUserVersion.Text = ">Mehrplatzversion"
        Me.optMultiUserVersion.UseVisualStyleBackColor = True
        '
        'optSingleUserVersion
        '
        Me.optSingleUserVersion.AutoSize = True
        Me.optSingleUserVersion.Checked = True
        Me.optSingleUserVersion.Location = New System.Drawing.Point(20, 29)
        Me.optSingleUserVersion.Name = "optSingleUserVersion"
        Me.optSingleUserVersion.Size = New System.Drawing.Size(115, 17)
        Me.optSingleUserVersion.TabIndex = 0
        Me.optSingleUserVersion.TabStop = True
        Me.optSingleUserVersion.Text = ">Einzelplatzversion"
        Me.optSingleUserVersion.UseVisualStyleBackColor = True
        '
        'lblChooseVersionType
        '
        Me.lblChooseVersionType.AutoSize = True
        Me.lblChooseVersionType.Location = New System.Drawing.Point(17, 13)
        Me.lblChooseVersionType.Name = "lblChooseVersionType"
        Me.lblChooseVersionType.Size = New System.Drawing.Size(167, 13)
        Me.lblChooseVersionType.TabIndex = 1
        Me.lblChooseVersionType.Text = ">Bitte wählen Sie den Versionstyp"
        '
        'ctrlVersionType
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblChooseVersionType)
        Me.Controls.Add(Me.optSingleUserVersion)
        Me.Controls.Add(Me.optMultiUserVersion)
        Me.Name = "ctrlVersionType"
        Me.Size = New System.Drawing.Size(272, 89)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents optMultiUserVersion As System.Windows.Forms.RadioButton
    Friend WithEvents optSingleUserVersion As System.Windows.Forms.RadioButton
    Friend WithEvents lblChooseVersionType As System.Windows.Forms.Label

End Class
End Namespace
