' A dialog for creating or editing one user record. The constructor stores the user and the active
' language, then fills the controls through FormLoad. SetLanguageText gives every caption its text
' from the language service, keyed by the form name and a numeric ID. OK checks the input and
' copies it back into the stored user before returning DialogResult.OK. Cancel returns without
' touching the user.
Namespace View.Forms
Public Class frmUserNewEdit
    Private m_ILogError As ch.daltador.utils.Log.Error.ILogError
    Private m_ILanguages As ch.daltador.utils.Xml.Languages.ILanguages
    Private m_User As KnowHowDB.Model.DB.modUser
    Private m_ActiveLanguageID As String

#Region "messages"
    ''' <summary>
    ''' Message IDs 1 to 3 and caption IDs 4 to 11 are looked up together with Me.Name, so each
    ''' number must stay unique within this form's language entries.
    ''' </summary>
    Private Const i_msg_PASSWORD_NOT_EQUAL As Integer = 1
    Private Const i_msg_ENTER_USERNAME As Integer = 2
    Private Const i_msg_ENTER_LANGUAGE As Integer = 3
#End Region

#Region "labels, options,..."
    Private Const i_frm_TITLE As Integer = 4
    Private Const i_lbl_CONFIRMPASSWORD As Integer = 5
    Private Const i_lbl_LANGUAGE As Integer = 6
    Private Const i_lbl_PASSWORD As Integer = 7
    Private Const i_lbl_REMARKS As Integer = 8
    Private Const i_lbl_USER As Integer = 9
    Private Const i_cmd_CANCEL As Integer = 10
    Private Const i_cmd_OK As Integer = 11
#End Region

    Public Sub New(ByRef User As KnowHowDB.Model.DB.modUser, _
                  ByVal ActiveLanguageID As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_ILogError = ch.daltador.utils.Log.Error.clsLogError.GetInstance
        m_ILanguages = ch.daltador.utils.Xml.Languages.clsXmlLanguages.GetInstance
        m_User = User
        m_ActiveLanguageID = ActiveLanguageID

        ' The icon is only replaced when the application has one loaded, so the designer icon
        ' stays otherwise.
        If Not clsMain.ApplicationIcon Is Nothing Then
            Me.Icon = clsMain.ApplicationIcon
        End If

        ' Runs inside the constructor, so the controls are already filled before the caller shows
        ' the dialog.
        FormLoad()
    End Sub

    Private Sub FormLoad()
        Try
            SetLanguageText()

            With m_User
                txtUser.Text = .TS_User_UserName
                txtPassword.Text = .TS_User_UserPassword
                txtConfirmPassword.Text = .TS_User_UserPassword
                txtRemarks.Text = .TS_User_UserRemarks

                cboLanguage.Items.Clear()
                ' Stays 0 when no language matches, so the first list entry becomes the fallback.
                Dim i_index As Integer = 0
                For Each Language As ch.daltador.utils.Xml.Languages.clsLanguage In m_ILanguages.AvailableLanguageList
                    ' The active language ID is matched against the language description, ignoring
                    ' case, so "English" and "english" match.
                    If LCase(Language.LanguageDescription) = LCase(m_ActiveLanguageID) Then
                        ' Items.Add returns the position of the new entry, and that position is
                        ' remembered as the default.
                        i_index = cboLanguage.Items.Add(Language.LanguageDescription)
                    Else
                        cboLanguage.Items.Add(Language.LanguageDescription)
                    End If
                Next
                ' An empty stored language falls back to the default entry. If the language list
                ' is empty, Items(0) throws and the Catch below logs it.
                If m_User.TS_User_UserLanguage = "" Then
                    cboLanguage.Text = cboLanguage.Items(i_index)
                Else
                    cboLanguage.Text = m_User.TS_User_UserLanguage
                End If
            End With
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "FormLoad", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub SetLanguageText()
        Try
            With m_ILanguages
                Me.Text = .GetLanguageText(Me.Name, i_frm_TITLE)
                lblConfirmPassword.Text = .GetLanguageText(Me.Name, i_lbl_CONFIRMPASSWORD)
                lblLanguage.Text = .GetLanguageText(Me.Name, i_lbl_LANGUAGE)
                lblPassword.Text = .GetLanguageText(Me.Name, i_lbl_PASSWORD)
                lblRemarks.Text = .GetLanguageText(Me.Name, i_lbl_REMARKS)
                lblUser.Text = .GetLanguageText(Me.Name, i_lbl_USER)
                cmdCancel.Text = .GetLanguageText(Me.Name, i_cmd_CANCEL)
                cmdOK.Text = .GetLanguageText(Me.Name, i_cmd_OK)
            End With
            ' Repaints at once so the new captions show straight away.
            Me.Refresh()
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            ' The checks run in order: user name, password match, language. The first failure
            ' shows its message, focuses the field and returns without setting DialogResult, so
            ' the dialog stays open.
            If txtUser.Text = "" Then
                MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_ENTER_USERNAME), vbInformation + vbOKOnly, "KnowHowDB")
                txtUser.Focus()
                Exit Sub
            End If

            If txtPassword.Text <> txtConfirmPassword.Text Then
                MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_PASSWORD_NOT_EQUAL), vbInformation + vbOKOnly, "KnowHowDB")
                txtPassword.Focus()
                Exit Sub
            End If

            If cboLanguage.Text = "" Then
                MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_ENTER_LANGUAGE), vbInformation + vbOKOnly, "KnowHowDB")
                cboLanguage.Focus()
                Exit Sub
            End If

            ' The user is only changed after every check has passed, so a rejected OK leaves it as
            ' it was.
            m_User.TS_User_UserName = txtUser.Text
            m_User.TS_User_UserPassword = txtPassword.Text
            m_User.TS_User_UserLanguage = cboLanguage.Text
            m_User.TS_User_UserRemarks = txtRemarks.Text

            ' Setting DialogResult on a dialog opened with ShowDialog closes it and returns this
            ' value to the caller.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "cmdOK_Click", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            ' The stored user is left unchanged, so the caller can tell an aborted edit from the
            ' result alone.
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "cmdCancel_Click", "", True, m_ILogError, ex)
        End Try
    End Sub

End Class
End Namespace
