' Gathers the old and new password in a modal dialog and hands them back to the caller through the
' Hashtable it was given. The constructor stores the log, language and database instances and then
' runs FormLoad, which localizes the texts and focuses the old-password box. The buttons only set
' DialogResult, which closes a modal dialog. OK is accepted only when the new password matches its
' confirmation. Errors go to the shared error log instead of being thrown.
Imports ch.daltador.utils.Xml.Languages
Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml

Namespace View.Forms
    Public Class frmDBChangePassword

#Region "members"

        ''' <summary>
        ''' LogError-Instanz
        ''' </summary>
        Private m_ILogError As ch.daltador.utils.Log.Error.ILogError

        ''' <summary>
        ''' Language-Instanz
        ''' </summary>
        Private m_ILanguages As ch.daltador.utils.Xml.Languages.ILanguages

        ''' <summary>
        ''' Database-Instanz
        ''' </summary>
        Private m_IDBSystem As DB.Common.IDBSystem

        ''' <summary>
        ''' This is the caller's own Hashtable, so entries written on OK are visible to the caller
        ''' once the dialog closes.
        ''' </summary>
        Private m_hashDBPWD As Hashtable

#End Region

#Region "const"

        ''' <summary>
        ''' Each index is passed with Me.Name to GetLanguageText to look up one localized text for
        ''' this form.
        ''' </summary>
        Const i_frm_TITLE As Short = 0
        Const i_lbl_NEWPASSWORD As Short = 1
        Const i_lbl_NEWPASSWORDCONFIRM As Short = 2
        Const i_lbl_OLDPASSWORD As Short = 3
        Const i_cmd_CANCEL As Short = 4
        Const i_cmd_OK As Short = 5
        Const i_msg_PASSWORDS_NOT_EQUAL As Short = 6

#End Region

#Region "Constructor/destructor/dispose"

        ''' <summary>
        ''' InitializeComponent must run before FormLoad, because SetLanguageText writes to the
        ''' controls it creates; FormLoad is called here rather than from a Load event.
        ''' </summary>
        Public Sub New(ByRef IDBSystem As DB.Common.IDBSystem, ByRef hashDBPWD As Hashtable)
            MyBase.New()
            InitializeComponent()

            'ILogError instanzieren
            m_ILogError = clsLogError.GetInstance()

            'ILanguages instanzieren
            m_ILanguages = clsXmlLanguages.GetInstance()

            'Database speichern in einer Member-Variablen
            m_IDBSystem = IDBSystem

            m_hashDBPWD = hashDBPWD

            'Icons setzen
            If Not clsMain.ApplicationIcon Is Nothing Then Me.Icon = clsMain.ApplicationIcon
            '-------------------------------------------------

            FormLoad()
        End Sub

#End Region

#Region "initialize"

        ''' <summary>
        ''' FormLoad
        ''' </summary>
        Private Sub FormLoad()
            Try
                'Setzen aller Texte in der gewählten Sprache
                SetLanguageText()

                'Focus setzen
                Me.txtOldPassword.Focus()

            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "FormLoad", "", True, m_ILogError, exc)
            End Try
        End Sub

#End Region

#Region "languages"

        ''' <summary>
        ''' SetLanguageText
        ''' </summary>
        Private Sub SetLanguageText()
            Try
                Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_frm_TITLE)

                Me.lblNewPassword.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_NEWPASSWORD)
                Me.lblNewPasswordConfirm.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_NEWPASSWORDCONFIRM)
                Me.lblOldPassword.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_OLDPASSWORD)

                Me.cmdCancel.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_CANCEL)
                Me.cmdOK.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_OK)

                'just to be on the save side
                Me.Refresh()

            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, m_ILogError, exc)
            End Try
        End Sub

#End Region

#Region "Handles"

        Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
            Try
                'Passwörter überprüfen
                If Me.txtNewPassword.Text = Me.txtNewPasswordConfirm.Text Then
                    ' Indexer assignment adds or replaces the key, so a repeated OK never fails on
                    ' a duplicate key. Two empty new-password fields count as equal and are
                    ' accepted.
                    m_hashDBPWD("OldPassword") = Me.txtOldPassword.Text
                    m_hashDBPWD("NewPassword") = Me.txtNewPassword.Text
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                Else
                    ' If the new password is "abc" and the confirmation is "abd", only the message
                    ' appears; no keys are written and DialogResult stays unset, so the dialog
                    ' remains open.
                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_PASSWORDS_NOT_EQUAL), MsgBoxStyle.Information, "KnowHowDB")
                    Exit Sub
                End If
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "cmdOK_Click", "", True, m_ILogError, exc)
            End Try
        End Sub

        Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
            Try
                ' Cancel leaves the Hashtable untouched.
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "cmdCancel_Click", "", True, m_ILogError, exc)
            End Try
        End Sub

#End Region

    End Class
End Namespace
