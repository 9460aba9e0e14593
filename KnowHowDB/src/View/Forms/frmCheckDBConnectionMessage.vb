Option Explicit On

Namespace View.Forms
Public Class frmCheckDBConnectionMessage
    Private m_ILogError As ch.daltador.utils.Log.Error.ILogError
    Private m_ILanguages As ch.daltador.utils.Xml.Languages.ILanguages
    Private m_sMessage As String
    Private m_Cursor As System.Windows.Forms.Cursor

    'language items in xml-file (form identifier: "frmCheckDBConnectionMessage")
    Private Const i_frm_TITLE As Short = 0
    Private Const i_cmd_RETRY As Short = 1
    Private Const i_cmd_CANCEL As Short = 2

#Region "Constructor"
    Public Sub New(ByVal sMessage As String)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_sMessage = sMessage
        ' The logger must be set before FormLoad runs, because its Catch blocks pass it to
        ' ErrorOccured.
        m_ILogError = ch.daltador.utils.Log.Error.clsLogError.GetInstance()
        m_ILanguages = ch.daltador.utils.Xml.Languages.clsXmlLanguages.GetInstance()
        If clsMain.ApplicationIcon IsNot Nothing Then 'only when a icon is available
            Me.Icon = clsMain.ApplicationIcon
        End If

        ' Errors here are logged, not thrown, so the constructor still returns a usable dialog.
        Me.FormLoad()
    End Sub
#End Region

#Region "Layout"
    Private Sub FormLoad()

        Try
            Me.SetLanguageText()
            ' The current cursor is saved before any change so FormClosing can put it back.
            m_Cursor = System.Windows.Forms.Cursor.Current
            ' Only a wait cursor left by the caller is replaced, so the user gets a normal pointer
            ' on the buttons while the dialog is open.
            If System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor Then
                Me.Cursor = System.Windows.Forms.Cursors.Default
            End If
            Me.txtMessage.Text = m_sMessage

        Catch ex As Exception
            'Close() not possible here because form not loaded and thus cannot be closed at earliest point in the execution tree
            'the execution tree (e.g. main sub), which calls this form
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "FormLoad", "", True, m_ILogError, ex)
        End Try

    End Sub
    Private Sub SetLanguageText()

        '##############################################################################
        'Description: sets the text to the front end language
        '##############################################################################

        Try
            ' Me.Name is the key in the language file; if a lookup throws, this and the later
            ' texts keep their designer defaults.
            Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_frm_TITLE)
            Me.cmdCancel.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_CANCEL)
            Me.cmdTryAgain.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_RETRY)
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, m_ILogError, ex)
        End Try

    End Sub

#End Region

#Region "Events i.e. forms and buttons"
    Private Sub frmCheckDBConnectionMessage_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        '##############################################################################
        'Description: resettin cursor changed in the form load (i.e. showing all the time default cursor when launching the application) (if exists)
        '##############################################################################

        System.Windows.Forms.Cursor.Current = m_Cursor

    End Sub

    Private Sub cmdReconnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTryAgain.Click
        ' Setting DialogResult closes a modal dialog; OK means retry.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

    End Sub

#End Region

#Region "Methods"


#End Region

End Class
End Namespace
