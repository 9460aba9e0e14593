' Sets up a small dialog for deleting stored history items up to a date the user picks. The
' constructor keeps the database interfaces it is given and fetches shared logging and language
' services. On load, every caption is filled from the language service, keyed by the form's Name
' and a numeric id. The picker then starts 30 days back. The delete button asks for confirmation
' before passing the picked date to the data layer. Each handler logs exceptions through
' clsLogError instead of letting them escape.
Imports KnowHowDB.DB.Common
Imports ch.daltador.utils.Log
Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Languages

Namespace View.Forms
Public Class frmHistoryTool

#Region "Declarations"

    'Private declarations
    Private m_ILogError As ILogError
    Private m_ILanguages As ILanguages
    Private m_IDBData As IDBData
    Private m_IDBSystem As IDBSystem

    'Default language constants
    Private Const i_frm_TITLE_ID As Short = 0
    ''' <summary>
    ''' Each id is paired with Me.Name to look up a text, so renaming the form changes every lookup.
    ''' Id 5 is read only when the delete button is clicked.
    ''' </summary>
    Private Const i_cmd_OK_ID As Short = 1
    Private Const i_gbx_DELETE_ID As Short = 2
    Private Const i_lbl_DELETEHISTORY_ID As Short = 3
    Private Const i_cmd_DELETEHISTORY_ID As Short = 4
    Private Const i_msg_DELETE_ID As Short = 5

#End Region

#Region "Constructor"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub New(ByRef IDBSystem As IDBSystem, ByRef IDBData As IDBData)

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Logging and language services are shared instances, while the database interfaces are
        ' the caller's.
        m_ILogError = clsLogError.GetInstance()
        m_ILanguages = clsXmlLanguages.GetInstance()
        m_IDBData = IDBData
        m_IDBSystem = IDBSystem

        ' WINDOW ICON
        If clsMain.ApplicationIcon IsNot Nothing Then
            Me.Icon = clsMain.ApplicationIcon
        End If

    End Sub

#End Region

#Region "Private methods"

    Private Sub frmHistoryTool_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Captions are set before the date. The picker keeps the current time of day, so a load at
        ' 14:00 on March 31 shows March 1 at 14:00.
        Try

            ' Set the language text
            SetLanguageText()

            ' Set the date 30 days back as initial date
            Me.DateTimePicker1.Value = DateAdd(DateInterval.Day, -30, Now)

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "FormLoad", "", True, m_ILogError, ex)
        End Try

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Set the language text
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub SetLanguageText()

        Try

            Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_frm_TITLE_ID)
            Me.cmdOK.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_OK_ID)

            ' History delete
            Me.gbxDelete.Text = m_ILanguages.GetLanguageText(Me.Name, i_gbx_DELETE_ID)
            Me.lblDeleteHistory.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_DELETEHISTORY_ID)
            Me.cmdDeleteHistory.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_DELETEHISTORY_ID)

            ' Refresh repaints the form so the new captions appear at once.
            Me.Refresh()

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, m_ILogError, ex)
        End Try

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Delete history items
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub cmdDeleteHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteHistory.Click

        Try

            ' Only a Yes answer deletes. The picker's value, including its time part, goes to
            ' DeleteHistoryItems unchanged.
            If MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_DELETE_ID), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, _
                "KnowHowDB") = MsgBoxResult.Yes Then

                ' Delete
                m_IDBData.DeleteHistoryItems(Me.DateTimePicker1.Value)

            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdDeleteHistory_Click", "", True, m_ILogError, ex)
        End Try

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Modal result OK
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        Try

            ' Setting DialogResult on a form shown with ShowDialog closes it and returns OK to the
            ' caller.
            Me.DialogResult = Windows.Forms.DialogResult.OK

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdOK_Click", "", True, m_ILogError, ex)
        End Try

    End Sub

#End Region

End Class
End Namespace
