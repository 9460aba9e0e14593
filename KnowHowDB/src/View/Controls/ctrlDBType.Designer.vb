Namespace View.Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlDBType
    Inherits System.Windows.Forms.UserControl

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
        Me.optDBAccess = New System.Windows.Forms.RadioButton()
        Me.optDBSQLServer = New System.Windows.Forms.RadioButton()
        Me.lblSelectDBTypeTitle = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'optDBAccess
        '
        Me.optDBAccess.AutoSize = True
        Me.optDBAccess.Checked = True
        Me.optDBAccess.Location = New System.Drawing.Point(33, 22)
        Me.optDBAccess.Name = "optDBAccess"
        Me.optDBAccess.Size = New System.Drawing.Size(85, 17)
        Me.optDBAccess.TabIndex = 0
        Me.optDBAccess.TabStop = True
        Me.optDBAccess.Text = ">MS Access"
        Me.optDBAccess.UseVisualStyleBackColor = True
        '
        'optDBSQLServer
        '
        Me.optDBSQLServer.AutoSize = True
        Me.optDBSQLServer.Location = New System.Drawing.Point(33, 45)
        Me.optDBSQLServer.Name = "optDBSQLServer"
        Me.optDBSQLServer.Size = New System.Drawing.Size(86, 17)
        Me.optDBSQLServer.TabIndex = 0
        Me.optDBSQLServer.Text = ">SQL Server"
        Me.optDBSQLServer.UseVisualStyleBackColor = True
        '
        'lblSelectDBTypeTitle
        '
        Me.lblSelectDBTypeTitle.AutoSize = True
        Me.lblSelectDBTypeTitle.Location = New System.Drawing.Point(20, 6)
        Me.lblSelectDBTypeTitle.Name = "lblSelectDBTypeTitle"
        Me.lblSelectDBTypeTitle.Size = New System.Drawing.Size(154, 13)
        Me.lblSelectDBTypeTitle.TabIndex = 1
        Me.lblSelectDBTypeTitle.Text = ">Auswahl des Datenbanktypes"
        '
        'ctrlDBType
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblSelectDBTypeTitle)
        Me.Controls.Add(Me.optDBSQLServer)
        Me.Controls.Add(Me.optDBAccess)
        Me.Name = "ctrlDBType"
        Me.Size = New System.Drawing.Size(343, 113)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents optDBAccess As System.Windows.Forms.RadioButton
    Friend WithEvents optDBSQLServer As System.Windows.Forms.RadioButton
    Friend WithEvents lblSelectDBTypeTitle As System.Windows.Forms.Label

End Class
End Namespace
