Namespace View.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLinks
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
        Me.lstListView = New System.Windows.Forms.ListView
        Me.lchName = New System.Windows.Forms.ColumnHeader
        Me.lchLocation = New System.Windows.Forms.ColumnHeader
        Me.lchDescription = New System.Windows.Forms.ColumnHeader
        Me.lchNumber = New System.Windows.Forms.ColumnHeader
        Me.SuspendLayout()
        '
        'lstListView
        '
        Me.lstListView.AllowColumnReorder = True
        Me.lstListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lchName, Me.lchLocation, Me.lchDescription, Me.lchNumber})
        Me.lstListView.FullRowSelect = True
        Me.lstListView.HideSelection = False
        Me.lstListView.Location = New System.Drawing.Point(12, 12)
        Me.lstListView.Name = "lstListView"
        Me.lstListView.Size = New System.Drawing.Size(560, 240)
        Me.lstListView.TabIndex = 0
        Me.lstListView.UseCompatibleStateImageBehavior = False
        Me.lstListView.View = System.Windows.Forms.View.Details
        '
        'lchName
        '
        Me.lchName.Text = ">Name"
        Me.lchName.Width = 150
        '
        'lchLocation
        '
        Me.lchLocation.Text = ">Ort"
        Me.lchLocation.Width = 250
        '
        'lchDescription
        '
        Me.lchDescription.Text = ">Beschreibung"
        Me.lchDescription.Width = 150
        '
        'lchNumber
        '
        Me.lchNumber.Text = ">Nummer"
        Me.lchNumber.Width = 60
        '
        'frmLinks
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 264)
        Me.ControlBox = False
        Me.Controls.Add(Me.lstListView)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmLinks"
        Me.Text = "frmLinks"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstListView As System.Windows.Forms.ListView
    Friend WithEvents lchName As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchLocation As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchDescription As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchNumber As System.Windows.Forms.ColumnHeader
End Class
End Namespace
