' Provides a dialog that finds stored links by name or path and rewrites part of their path text
' in the database. A search fills the list with links the current user may edit or fully control,
' and copies the search text into the find box. Replace then applies a case-insensitive substring
' replacement to the selected rows or to every listed row, writes each result back through
' UpdateLink, and reruns the search to refresh the list. All captions and messages come from the
' language store, keyed by form name and a numeric index.
Imports ch.daltador.utils
Imports ch.daltador.utils.Xml
Imports ch.daltador.utils.Xml.Languages
Imports ch.daltador.utils.Log
Imports ch.daltador.utils.Log.Error
Imports KnowHowDB.DB.Common
Imports KnowHowDB.Model
Imports KnowHowDB.Model.DB
Imports KnowHowDB.DB

Namespace View.Forms
Public Class frmReplaceLinkPath

#Region "Member Variables"
    Dim m_ILogError As ILogError
    Dim m_ILanguages As ILanguages
    Dim m_IDBSystem As IDBSystem
    Dim m_IDBData As IDBData
    ''' <summary>
    ''' Sort state for lstLinks: created in FormLoad, detached and restored around each refill in
    ''' cmdSearch_Click, and changed by header clicks.
    ''' </summary>
    Dim lvwColumnSorter As ch.daltador.utils.Divers.clsListViewColumSorter

#End Region

#Region "Constants"
    ''' <summary>
    ''' Indices passed with Me.Name to GetLanguageText; each selects the text for one caption,
    ''' column header, option or message box.
    ''' </summary>
    Const i_frm_TITLE As Short = 0
    Const i_msg_NOTHING_SELECTED_PROMPT As Short = 1
    Const i_msg_ASK_REPLACE_PROMPT As Short = 2
    Const i_msg_REPLACED_ITEMS As Short = 3
    Const i_cmd_CLOSE As Short = 4
    Const i_cmd_REPLACE As Short = 5
    Const i_cmd_SEARCH As Short = 6
    Const i_tab_CHANGELINKPATH As Short = 7
    Const i_clmhdr_LINKID As Short = 8
    Const i_clmhdr_LINKNAME As Short = 9
    Const i_clmhdr_LINKPATH As Short = 10
    Const i_lbl_EXAMPLE As Short = 11
    Const i_lbl_REPLACETEXT As Short = 12
    Const i_lbl_REPLACETEXTEXAMPLE As Short = 13
    Const i_lbl_SEARCHLINKNAMEORPATH As Short = 14
    Const i_lbl_SEARCHRESULTS As Short = 15
    Const i_lbl_SEARCHTEXT As Short = 16
    Const i_lbl_SEARCHTEXTEXAMPLE As Short = 17
    Const i_opt_JUSTSELECTED As Short = 18
    Const i_opt_REPLACEALL As Short = 19

#End Region

#Region "   Enums"

#End Region

#Region "Constructor"

    ''' <summary>
    ''' The logger and language store are set before FormLoad because SetLanguageText and every
    ''' error handler use them; IDBData serves the search, authorization and update calls.
    ''' </summary>
    Public Sub New(ByRef IDBSystem As IDBSystem, ByRef IDBData As IDBData)
        MyBase.New()

        '--- Dieser Aufruf ist für Windows Form-Designer erforderlich.
        InitializeComponent()

        '--- Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_ILogError = clsLogError.GetInstance
        m_ILanguages = clsXmlLanguages.GetInstance
        m_IDBSystem = IDBSystem
        m_IDBData = IDBData
        If (clsMain.ApplicationIcon IsNot Nothing) Then Me.Icon = clsMain.ApplicationIcon
        FormLoad()
    End Sub

#End Region

