Imports ch.daltador.utils.Xml.Languages
Imports ch.daltador.utils.Log.Error

Namespace View.Forms
    ''' <summary>
    ''' Dialog for the logged-in user's own password: it asks for the old password and the new one
    ''' twice and leaves "OldPassword" and "NewPassword" in the caller's hashtable. The caller
    ''' compares the old password and stores the new one.
    ''' </summary>
    Public Class frmUserChangePassword

#Region "members"

        Private m_ILogError As ch.daltador.utils.Log.Error.ILogError
        Private m_ILanguages As ch.daltador.utils.Xml.Languages.ILanguages
        ''' <summary>
        ''' This object is used only to show the logged-in user's name.
        ''' </summary>
        Private m_IDBSystem As DB.Common.IDBSystem
        ''' <summary>
        ''' The hashtable is shared with the caller, who reads the entered passwords from it after
        ''' OK.
        ''' </summary>
        Private m_htPassword As Hashtable

#End Region

#Region "const"

        Const i_frm_TITLE As Short = 0
        Const i_lbl_USER As Short = 1
        Const i_lbl_OLDPASSWORD As Short = 2
        Const i_lbl_NEWPASSWORD As Short = 3
        Const i_lbl_NEWPASSWORDCONFIRM As Short = 4
        Const i_cmd_OK As Short = 5
        Const i_cmd_CANCEL As Short = 6
        Const i_msg_PASSWORDS_NOT_EQUAL As Short = 7

#End Region

#Region "Constructor"

        Public Sub New(ByRef IDBSystem As DB.Common.IDBSystem, ByRef htPassword As Hashtable)
            MyBase.New()
            InitializeComponent()

            m_ILogError = clsLogError.GetInstance()
            m_ILanguages = clsXmlLanguages.GetInstance()
            m_IDBSystem = IDBSystem
            m_htPassword = htPassword

            If Not clsMain.ApplicationIcon Is Nothing Then Me.Icon = clsMain.ApplicationIcon

            FormLoad()
        End Sub

#End Region

#Region "initialize"

        Private Sub FormLoad()
            Try
                SetLanguageText()
                ' Without a system object or a logged-in user, the user box stays empty and the
                ' dialog still works.
                If Not m_IDBSystem Is Nothing AndAlso Not m_IDBSystem.LogedInUser Is Nothing Then
                    Me.txtUser.Text = m_IDBSystem.LogedInUser.TS_User_UserName
                End If
                ' Typing starts in the old-password box.
                Me.ActiveControl = Me.txtOldPassword
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "FormLoad", "", True, m_ILogError, exc)
            End Try
        End Sub

        Private Sub SetLanguageText()
            Try
                Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_frm_TITLE)
                Me.lblUser.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_USER)
                Me.lblOldPassword.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_OLDPASSWORD)
                Me.lblNewPassword.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_NEWPASSWORD)
                Me.lblNewPasswordConfirm.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_NEWPASSWORDCONFIRM)
                Me.cmdOK.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_OK)
                Me.cmdCancel.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_CANCEL)
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, m_ILogError, exc)
            End Try
        End Sub

#End Region

#Region "Handles"

        Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
            Try
                ' Only the new password and its confirmation are compared. The old password is not
                ' checked here, and an empty new password is accepted when both boxes are empty.
                If Me.txtNewPassword.Text <> Me.txtNewPasswordConfirm.Text Then
                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_PASSWORDS_NOT_EQUAL), MsgBoxStyle.Information, "KnowHowDB")
                    ' The focus goes back to the first new-password box, and the dialog stays open
                    ' so both can be typed again.
                    Me.txtNewPassword.Focus()
                    Exit Sub
                End If
                ' The passwords are handed over as entered text, untrimmed; existing keys are
                ' overwritten.
                m_htPassword("OldPassword") = Me.txtOldPassword.Text
                m_htPassword("NewPassword") = Me.txtNewPassword.Text
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "cmdOK_Click", "", True, m_ILogError, exc)
            End Try
        End Sub

        Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
            Try
                ' Cancel writes nothing into the hashtable, so it keeps whatever it held before.
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "cmdCancel_Click", "", True, m_ILogError, exc)
            End Try
        End Sub

#End Region

    End Class
End Namespace
