' Shows a month calendar and hands the chosen date back through a list that the caller passes in.
' The constructor keeps that list, sets the icon and loads the form's texts from the language
' source. The accept button replaces the list's contents with the selected day. On closing, an
' empty list gets DateTime.MinValue, so the caller always finds at least one entry.
Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Languages
Namespace View.Forms
''' <summary>
''' Dialog to select a date
''' click on a date to select
''' </summary>
Public Class frmInsertDate
    Private m_ILogError As ILogError
    Private m_ILanguages As ILanguages

    ''' <summary>
    ''' Holds the caller's own list object, so changes made here are what the caller reads after the
    ''' dialog closes.
    ''' </summary>
    Private m_dDate As List(Of Date)
    ''' <summary>
    ''' Language
    ''' </summary>
    Private Const i_frm_TITLE As Int16 = 0
    ''' <summary>
    ''' Index used with the form name to look up the accept button's caption, as index 0 does for
    ''' the title.
    ''' </summary>
    Private Const i_cmd_ACCEPTDATE As Int16 = 1

    Public Sub New(ByRef dDate As List(Of Date))

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        m_ILogError = clsLogError.GetInstance()
        m_ILanguages = clsXmlLanguages.GetInstance()

        m_dDate = dDate

        ' Add any initialization after the InitializeComponent() call.
        If Not clsMain.ApplicationIcon Is Nothing Then
            Me.Icon = clsMain.ApplicationIcon
        End If
        
        Me.FormLoad()
    End Sub

    ''' <summary>
    ''' Set language and so on
    ''' </summary>
    Private Sub FormLoad()
        Try
            Me.SetLanguageText()
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "FormLoad", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub SetLanguageText()
        Try
            Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_frm_TITLE)

            Me.cmdAcceptDate.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_ACCEPTDATE)

            Me.Refresh()
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "SetLanguageText", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub cmdAcceptDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAcceptDate.Click
        Try
            ' Clearing first leaves exactly one date, even if the caller's list already had
            ' entries.
            Me.m_dDate.Clear()
            ' SelectionStart is the first day of the selected range, and .Date drops any time
            ' part.
            Me.m_dDate.Add(Me.MonthCalendar1.SelectionStart.Date)

            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "cmdAcceptDate_Click", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub frmInsertDate_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Runs when the form closes without an accepted date, and the list was empty when
            ' passed in.
            If Me.m_dDate.Count = 0 Then
                Me.m_dDate.Add(System.DateTime.MinValue)
            End If
            ' The result is OK even when the user just closes the window, so only the list shows
            ' whether a date was picked.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            clsLogError.ErrorOccured(MyBase.Name, "frmInsertDate_FormClosing", "", True, m_ILogError, ex)
        End Try

    End Sub
End Class
End Namespace
