Imports ch.daltador.utils.Xml.Languages
Imports ch.daltador.utils.Log.Error
Imports KnowHowDB.View.Interface

Namespace View.Forms
    ''' <summary>
    ''' About box (menu 1810): program name, version, edition and the state of the licence.
    ''' </summary>
    Public Class frmAbout

#Region "members"
        Private m_ILogError As ch.daltador.utils.Log.Error.ILogError
        Private m_ILanguages As ch.daltador.utils.Xml.Languages.ILanguages
        ''' <summary>
        ''' This may be Nothing, and FormLoad then leaves the edition value label as the designer
        ''' set it.
        ''' </summary>
        Private m_I_AppAuth As I_AppAuth
#End Region

#Region "const"
        ''' <summary>
        ''' These are indices into the language texts of this form; each lookup pairs Me.Name with
        ''' one of them, so renaming the form or renumbering breaks the labels.
        ''' </summary>
        Const i_frm_TITLE As Short = 0
        Const i_lbl_VERSION As Short = 1
        Const i_lbl_EDITION As Short = 2
        Const i_lbl_LICENCE As Short = 3
        Const i_txt_LICENCE_FULL As Short = 4
        Const i_txt_LICENCE_DEMO As Short = 5
        Const i_cmd_OK As Short = 6
#End Region

#Region "Constructor"
        Public Sub New(ByRef I_AppAuth As I_AppAuth)
            MyBase.New()
            InitializeComponent()

            m_ILogError = clsLogError.GetInstance()
            m_ILanguages = clsXmlLanguages.GetInstance()
            m_I_AppAuth = I_AppAuth

            ' When no application icon is loaded, the form keeps its designer icon.
            If Not clsMain.ApplicationIcon Is Nothing Then Me.Icon = clsMain.ApplicationIcon

            ' FormLoad runs inside the constructor, after the members are set, so every label is
            ' filled before the caller shows the form.
            FormLoad()
        End Sub
#End Region

#Region "initialize"
        Private Sub FormLoad()
            Try
                Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_frm_TITLE)
                Me.lblVersion.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_VERSION)
                Me.lblEdition.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_EDITION)
                Me.lblLicence.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_LICENCE)
                Me.cmdOK.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_OK)

                Me.lblProgramName.Text = "KnowHowDB"
                Me.lblVersionValue.Text = clsMain.APPLICATION_VERSION
                ' GetVersionName supplies the edition text, so this form holds no mapping of
                ' editions of its own.
                If Not m_I_AppAuth Is Nothing Then Me.lblEditionValue.Text = m_I_AppAuth.GetVersionName()

                'Only a full licence read from the key file counts; else the program runs as demo
                If clsMain.LType = clsMain.LI_TYPE_FUL Then
                    Me.lblLicenceValue.Text = m_ILanguages.GetLanguageText(Me.Name, i_txt_LICENCE_FULL)
                    ' Both names are joined with a space and trimmed, so when only one is set no
                    ' stray space remains; for example an empty VCName and a VPName of "X" give
                    ' "X".
                    If clsMain.VCName <> "" Or clsMain.VPName <> "" Then
                        Me.lblLicenceValue.Text &= vbCrLf & Trim(clsMain.VCName & " " & clsMain.VPName)
                    End If
                Else
                    ' Any LType other than the full licence, including one never set, shows the
                    ' demo text.
                    Me.lblLicenceValue.Text = m_ILanguages.GetLanguageText(Me.Name, i_txt_LICENCE_DEMO)
                End If
            Catch exc As Exception
                ' An exception leaves the remaining labels with their designer text; it is logged
                ' and the form still opens.
                clsLogError.ErrorOccured(Me.Name, "FormLoad", "", True, m_ILogError, exc)
            End Try
        End Sub
#End Region

#Region "Handles"
        Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
            Try
                ' Setting DialogResult closes the modal form, and ShowDialog returns OK to the
                ' caller.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "cmdOK_Click", "", True, m_ILogError, exc)
            End Try
        End Sub
#End Region

    End Class
End Namespace
