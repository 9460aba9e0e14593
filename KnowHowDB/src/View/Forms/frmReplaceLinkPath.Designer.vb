Namespace View.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmReplaceLinkPath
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
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tabChangeLinkPath = New System.Windows.Forms.TabPage
        Me.lblSearchLinkNameOrPath = New System.Windows.Forms.Label
        Me.cmdSearch = New System.Windows.Forms.Button
        Me.txtSearch = New System.Windows.Forms.TextBox
        Me.lstLinks = New System.Windows.Forms.ListView
        Me.clmhdrLinkID = New System.Windows.Forms.ColumnHeader
        Me.clmhdrLinkName = New System.Windows.Forms.ColumnHeader
        Me.clmhdrLinkPath = New System.Windows.Forms.ColumnHeader
        Me.lblSearchResults = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cmdReplace = New System.Windows.Forms.Button
        Me.lblSearchText = New System.Windows.Forms.Label
        Me.lblReplaceText = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.optJustSelected = New System.Windows.Forms.RadioButton
        Me.txtReplaceCharacter = New System.Windows.Forms.TextBox
        Me.txtReplaceWith = New System.Windows.Forms.TextBox
        Me.optReplaceAll = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.lblExample = New System.Windows.Forms.Label
        Me.lblSearchTextExample = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblReplaceTextExample = New System.Windows.Forms.Label
        Me.cmdClose = New System.Windows.Forms.Button
        Me.TabControl1.SuspendLayout()
        Me.tabChangeLinkPath.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabChangeLinkPath)
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.TabControl1.ItemSize = New System.Drawing.Size(95, 18)
        Me.TabControl1.Location = New System.Drawing.Point(4, 5)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(627, 488)
        Me.TabControl1.TabIndex = 50
        '
        'tabChangeLinkPath
        '
        Me.tabChangeLinkPath.BackColor = System.Drawing.SystemColors.Menu
        Me.tabChangeLinkPath.Controls.Add(Me.lblSearchLinkNameOrPath)
        Me.tabChangeLinkPath.Controls.Add(Me.cmdSearch)
        Me.tabChangeLinkPath.Controls.Add(Me.txtSearch)
        Me.tabChangeLinkPath.Controls.Add(Me.lstLinks)
        Me.tabChangeLinkPath.Controls.Add(Me.lblSearchResults)
        Me.tabChangeLinkPath.Controls.Add(Me.GroupBox1)
        Me.tabChangeLinkPath.Location = New System.Drawing.Point(4, 22)
        Me.tabChangeLinkPath.Name = "tabChangeLinkPath"
        Me.tabChangeLinkPath.Size = New System.Drawing.Size(619, 462)
        Me.tabChangeLinkPath.TabIndex = 0
        Me.tabChangeLinkPath.Text = ">Change linkpath"
        Me.tabChangeLinkPath.UseVisualStyleBackColor = True
        '
        'lblSearchLinkNameOrPath
        '
        Me.lblSearchLinkNameOrPath.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblSearchLinkNameOrPath.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSearchLinkNameOrPath.Location = New System.Drawing.Point(8, 8)
        Me.lblSearchLinkNameOrPath.Name = "lblSearchLinkNameOrPath"
        Me.lblSearchLinkNameOrPath.Size = New System.Drawing.Size(288, 16)
        Me.lblSearchLinkNameOrPath.TabIndex = 3
        Me.lblSearchLinkNameOrPath.Text = ">Searching linkname or linkpath:"
        '
        'cmdSearch
        '
        Me.cmdSearch.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSearch.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cmdSearch.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdSearch.Location = New System.Drawing.Point(538, 22)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.Size = New System.Drawing.Size(75, 23)
        Me.cmdSearch.TabIndex = 1
        Me.cmdSearch.Text = ">Search"
        '
        'txtSearch
        '
        Me.txtSearch.Location = New System.Drawing.Point(8, 24)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(524, 21)
        Me.txtSearch.TabIndex = 0
        '
        'lstLinks
        '
        Me.lstLinks.AllowColumnReorder = True
        Me.lstLinks.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmhdrLinkID, Me.clmhdrLinkName, Me.clmhdrLinkPath})
        Me.lstLinks.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lstLinks.FullRowSelect = True
        Me.lstLinks.GridLines = True
        Me.lstLinks.HideSelection = False
        Me.lstLinks.Location = New System.Drawing.Point(4, 72)
        Me.lstLinks.Name = "lstLinks"
        Me.lstLinks.Size = New System.Drawing.Size(612, 221)
        Me.lstLinks.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstLinks.TabIndex = 2
        Me.lstLinks.UseCompatibleStateImageBehavior = False
        Me.lstLinks.View = System.Windows.Forms.View.Details
        '
        'clmhdrLinkID
        '
        Me.clmhdrLinkID.Text = ">LinkID"
        Me.clmhdrLinkID.Width = 0
        '
        'clmhdrLinkName
        '
        Me.clmhdrLinkName.Text = ">Linkname"
        Me.clmhdrLinkName.Width = 100
        '
        'clmhdrLinkPath
        '
        Me.clmhdrLinkPath.Text = ">Linkpath"
        Me.clmhdrLinkPath.Width = 504
        '
        'lblSearchResults
        '
        Me.lblSearchResults.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblSearchResults.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSearchResults.Location = New System.Drawing.Point(8, 53)
        Me.lblSearchResults.Name = "lblSearchResults"
        Me.lblSearchResults.Size = New System.Drawing.Size(208, 16)
        Me.lblSearchResults.TabIndex = 3
        Me.lblSearchResults.Text = ">Searchresults:"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Menu
        Me.GroupBox1.Controls.Add(Me.cmdReplace)
        Me.GroupBox1.Controls.Add(Me.lblSearchText)
        Me.GroupBox1.Controls.Add(Me.lblReplaceText)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.optJustSelected)
        Me.GroupBox1.Controls.Add(Me.txtReplaceCharacter)
        Me.GroupBox1.Controls.Add(Me.txtReplaceWith)
        Me.GroupBox1.Controls.Add(Me.optReplaceAll)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.lblExample)
        Me.GroupBox1.Controls.Add(Me.lblSearchTextExample)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.lblReplaceTextExample)
        Me.GroupBox1.Location = New System.Drawing.Point(4, 299)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(612, 160)
        Me.GroupBox1.TabIndex = 47
        Me.GroupBox1.TabStop = False
        '
        'cmdReplace
        '
        Me.cmdReplace.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdReplace.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cmdReplace.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdReplace.Location = New System.Drawing.Point(534, 107)
        Me.cmdReplace.Name = "cmdReplace"
        Me.cmdReplace.Size = New System.Drawing.Size(72, 23)
        Me.cmdReplace.TabIndex = 4
        Me.cmdReplace.Text = ">Replace"
        '
        'lblSearchText
        '
        Me.lblSearchText.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblSearchText.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSearchText.Location = New System.Drawing.Point(8, 56)
        Me.lblSearchText.Name = "lblSearchText"
        Me.lblSearchText.Size = New System.Drawing.Size(144, 16)
        Me.lblSearchText.TabIndex = 45
        Me.lblSearchText.Text = ">Searchtext:"
        '
        'lblReplaceText
        '
        Me.lblReplaceText.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblReplaceText.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblReplaceText.Location = New System.Drawing.Point(8, 80)
        Me.lblReplaceText.Name = "lblReplaceText"
        Me.lblReplaceText.Size = New System.Drawing.Size(144, 16)
        Me.lblReplaceText.TabIndex = 45
        Me.lblReplaceText.Text = ">Replacetext:"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic)
        Me.Label10.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label10.Location = New System.Drawing.Point(152, 120)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(256, 16)
        Me.Label10.TabIndex = 45
        Me.Label10.Text = "C:\Data\KnowHowDB"
        '
        'optJustSelected
        '
        Me.optJustSelected.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optJustSelected.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.optJustSelected.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optJustSelected.Location = New System.Drawing.Point(8, 32)
        Me.optJustSelected.Name = "optJustSelected"
        Me.optJustSelected.Size = New System.Drawing.Size(304, 16)
        Me.optJustSelected.TabIndex = 1
        Me.optJustSelected.Text = ">Replace selected linkpaths only"
        '
        'txtReplaceCharacter
        '
        Me.txtReplaceCharacter.Location = New System.Drawing.Point(152, 56)
        Me.txtReplaceCharacter.Name = "txtReplaceCharacter"
        Me.txtReplaceCharacter.Size = New System.Drawing.Size(454, 21)
        Me.txtReplaceCharacter.TabIndex = 2
        '
        'txtReplaceWith
        '
        Me.txtReplaceWith.Location = New System.Drawing.Point(152, 80)
        Me.txtReplaceWith.Name = "txtReplaceWith"
        Me.txtReplaceWith.Size = New System.Drawing.Size(454, 21)
        Me.txtReplaceWith.TabIndex = 3
        '
        'optReplaceAll
        '
        Me.optReplaceAll.Checked = True
        Me.optReplaceAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optReplaceAll.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.optReplaceAll.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.optReplaceAll.Location = New System.Drawing.Point(8, 16)
        Me.optReplaceAll.Name = "optReplaceAll"
        Me.optReplaceAll.Size = New System.Drawing.Size(304, 16)
        Me.optReplaceAll.TabIndex = 0
        Me.optReplaceAll.TabStop = True
        Me.optReplaceAll.Text = ">Replace all linkpaths in list"
        '
        'Label1
        '
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(8, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(144, 16)
        Me.Label1.TabIndex = 45
        Me.Label1.Text = "Ersetzen durch:"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic)
        Me.Label11.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label11.Location = New System.Drawing.Point(152, 136)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(256, 16)
        Me.Label11.TabIndex = 45
        Me.Label11.Text = "D:\KnowHowDB"
        '
        'lblExample
        '
        Me.lblExample.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblExample.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblExample.Location = New System.Drawing.Point(8, 104)
        Me.lblExample.Name = "lblExample"
        Me.lblExample.Size = New System.Drawing.Size(100, 16)
        Me.lblExample.TabIndex = 46
        Me.lblExample.Text = ">Example:"
        '
        'lblSearchTextExample
        '
        Me.lblSearchTextExample.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblSearchTextExample.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSearchTextExample.Location = New System.Drawing.Point(8, 120)
        Me.lblSearchTextExample.Name = "lblSearchTextExample"
        Me.lblSearchTextExample.Size = New System.Drawing.Size(144, 16)
        Me.lblSearchTextExample.TabIndex = 45
        Me.lblSearchTextExample.Text = ">Searchtext:"
        '
        'Label7
        '
        Me.Label7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label7.Location = New System.Drawing.Point(8, 120)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(144, 16)
        Me.Label7.TabIndex = 45
        Me.Label7.Text = "Suchen nach"
        '
        'lblReplaceTextExample
        '
        Me.lblReplaceTextExample.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblReplaceTextExample.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblReplaceTextExample.Location = New System.Drawing.Point(8, 136)
        Me.lblReplaceTextExample.Name = "lblReplaceTextExample"
        Me.lblReplaceTextExample.Size = New System.Drawing.Size(144, 16)
        Me.lblReplaceTextExample.TabIndex = 45
        Me.lblReplaceTextExample.Text = ">Replacetext:"
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdClose.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cmdClose.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdClose.Location = New System.Drawing.Point(559, 499)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(72, 23)
        Me.cmdClose.TabIndex = 0
        Me.cmdClose.Text = ">Close"
        '
        'frmReplaceLinkPath
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(643, 534)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmReplaceLinkPath"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmReplaceLinkPath"
        Me.TabControl1.ResumeLayout(False)
        Me.tabChangeLinkPath.ResumeLayout(False)
        Me.tabChangeLinkPath.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tabChangeLinkPath As System.Windows.Forms.TabPage
    Friend WithEvents lblSearchLinkNameOrPath As System.Windows.Forms.Label
    Friend WithEvents cmdSearch As System.Windows.Forms.Button
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents lstLinks As System.Windows.Forms.ListView
    Friend WithEvents clmhdrLinkID As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmhdrLinkName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmhdrLinkPath As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblSearchResults As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdReplace As System.Windows.Forms.Button
    Friend WithEvents lblSearchText As System.Windows.Forms.Label
    Friend WithEvents lblReplaceText As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents optJustSelected As System.Windows.Forms.RadioButton
    Friend WithEvents txtReplaceCharacter As System.Windows.Forms.TextBox
    Friend WithEvents txtReplaceWith As System.Windows.Forms.TextBox
    Friend WithEvents optReplaceAll As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblExample As System.Windows.Forms.Label
    Friend WithEvents lblSearchTextExample As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblReplaceTextExample As System.Windows.Forms.Label
    Friend WithEvents cmdClose As System.Windows.Forms.Button
End Class
End Namespace
