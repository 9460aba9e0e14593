Namespace View.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHistory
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
        Me.lchHistoryID = New System.Windows.Forms.ColumnHeader
        Me.lchTitle = New System.Windows.Forms.ColumnHeader
        Me.lchUserName = New System.Windows.Forms.ColumnHeader
        Me.lchInsertDate = New System.Windows.Forms.ColumnHeader
        Me.lchModifiedBy = New System.Windows.Forms.ColumnHeader
        Me.lchModifiedDate = New System.Windows.Forms.ColumnHeader
        Me.SuspendLayout()
        '
        'lstListView
        '
        Me.lstListView.AllowColumnReorder = True
        Me.lstListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lchHistoryID, Me.lchTitle, Me.lchUserName, Me.lchInsertDate, Me.lchModifiedBy, Me.lchModifiedDate})
        Me.lstListView.FullRowSelect = True
        Me.lstListView.HideSelection = False
        Me.lstListView.Location = New System.Drawing.Point(21, 23)
        Me.lstListView.Name = "lstListView"
        Me.lstListView.Size = New System.Drawing.Size(762, 306)
        Me.lstListView.TabIndex = 1
        Me.lstListView.UseCompatibleStateImageBehavior = False
        Me.lstListView.View = System.Windows.Forms.View.Details
        '
        'lchHistoryID
        '
        Me.lchHistoryID.Text = ">HistoryID"
        Me.lchHistoryID.Width = 0
        '
        'lchTitle
        '
        Me.lchTitle.Text = ">Title"
        Me.lchTitle.Width = 200
        '
        'lchUserName
        '
        Me.lchUserName.Text = ">Erstellt von"
        Me.lchUserName.Width = 100
        '
        'lchInsertDate
        '
        Me.lchInsertDate.Text = ">Erstellt am"
        Me.lchInsertDate.Width = 100
        '
        'lchModifiedBy
        '
        Me.lchModifiedBy.Text = ">Geändert von"
        Me.lchModifiedBy.Width = 100
        '
        'lchModifiedDate
        '
        Me.lchModifiedDate.Text = ">Geändert am"
        Me.lchModifiedDate.Width = 100
        '
        'frmHistory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(878, 454)
        Me.ControlBox = False
        Me.Controls.Add(Me.lstListView)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmHistory"
        Me.Text = "frmHistory"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstListView As System.Windows.Forms.ListView
    Friend WithEvents lchTitle As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchUserName As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchInsertDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchModifiedBy As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchModifiedDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents lchHistoryID As System.Windows.Forms.ColumnHeader
End Class
End Namespace
