' Prompts for a database password and returns it through a Hashtable that the caller passes in.
' The constructor keeps that table and the text to display, then calls FormLoad. FormLoad fills
' the labels from the language texts, keyed by the form name and the index constants below. OK
' writes the typed password into the table under "Password". Both OK and Cancel set DialogResult.
' Each step logs its own exceptions rather than passing them on.
Namespace View.Forms
Public Class frmDBPasswordCheck
    Private m_ILogError As ch.daltador.utils.Log.Error.ILogError
    Private m_ILanguages As ch.daltador.utils.Xml.Languages.ILanguages
    ''' <summary>
    ''' This is the caller's own table, not a copy; the dialog writes only its "Password" entry, and
    ''' the caller reads it after the dialog returns.
    ''' </summary>
    Private m_hashDBPWD As Hashtable
    Private m_sShowText As String

    '//the values of the form const (language dependant)
    Private Const i_frm_TITLE As Short = 0
    Private Const i_lbl_PASSWORD As Short = 1
    Private Const i_cmd_CANCEL As Short = 3
    Private Const i_cmd_OK As Short = 4
    Private Const i_lbl_ENVIRONMENT As Short = 5
    Private Const i_lbl_NORMALLY_DB_PASSWORD As Short = 6


#Region "initialization"

    Sub New(ByRef hashDBPWD As Hashtable, ByVal sShowText As String)
        MyBase.New()
        '//This call is required by the Windows Form Designer.
        Me.InitializeComponent()
        m_ILogError = ch.daltador.utils.Log.Error.clsLogError.GetInstance()
        m_ILanguages = ch.daltador.utils.Xml.Languages.clsXmlLanguages.GetInstance()
        m_hashDBPWD = hashDBPWD
        m_sShowText = sShowText
        ' The designer icon is kept unless the application supplies one.
        If Not clsMain.ApplicationIcon Is Nothing Then
            Me.Icon = clsMain.ApplicationIcon
        End If
        '//Add any initialization after the InitializeComponent() call.
        FormLoad()
    End Sub

    Private Sub FormLoad()
        Try
            SetLanguageText()
            Me.lblName.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_ENVIRONMENT)
            Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_frm_TITLE)
            Me.lblNormallyPasswordOfDB.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_NORMALLY_DB_PASSWORD)
            ' This shows which database or environment the password is for.
            Me.txtDatabase.Text = m_sShowText
            Me.txtPassword.Focus()
        Catch Exc As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "FormLoad", "", True, m_ILogError, Exc)
        End Try
    End Sub

    Private Sub SetLanguageText()
        Try
            Me.lblPassword.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_PASSWORD)
            Me.cmdCancel.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_CANCEL)
            Me.cmdOK.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_OK)
            Me.Refresh()
        Catch Exc As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, m_ILogError, Exc)
        End Try
    End Sub

#End Region

#Region "eventhandlers"

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            ' The password is stored before DialogResult is set. Cancel leaves any existing
            ' "Password" entry in the table unchanged.
            m_hashDBPWD("Password") = Me.txtPassword.Text
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch Exc As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "cmdOK_Click", "", True, m_ILogError, Exc)
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Catch Exc As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "cmdCancel_Click", "", True, m_ILogError, Exc)
        End Try
    End Sub

#End Region

End Class
End Namespace