#Region "Form-Loading and -Controls"
    ''' <summary>
    ''' Wird durchlaufen, sobald das Formular geladen wird.
    ''' </summary>
    ''' <remarks>
    ''' Diese Funktion
    ''' <list type="bullet">
    ''' <item>Übersetztder Windows-Controls.</item>
    ''' </list>
    ''' Es wird kein Wert zurückgegeben.
    ''' </remarks>
    Private Sub FormLoad()
        Try
            SetLanguageText()
            lvwColumnSorter = New ch.daltador.utils.Divers.clsListViewColumSorter("")
            ' Once attached, the list sorts through this sorter; ColumnClick only changes its
            ' column and order and then calls Sort.
            Me.lstLinks.ListViewItemSorter = lvwColumnSorter
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "FormLoad", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub SetLanguageText()
        Try
            ' Every caption is looked up by this form's name plus its index constant, so renaming
            ' the form changes which language entries are read.
            Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_frm_TITLE)
            Me.cmdClose.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_CLOSE)
            Me.cmdReplace.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_REPLACE)
            Me.cmdSearch.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_SEARCH)
            Me.tabChangeLinkPath.Text = m_ILanguages.GetLanguageText(Me.Name, i_tab_CHANGELINKPATH)
            Me.clmhdrLinkID.Text = m_ILanguages.GetLanguageText(Me.Name, i_clmhdr_LINKID)
            Me.clmhdrLinkName.Text = m_ILanguages.GetLanguageText(Me.Name, i_clmhdr_LINKNAME)
            Me.clmhdrLinkPath.Text = m_ILanguages.GetLanguageText(Me.Name, i_clmhdr_LINKPATH)
            Me.lblExample.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_EXAMPLE)
            Me.lblReplaceText.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_REPLACETEXT)
            Me.lblReplaceTextExample.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_REPLACETEXTEXAMPLE)
            Me.lblSearchLinkNameOrPath.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_SEARCHLINKNAMEORPATH)
            Me.lblSearchResults.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_SEARCHRESULTS)
            Me.lblSearchText.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_SEARCHTEXT)
            Me.lblSearchTextExample.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_SEARCHTEXTEXAMPLE)
            Me.optJustSelected.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_JUSTSELECTED)
            Me.optReplaceAll.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_REPLACEALL)
            Me.Refresh()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region "Actions"

    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        Try
            Dim lResearchedLinks As List(Of modLinks)
            lResearchedLinks = New List(Of modLinks)
            ' SearchLinks fills the list passed in; when it returns False the current rows and the
            ' find box stay as they were.
            If m_IDBData.SearchLinks(Me.txtSearch.Text, lResearchedLinks) Then
                Dim lvwFolderItem As ListViewItem
                Dim lSortingHolder As Object
                ' The sorter is detached while rows are added so the list is not re-sorted on
                ' every insert; reattaching it sorts the finished list once.
                lSortingHolder = lstLinks.ListViewItemSorter
                Me.lstLinks.ListViewItemSorter = Nothing
                Me.lstLinks.Items.Clear()
                Dim modAuth As modAuthorization = Nothing
                For Each item As modLinks In lResearchedLinks
                    ' A fresh authorization object per link keeps one link's flags from carrying
                    ' over to the next.
                    modAuth = New modAuthorization
                    If m_IDBData.GetMaxAuthorization(item.RecordID, modAuth) Then
                        ' Only links with edit or full rights are listed, and links whose
                        ' authorization lookup fails are skipped, so replacement only ever reaches
                        ' editable links. Column 0 holds the ID and column 2 the path, which the
                        ' replace functions read.
                        If modAuth.AuthorizationEdit Or modAuth.AuthorizationFull Then
                            lvwFolderItem = Me.lstLinks.Items.Add(item.LinkID.ToString)
                            lvwFolderItem.SubItems.Add(item.LinkName)
                            lvwFolderItem.SubItems.Add(item.Location)
                        End If
                    End If
                Next
                Me.lstLinks.ListViewItemSorter = lSortingHolder
                ' The search text becomes the default find text, so searching for a path prefix
                ' and then typing its replacement is enough to run Replace.
                Me.txtReplaceCharacter.Text = Me.txtSearch.Text
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdSearch_Click", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub cmdReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReplace.Click
        Try
            ' Selected-only mode needs at least one selected row; replace-all works on every
            ' listed row even when nothing is selected.
            If Me.lstLinks.SelectedItems.Count = 0 And Me.optJustSelected.Checked = True Then
                MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_NOTHING_SELECTED_PROMPT), MsgBoxStyle.Information, "KnowHowDB")
                Exit Sub
            End If
            If MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_ASK_REPLACE_PROMPT), MsgBoxStyle.Question + MsgBoxStyle.YesNo, "KnowHowDB") = vbYes Then
                Dim iCountReplaced As Integer
                If Me.optJustSelected.Checked Then
                    iCountReplaced = ReplaceJustThis(Me.txtReplaceCharacter.Text, Me.txtReplaceWith.Text, Me.lstLinks)
                Else
                    iCountReplaced = ReplaceAll(Me.txtReplaceCharacter.Text, Me.txtReplaceWith.Text, Me.lstLinks)
                End If
                ' Rerunning the search reloads the paths from the database and resets the find box
                ' to the search text.
                cmdSearch_Click(Nothing, Nothing)
                ' The %1 placeholder in the message is swapped for the count; for example, 3
                ' changed rows put 3 into the message.
                MsgBox(Replace(m_ILanguages.GetLanguageText(Me.Name, i_msg_REPLACED_ITEMS), "%1", iCountReplaced.ToString), MsgBoxStyle.Information, "KnowHowDB")
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdReplace_Click", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub lstLinks_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstLinks.ColumnClick
        Try
            ' Determine whether the column is the same as the last column clicked.
            If e.Column = lvwColumnSorter.SortColumn Then
                ' Reverse the current sort direction for this column.
                If (lvwColumnSorter.Order = SortOrder.Ascending) Then
                    ' A second click on the same column flips the direction; clicking a new column
                    ' always starts ascending.
                    lvwColumnSorter.Order = SortOrder.Descending
                Else
                    lvwColumnSorter.Order = SortOrder.Ascending
                End If
            Else
                ' Set the column number that is to be sorted; default to ascending.
                lvwColumnSorter.SortColumn = e.Column
                lvwColumnSorter.Order = SortOrder.Ascending
            End If

            ' Perform the sort with these new sort options.
            Me.lstLinks.Sort()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstLinks_ColumnClick", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub txtSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    ' Enter in the search box acts like the Search button.
                    cmdSearch_Click(Nothing, Nothing)
                Case Else

            End Select
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "txtSearch_KeyDown", "", True, m_ILogError, ex)
        End Try
    End Sub
    Private Sub txtReplaceWith_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtReplaceWith.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    ' Enter in the replacement box acts like the Replace button, including its
                    ' checks and confirmation.
                    cmdReplace_Click(Nothing, Nothing)
                Case Else

            End Select
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "txtReplaceWith_KeyDown", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub lstLinks_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstLinks.DoubleClick
        Try
            ' Copies the path column of the first selected row into the find box so a whole path
            ' can be edited as find text; with no row selected the index throws and the error goes
            ' to the logger.
            Me.txtReplaceCharacter.Text = Me.lstLinks.SelectedItems(0).SubItems(2).Text
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "lstLinks_DoubleClick", "", True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region "Replacements"
    ''' <summary>
    ''' Rewrites the path of every listed row and returns how many paths actually changed.
    ''' </summary>
    Private Function ReplaceAll(ByVal sFindString As String, _
                                ByVal sReplaceString As String, _
                                ByRef lstLinks As ListView) As Integer
        Try
            Dim iChanged As Integer = 0
            Dim sSearchText As String
            Dim sReplacedText As String
            ' The loop bound reads the parameter while rows are read through Me.lstLinks;
            ' cmdReplace_Click passes Me.lstLinks, so both are the same list.
            For iCount As Integer = 0 To lstLinks.Items.Count - 1
                sSearchText = Me.lstLinks.Items(iCount).SubItems(2).Text
                ' Start is left at its default and Count is the text length, which covers every
                ' occurrence; CompareMethod.Text ignores case. Example: "C:\Docs\a.txt" with find
                ' "c:\docs" and replacement "D:\Archive" gives "D:\Archive\a.txt".
                sReplacedText = Replace(sSearchText, sFindString, sReplaceString, , sSearchText.Length, CompareMethod.Text)
                If (sReplacedText <> sSearchText) Then
                    iChanged += 1
                End If
                ' UpdateLink runs for every row, changed or not, with the ID column text converted
                ' by clsMain.StringToGuid; its result is not checked, and only rows whose text
                ' differed are counted.
                If m_IDBData.UpdateLink(clsMain.StringToGuid(Me.lstLinks.Items(iCount).SubItems(0).Text), sReplacedText) Then
                End If
            Next
            Return iChanged
        Catch ex As Exception
            ' If an exception leaves the loop, the error is logged and the function yields the
            ' Integer default 0, so the message shows 0 even when earlier rows were already
            ' updated.
            clsLogError.ErrorOccured(Me.Name, "ReplaceAll", "", True, m_ILogError, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same replacement as ReplaceAll, but only over the selected rows; cmdReplace_Click ensures at
    ''' least one row is selected before calling it.
    ''' </summary>
    Private Function ReplaceJustThis(ByVal sFindString As String, _
                                     ByVal sReplaceString As String, _
                                     ByRef lstLinks As ListView) As Integer
        Try
            Dim iChanged As Integer = 0
            Dim sSearchText As String
            Dim sReplacedText As String
            For iCount As Integer = 0 To lstLinks.SelectedItems.Count - 1
                sSearchText = Me.lstLinks.SelectedItems(iCount).SubItems(2).Text
                sReplacedText = Replace(sSearchText, sFindString, sReplaceString, , sSearchText.Length, CompareMethod.Text)
                If (sReplacedText <> sSearchText) Then
                    iChanged += 1
                End If
                ' Each selected row's path is written back through UpdateLink, including rows
                ' whose text did not change.
                If m_IDBData.UpdateLink(clsMain.StringToGuid(Me.lstLinks.SelectedItems(iCount).SubItems(0).Text), sReplacedText) Then
                End If
            Next
            Return iChanged
        Catch ex As Exception
            ' An exception here also makes the function yield 0 after logging, regardless of rows
            ' already written.
            clsLogError.ErrorOccured(Me.Name, "ReplaceJustThis", "", True, m_ILogError, ex)
        End Try
    End Function

#End Region

End Class
End Namespace
