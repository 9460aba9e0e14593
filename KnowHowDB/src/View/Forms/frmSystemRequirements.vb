Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Languages
Imports ch.daltador.utils.Xml.Config

Namespace View.Forms
''' <summary>
''' Tells the user why the system check at start-up failed (clsMain.CheckSystemRequirements builds
''' the message). The start goes on after OK; the check box switches the check off in
''' StartUpConfig.xml.
''' </summary>
Public Class frmSystemRequirements

#Region " Member Variables "

    Private m_ILogError As ILogError
    Private m_ILanguages As ILanguages
    Private m_IConfig As IConfig
    Private m_sMessage As String

    Private Const i_frm_TITLE As Short = 0
    Private Const i_chk_DONOTCHECKNEXTTIME As Short = 1
    Private Const i_cmd_OK As Short = 2

#End Region

#Region " Constructor "

    Public Sub New(ByRef IConfig As IConfig, ByVal sMessage As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        m_ILogError = clsLogError.GetInstance
        m_ILanguages = clsXmlLanguages.GetInstance
        m_IConfig = IConfig
        m_sMessage = sMessage

        If Not clsMain.ApplicationIcon Is Nothing Then
            Me.Icon = clsMain.ApplicationIcon
        End If

        FormLoad()
    End Sub

#End Region

#Region " Forms / Controls "

    Private Sub FormLoad()
        Try
            SetLanguageText()
            ' The message comes with vbCrLf line ends, which the multi-line box shows as lines.
            Me.txtMessage.Text = m_sMessage
            Me.txtMessage.Select(0, 0)
            Me.chkDoNotCheckNextTime.Checked = (m_IConfig.ShowSystemRequirement = "0")
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "FormLoad", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub SetLanguageText()
        Try
            Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_frm_TITLE)
            Me.chkDoNotCheckNextTime.Text = m_ILanguages.GetLanguageText(Me.Name, i_chk_DONOTCHECKNEXTTIME)
            Me.cmdOK.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_OK)
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            ' "0" skips the check at the next start, "1" keeps it; only this column is written.
            If Me.chkDoNotCheckNextTime.Checked Then
                m_IConfig.ShowSystemRequirement = "0"
            Else
                m_IConfig.ShowSystemRequirement = "1"
            End If
            m_IConfig.WriteStartUpConfigToXml("-", "-", "-", "-", "-", m_IConfig.ShowSystemRequirement, "-", "-", "-")
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdOK_Click", "", True, m_ILogError, ex)
        End Try
    End Sub

#End Region

End Class
End Namespace
