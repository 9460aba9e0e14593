Namespace View.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCreateNewTable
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
        Me.gbxTableSize = New System.Windows.Forms.GroupBox()
        Me.lblRowCount = New System.Windows.Forms.Label()
        Me.lblColumCount = New System.Windows.Forms.Label()
        Me.numRowCount = New System.Windows.Forms.NumericUpDown()
        Me.numColumCount = New System.Windows.Forms.NumericUpDown()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.gbxTableSize.SuspendLayout()
        CType(Me.numRowCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numColumCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbxTableSize
        '
        Me.gbxTableSize.Controls.Add(Me.lblRowCount)
        Me.gbxTableSize.Controls.Add(Me.lblColumCount)
        Me.gbxTableSize.Controls.Add(Me.numRowCount)
        Me.gbxTableSize.Controls.Add(Me.numColumCount)
        Me.gbxTableSize.Location = New System.Drawing.Point(6, 5)
        Me.gbxTableSize.Name = "gbxTableSize"
        Me.gbxTableSize.Size = New System.Drawing.Size(200, 83)
        Me.gbxTableSize.TabIndex = 0
        Me.gbxTableSize.TabStop = False
        Me.gbxTableSize.Text = ">Tabellengrösse"
        '
        'lblRowCount
        '
        Me.lblRowCount.AutoSize = True
        Me.lblRowCount.Location = New System.Drawing.Point(6, 52)
        Me.lblRowCount.Name = "lblRowCount"
        Me.lblRowCount.Size = New System.Drawing.Size(76, 13)
        Me.lblRowCount.TabIndex = 1
        Me.lblRowCount.Text = ">Zeilenanzahl:"
        '
        'lblColumCount
        '
        Me.lblColumCount.AutoSize = True
        Me.lblColumCount.Location = New System.Drawing.Point(6, 26)
        Me.lblColumCount.Name = "lblColumCount"
        Me.lblColumCount.Size = New System.Drawing.Size(83, 13)
        Me.lblColumCount.TabIndex = 1
        Me.lblColumCount.Text = ">Spaltenanzahl:"
        '
        'numRowCount
        '
        Me.numRowCount.Location = New System.Drawing.Point(139, 50)
        Me.numRowCount.Name = "numRowCount"
        Me.numRowCount.Size = New System.Drawing.Size(53, 20)
        Me.numRowCount.TabIndex = 1
        Me.numRowCount.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'numColumCount
        '
        Me.numColumCount.Location = New System.Drawing.Point(139, 24)
        Me.numColumCount.Name = "numColumCount"
        Me.numColumCount.Size = New System.Drawing.Size(53, 20)
        Me.numColumCount.TabIndex = 0
        Me.numColumCount.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(50, 94)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = ">OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(131, 94)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = ">Abbrechen"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmCreateNewTable
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(215, 124)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.gbxTableSize)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCreateNewTable"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = ">Tabelle einfügen"
        Me.gbxTableSize.ResumeLayout(False)
        Me.gbxTableSize.PerformLayout()
        CType(Me.numRowCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numColumCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbxTableSize As System.Windows.Forms.GroupBox
    Friend WithEvents lblRowCount As System.Windows.Forms.Label
    Friend WithEvents lblColumCount As System.Windows.Forms.Label
    Friend WithEvents numRowCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents numColumCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
End Namespace
