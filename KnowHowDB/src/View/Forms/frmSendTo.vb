Imports ch.daltador.utils.Xml.Languages
Imports ch.daltador.utils.Log.Error

Namespace View.Forms
    ''' <summary>
    ''' Asks for the file format in which an entry is sent as an attachment. The formats offered
    ''' follow the edition as in "save as file": Free and Home text only, Business also DOC and
    ''' RTF, Professional and Enterprise also PDF and HTML.
    ''' </summary>
    Public Class frmSendTo

#Region "members"
        Private m_ILogError As ch.daltador.utils.Log.Error.ILogError
        Private m_ILanguages As ch.daltador.utils.Xml.Languages.ILanguages
        ''' <summary>
        ''' The caller's object. Its FileType preselects an option and is overwritten only on OK, so
        ''' after Cancel it keeps the value it came in with.
        ''' </summary>
        Private m_SendTo As modSendTo
#End Region

#Region "const"
        ''' <summary>
        ''' Text IDs in the language file under this form's name.
        ''' </summary>
        Const i_frm_TITLE As Short = 0
        Const i_gbx_FILETYPE As Short = 1
        Const i_opt_PDF As Short = 2
        Const i_opt_DOC As Short = 3
        Const i_opt_RTF As Short = 4
        Const i_opt_TXT As Short = 5
        Const i_opt_HTML As Short = 6
        Const i_cmd_OK As Short = 7
        Const i_cmd_CANCEL As Short = 8

        ''' <summary>
        ''' These values are stored in modSendTo.FileType. cmdOK_Click loops from FILETYPE_PDF to
        ''' FILETYPE_HTML, so the values must stay consecutive and each needs a case in GetOption.
        ''' </summary>
        Public Const FILETYPE_PDF As Integer = 1
        Public Const FILETYPE_DOC As Integer = 2
        Public Const FILETYPE_RTF As Integer = 3
        Public Const FILETYPE_TXT As Integer = 4
        Public Const FILETYPE_HTML As Integer = 5
#End Region

#Region "Constructor"
        ''' <summary>
        ''' The object is kept and receives the chosen format.
        ''' </summary>
        Public Sub New(ByRef SendTo As modSendTo)
            MyBase.New()
            InitializeComponent()

            m_ILogError = clsLogError.GetInstance()
            m_ILanguages = clsXmlLanguages.GetInstance()
            m_SendTo = SendTo

            If Not clsMain.ApplicationIcon Is Nothing Then Me.Icon = clsMain.ApplicationIcon

            FormLoad()
        End Sub
#End Region

#Region "initialize"
        Private Sub FormLoad()
            Try
                SetLanguageText()
                ' Runs after the captions and relies on m_SendTo being set by the constructor.
                SetAuthorization()
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "FormLoad", "", True, m_ILogError, exc)
            End Try
        End Sub

        Private Sub SetLanguageText()
            Try
                Me.Text = m_ILanguages.GetLanguageText(Me.Name, i_frm_TITLE)
                Me.gbxFileType.Text = m_ILanguages.GetLanguageText(Me.Name, i_gbx_FILETYPE)
                Me.optPDF.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_PDF)
                Me.optDOC.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_DOC)
                Me.optRTF.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_RTF)
                Me.optTXT.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_TXT)
                Me.optHTML.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_HTML)
                Me.cmdOK.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_OK)
                Me.cmdCancel.Text = m_ILanguages.GetLanguageText(Me.Name, i_cmd_CANCEL)
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, m_ILogError, exc)
            End Try
        End Sub

        ''' <summary>
        ''' Enables the formats of the edition and checks the previous choice if it is still
        ''' allowed, else the first allowed one.
        ''' </summary>
        Private Sub SetAuthorization()
            Try
                ' Business loses PDF and HTML. Professional and Enterprise keep all five formats.
                ' Any other edition keeps only TXT.
                Select Case clsMain.VType
                    Case clsMain.VERSION_TYPE_BUSINESS
                        optPDF.Enabled = False
                        optHTML.Enabled = False
                    Case clsMain.VERSION_TYPE_PROFESSIONAL, clsMain.VERSION_TYPE_ENTERPRISE
                    Case Else
                        optPDF.Enabled = False
                        optDOC.Enabled = False
                        optRTF.Enabled = False
                        optHTML.Enabled = False
                End Select

                ' For example, a stored FILETYPE_PDF in the Business edition finds optPDF
                ' disabled, and the loop stops at optDOC. An unknown stored value gives Nothing
                ' and also takes the loop.
                Dim opt As RadioButton = GetOption(m_SendTo.FileType)
                If opt Is Nothing OrElse Not opt.Enabled Then
                    ' The loop variable is opt itself, so after Exit For it holds the first
                    ' enabled option. This code never disables optTXT, so the loop always finds
                    ' one.
                    For Each opt In New RadioButton() {optPDF, optDOC, optRTF, optTXT, optHTML}
                        If opt.Enabled Then Exit For
                    Next
                End If
                ' Checking one radio button unchecks the others in its group.
                opt.Checked = True
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "SetAuthorization", "", True, m_ILogError, exc)
            End Try
        End Sub

        ''' <summary>
        ''' Maps a FILETYPE_* value to its option; any other value gives Nothing.
        ''' </summary>
        Private Function GetOption(ByVal iFileType As Integer) As RadioButton
            Select Case iFileType
                Case FILETYPE_PDF : Return optPDF
                Case FILETYPE_DOC : Return optDOC
                Case FILETYPE_RTF : Return optRTF
                Case FILETYPE_TXT : Return optTXT
                Case FILETYPE_HTML : Return optHTML
                Case Else : Return Nothing
            End Select
        End Function
#End Region

#Region "Handles"
        Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
            Try
                ' The first option that is both checked and enabled wins. If none is, nothing is
                ' stored and the dialog stays open.
                For iFileType As Integer = FILETYPE_PDF To FILETYPE_HTML
                    If GetOption(iFileType).Checked And GetOption(iFileType).Enabled Then
                        m_SendTo.FileType = iFileType
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                        Exit Sub
                    End If
                Next
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "cmdOK_Click", "", True, m_ILogError, exc)
            End Try
        End Sub

        Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
            Try
                ' m_SendTo is left unchanged.
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Catch exc As Exception
                clsLogError.ErrorOccured(Me.Name, "cmdCancel_Click", "", True, m_ILogError, exc)
            End Try
        End Sub
#End Region

    End Class
End Namespace
