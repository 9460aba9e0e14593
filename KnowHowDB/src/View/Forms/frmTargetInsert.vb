Imports ch.daltador.utils.Xml.Languages
Imports ch.daltador.utils.Log.Error

Namespace View.Forms
    ''' <summary>
    ''' Asks for the name of a new target (bookmark); OK leaves it in the caller's dictionary
    ''' under "TargetName".
    ''' </summary>
    Public Class frmTargetInsert

#Region "members"
        Private m_ILogError As ch.daltador.utils.Log.Error.ILogError
        Private m_ILanguages As ch.daltador.utils.Xml.Languages.ILanguages
        ''' <summary>
        ''' The caller's dictionary both fills the text box and receives the result, so the caller
        ''' reads "TargetName" from it after OK.
        ''' </summary>
        Private m_dTargetName As Dictionary(Of String, String)
#End Region

#Region "const"
        Const i_frm_TITLE As Short = 0
        Const i_lbl_TARGETNAME As Short = 1
        Const i_cmd_OK As Short = 2
        Const i_cmd_CANCEL As Short = 3
        Const i_msg_ENTER_TARGETNAME As Short = 4
#End Region

#Region "Constructor"
        Public Sub New(ByRef dTargetName As Dictionary(Of String, String))
            MyBase.New()
            InitializeComponent()

            m_ILogError = clsLogError.GetInstance()
            m_ILanguages = clsXmlLanguages.GetInstance()
            m_dTargetName = dTargetName

            If Not clsMain.ApplicationIcon Is Nothing Then Me.Icon = clsMain.ApplicationIcon

            FormLoad()
        End Sub
#End Region

#Region "initialize"
        Private Sub FormLoad()
            Try
                Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_frm_TITLE)
                Me.lblTargetName.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_TARGETNAME)
                Me.cmdOK.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_OK)
                Me.cmdCancel.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_CANCEL)
                ' If there is no "TargetName" key, the box starts empty.
                If m_dTargetName.ContainsKey("TargetName") Then Me.txtTargetName.Text = m_dTargetName("TargetName")
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "FormLoad", "", True, m_ILogError, exc)
            End Try
        End Sub
#End Region

#Region "Handles"
        Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
            Try
                ' An empty or spaces-only name shows a message, puts the focus back in the box and
                ' keeps the dialog open.
                If Trim(txtTargetName.Text) = "" Then
                    MsgBox(m_ILanguages.GetLanguageText(Me.Name, i_msg_ENTER_TARGETNAME), MsgBoxStyle.Information, "KnowHowDB")
                    txtTargetName.Focus()
                    Exit Sub
                End If
                ' The trimmed name is stored; the indexer adds the key or replaces its value. This
                ' dialog does not check whether the name is already in use.
                m_dTargetName("TargetName") = Trim(txtTargetName.Text)
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "cmdOK_Click", "", True, m_ILogError, exc)
            End Try
        End Sub

        Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
            Try
                ' Cancel leaves the dictionary as it was, including any name the caller put in
                ' beforehand.
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "cmdCancel_Click", "", True, m_ILogError, exc)
            End Try
        End Sub
#End Region

    End Class
End Namespace
