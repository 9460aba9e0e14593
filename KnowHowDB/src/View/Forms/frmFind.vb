' Runs a find-and-replace dialog over a TX Text Control editor passed in by the caller. The
' constructor stores the editor and the requested start tab and loads the localized captions. The
' first paint then shows that tab and focuses its search box. The Find, Replace and Replace All
' buttons all go through FindNext, which searches from the shared offset m_iFindStart and moves it
' past each hit; a miss resets it to 0. The two search boxes mirror each other, so both tabs
' search for the same term.
Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Languages

Namespace View.Forms
Public Class frmFind

#Region "Members"

    Private m_ILogError As ILogError
    Private m_ILanguages As ILanguages
    ''' <summary>
    ''' Tab to show on open: 0 shows Find, 1 shows Replace, and any other value falls back to Find.
    ''' </summary>
    Private m_iOpenTab As Integer = 0

    Private m_txTextControl As TXTextControl.TextControl
    ''' <summary>
    ''' Character offset where the next search starts, shared by FindNext and both replace handlers;
    ''' a miss sets it back to 0, so the next search begins again at the top of the document.
    ''' </summary>
    Private m_iFindStart As Integer = 0
    ''' <summary>
    ''' Set after the first paint so that the tab selection and focus run only once, not on every
    ''' repaint.
    ''' </summary>
    Private m_bPaintOnlyAfterLoad As Boolean = False

#End Region

#Region "Constants"

    'Languages
    '---------
    Const i_frm_TITLE As Int16 = 0
    ''' <summary>
    ''' Caption ids passed with Me.Name to GetLanguageText; each number picks one text for this
    ''' form.
    ''' </summary>
    Const i_tab_FIND As Int16 = 1
    Const i_tab_REPLACE As Int16 = 2
    Const i_lbl_FINDONFIND As Int16 = 3
    Const i_gbx_OPTIONS As Int16 = 4
    Const i_chk_CASESENSITIVE As Int16 = 5
    Const i_chk_WHOLEWORD As Int16 = 6
    Const i_cmd_FINDONFIND As Int16 = 7
    Const i_cmd_CANCELONFIND As Int16 = 8
    Const i_lbl_FINDONREPLACE As Int16 = 9
    Const i_lbl_REPLACEONREPLACE As Int16 = 10
    Const i_cmd_REPLACEALLONREPLACE As Int16 = 11
    Const i_cmd_REPLACEONREPLACE As Int16 = 12
    Const i_cmd_CANCELONREPLACE As Int16 = 13
    Const i_cmd_FINDONREPLACE As Int16 = 14

#End Region

#Region "New"

    Public Sub New(ByVal iOpenTab As Integer, ByRef txTextControl As TXTextControl.TextControl)
        MyBase.New()
        InitializeComponent()

        'Instantiate the logging class
        m_ILogError = clsLogError.GetInstance
        'Instantiate the languages class
        m_ILanguages = clsXmlLanguages.GetInstance

        'Assign parameters
        m_iOpenTab = iOpenTab
        m_txTextControl = txTextControl

        ' Add Exclamation (ApplicationIcon) to the formular
        If Not clsMain.ApplicationIcon Is Nothing Then
            Me.Icon = clsMain.ApplicationIcon
        End If

        ' Runs after InitializeComponent, so the controls exist when their captions are assigned,
        ' before the form is shown.
        FormLoad()
    End Sub

#End Region

#Region "Form"

    Private Sub FormLoad()
        Try
            SetLanguageText()
            ' Cleared here so that the first Paint event performs the tab selection.
            m_bPaintOnlyAfterLoad = False
            ' FindNext builds its options from the case-sensitive box alone, so this option stays
            ' hidden.
            chkWholeWord.Visible = False
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "FormLoad", , True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub frmFind_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Try
            ' The tab choice waits for the first paint because Focus only takes effect on a
            ' visible control.
            If Not m_bPaintOnlyAfterLoad Then
                Select Case m_iOpenTab
                    Case 0
                        TabControl1.SelectedIndex = 0
                        txtFindOnFind.Focus()
                    Case 1
                        TabControl1.SelectedIndex = 1
                        txtFindOnReplace.Focus()
                    Case Else
                        TabControl1.SelectedIndex = 0
                        txtFindOnFind.Focus()
                End Select
                m_bPaintOnlyAfterLoad = True ' don't do that in te formload!
            End If
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "frmFind_Paint", , True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub SetLanguageText()
        Try
            Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_frm_TITLE)

            TabFind.Text = m_ILanguages.GetLanguageText(Me.Name, i_tab_FIND)
            TabReplace.Text = m_ILanguages.GetLanguageText(Me.Name, i_tab_REPLACE)

            lblFindOnFind.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_FINDONFIND)

            gbxOptions.Text = m_ILanguages.GetLanguageText(Me.Name, i_gbx_OPTIONS)
            chkCaseSensitive.Text = m_ILanguages.GetLanguageText(Me.Name, i_chk_CASESENSITIVE)
            chkWholeWord.Text = m_ILanguages.GetLanguageText(Me.Name, i_chk_WHOLEWORD)

            cmdFindOnFind.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_FINDONFIND)
            cmdCancelOnFind.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_CANCELONFIND)

            lblFindOnReplace.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_FINDONREPLACE)
            lblReplaceOnReplace.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_REPLACEONREPLACE)

            cmdReplaceAllOnReplace.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_REPLACEALLONREPLACE)
            cmdReplaceOnReplace.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_REPLACEONREPLACE)
            cmdCancelOnReplace.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_CANCELONREPLACE)
            cmdFindOnReplace.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_FINDONREPLACE)

            ' Repaints the form so the new captions appear at once.
            Me.Refresh()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SetLanguageText", , True, m_ILogError, ex)
        End Try
    End Sub

#End Region

    Private Sub cmdCancelOnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelOnFind.Click
        Try
            Me.Close()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdCancelOnFind_Click", , True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub cmdCancelOnReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelOnReplace.Click
        Try
            Me.Close()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdCancelOnReplace_Click", , True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub cmdFindOnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFindOnFind.Click
        Try
            FindNext()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdFindOnFind_Click", , True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub cmdFindOnReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFindOnReplace.Click
        Try
            FindNext()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdFindOnReplace_Click", , True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub cmdReplaceOnReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReplaceOnReplace.Click
        Try
            ' Replaces only when text is selected, normally the hit left by the previous FindNext;
            ' with no selection, a click just searches.
            If m_txTextControl.Selection.Length > 0 Then
                ' The offset is computed before the replacement changes the selection. Example: a
                ' hit at 10 replaced by "abc" makes the next search start at 13, so the inserted
                ' text is not searched again.
                m_iFindStart = m_txTextControl.Selection.Start + txtReplaceOnReplace.Text.Length
                m_txTextControl.Selection.Text = txtReplaceOnReplace.Text
            End If
            FindNext()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdReplaceOnReplace_Click", , True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Restarts at offset 0 and replaces hit after hit until FindNext returns -1, either at the end
    ''' of the document or after an error.
    ''' </summary>
    Private Sub cmdReplaceAllOnReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReplaceAllOnReplace.Click
        Try
            Dim iPos As Integer
            Dim bIsFinished As Boolean
            m_iFindStart = 0
            iPos = 0
            bIsFinished = False

            Do Until bIsFinished
                iPos = Me.FindNext()
                If iPos = -1 Then
                    bIsFinished = True
                Else
                    m_txTextControl.Selection.Text = txtReplaceOnReplace.Text
                    ' Skips past the inserted text. Example: a hit at 4 replaced by "xy" makes the
                    ' search continue at 6. Without this, replacing "a" with "aa" would match its
                    ' own output and never finish.
                    m_iFindStart = iPos + txtReplaceOnReplace.Text.Length
                End If
            Loop
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdReplaceAllOnReplace_Click", , True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub txtFindOnFind_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFindOnFind.TextChanged
        Try
            ' Keeps the Replace tab's search box equal to this one, so both tabs search for the
            ' same term.
            txtFindOnReplace.Text = txtFindOnFind.Text
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "txtFindOnFind_TextChanged", , True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub txtFindOnReplace_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFindOnReplace.TextChanged
        Try
            ' Mirrors the Find tab's box the other way, because FindNext reads only txtFindOnFind.
            txtFindOnFind.Text = txtFindOnReplace.Text
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "txtFindOnReplace_TextChanged", , True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the position of the hit or -1. It leaves the hit selected in the editor for the
    ''' replace handlers, and any exception is logged and reported as -1.
    ''' </summary>
    Private Function FindNext() As Integer
        Try
            Dim findoptions As TXTextControl.FindOptions
            Dim iFindPos As Integer = 0

            m_txTextControl.Focus()

            ' NoMessageBox keeps the search silent; the end of the document is reported only
            ' through the -1 result.
            findoptions = TXTextControl.FindOptions.NoMessageBox
            If chkCaseSensitive.Checked Then
                findoptions = findoptions Or TXTextControl.FindOptions.MatchCase
            End If

            ' Reads txtFindOnFind on both tabs, which works because the two search boxes are kept
            ' identical.
            iFindPos = m_txTextControl.Find(txtFindOnFind.Text, m_iFindStart, findoptions)
            If iFindPos = -1 Then
                ' reached last search position without finding any more occurrences
                m_iFindStart = 0
                ' Clears the selection so that a following Replace click finds nothing selected
                ' and only searches again.
                m_txTextControl.Selection.Length = 0
            Else
                ' Example: a 5-character hit at 20 sets the next start to 25, just after the
                ' match.
                m_iFindStart = iFindPos + m_txTextControl.Selection.Length
            End If

            Return iFindPos

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "FindNext", , True, m_ILogError, ex)
            Return -1
        End Try
    End Function

End Class
End Namespace
