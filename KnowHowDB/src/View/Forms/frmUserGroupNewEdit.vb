Namespace View.Forms
Public Class frmUserGroupNewEdit
    Private m_ILogError As ch.daltador.utils.Log.Error.ILogError
    Private m_ILanguages As ch.daltador.utils.Xml.Languages.ILanguages
    ''' <summary>
    ''' This is the caller's group object; it is changed in place only on OK.
    ''' </summary>
    Private m_UserGroup As KnowHowDB.Model.DB.modUserGroup

#Region "messages"
    ''' <summary>
    ''' Here the text numbers for this form start at 1, with the message first and the labels after
    ''' it.
    ''' </summary>
    Private Const i_msg_ENTER_USERGROUP As Integer = 1
#End Region

#Region "labels, options,..."
    Private Const i_frm_TITLE As Integer = 2
    Private Const i_lbl_USERGROUP As Integer = 3
    Private Const i_lbl_REMARKS As Integer = 4
    Private Const i_cmd_CANCEL As Integer = 5
    Private Const i_cmd_OK As Integer = 6
#End Region

    ''' <summary>
    ''' OK writes name and remarks back into the given group; Cancel leaves it unchanged. The
    ''' caller creates or saves the group.
    ''' </summary>
    Public Sub New(ByRef UserGroup As KnowHowDB.Model.DB.modUserGroup)

        InitializeComponent()

        m_ILogError = ch.daltador.utils.Log.Error.clsLogError.GetInstance
        m_ILanguages = ch.daltador.utils.Xml.Languages.clsXmlLanguages.GetInstance
        m_UserGroup = UserGroup

        If Not clsMain.ApplicationIcon Is Nothing Then
            Me.Icon = clsMain.ApplicationIcon
        End If

        ' FormLoad fills the boxes from the group, so editing shows the current values and a new
        ' group shows whatever the caller preset.
        FormLoad()
    End Sub

    Private Sub FormLoad()
        Try
            SetLanguageText()
            txtUserGroup.Text = m_UserGroup.UserGroup
            txtRemarks.Text = m_UserGroup.Remarks
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "FormLoad", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub SetLanguageText()
        Try
            With m_ILanguages
                Me.Text = .GetLanguageText(Me.Name, i_frm_TITLE)
                lblUserGroup.Text = .GetLanguageText(Me.Name, i_lbl_USERGROUP)
                lblRemarks.Text = .GetLanguageText(Me.Name, i_lbl_REMARKS)
                cmdCancel.Text = .GetLanguageText(Me.Name, i_cmd_CANCEL)
                cmdOK.Text = .GetLanguageText(Me.Name, i_cmd_OK)
            End With
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            ' A name is required; a name of spaces only counts as empty, and the dialog stays open
            ' with the focus in the name box.
            If Trim(txtUserGroup.Text) = "" Then
                MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_ENTER_USERGROUP), vbInformation + vbOKOnly, "KnowHowDB")
                txtUserGroup.Focus()
                Exit Sub
            End If

            ' The name is stored trimmed, while the remarks are stored exactly as typed, even when
            ' empty.
            m_UserGroup.UserGroup = Trim(txtUserGroup.Text)
            m_UserGroup.Remarks = txtRemarks.Text

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "cmdOK_Click", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            ' Cancel writes nothing back, so the group keeps the values it had when the dialog
            ' opened.
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "cmdCancel_Click", "", True, m_ILogError, ex)
        End Try
    End Sub

End Class
End Namespace
