Namespace View.Controls
Public Class ctrlConfigPath
    Implements IConfigPath

    'local variable(s) to hold property value(s)
    Private m_ILogError As ch.daltador.utils.Log.Error.ILogError
    Private m_ILanguages As ch.daltador.utils.Xml.Languages.ILanguages
    ''' <summary>
    ''' These IDs are looked up together with Me.Name, so the language file needs entries under
    ''' "ctrlConfigPath".
    ''' </summary>
    Private Const i_lbl_CONFIGURE_CONFIG_PATH_TITLE_ID As Integer = 1
    Private Const i_opt_INSTALL_PATH_ID As Integer = 2
    Private Const i_opt_SELECT_PATH_ID As Integer = 3

    'local variable(s) to hold property value(s)
    Private m_sConfigPath As String 'local copy

    Public Event ev_ValuesUpdated(sender As Object, e As System.EventArgs) Implements IConfigPath.ev_ValuesUpdated

    Private Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Initialize logger
        m_ILogError = ch.daltador.utils.Log.Error.clsLogError.GetInstance()
        m_ILanguages = ch.daltador.utils.Xml.Languages.clsXmlLanguages.GetInstance()
    End Sub

    ''' <summary>
    ''' The control is created on the first call, and every later call returns that same control.
    ''' </summary>
    Public Shared Function GetInstance() As IConfigPath
        If ThisInstance Is Nothing Then
            ThisInstance = New ctrlConfigPath
        End If
        Return ThisInstance

    End Function
    Private Shared ThisInstance As ctrlConfigPath = Nothing

    Private Sub ctrlConfigPathType_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try

        Catch ex As Exception
            ' Add any error handling code here.
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "ctrlConfigPathType_Load", "", True, m_ILogError, ex)
        End Try
    End Sub


    Private Sub SetLanguageText()
        Try
            ' This replaces the designer texts on every paint.
            lblConfigureConfigPathTitle.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_CONFIGURE_CONFIG_PATH_TITLE_ID)
            optInstallPath.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_INSTALL_PATH_ID)
            optSelectPath.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_SELECT_PATH_ID)

        Catch ex As Exception
            ' Add any error handling code here.
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub ValueUpdatedInControl(sender As Object, e As System.EventArgs)
        Try
            If optInstallPath.Checked Then
                ' An empty ConfigPath stands for the installation folder.
                Me.ConfigPath = ""
                txtConfigPath.Enabled = False
                cmdBrowseConfigPath.Enabled = False
            End If
            If optSelectPath.Checked Then
                Me.ConfigPath = txtConfigPath.Text
                txtConfigPath.Enabled = True
                cmdBrowseConfigPath.Enabled = True
            End If
            RaiseEvent ev_ValuesUpdated(sender, e)
        Catch ex As Exception
            ' Add any error handling code here.
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "ValueUpdatedInControl", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub ctrlConfigPath_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Try
            ' Every repaint re-syncs the controls and raises ev_ValuesUpdated with a Nothing
            ' sender and Nothing event args, so handlers must accept both.
            ValueUpdatedInControl(Nothing, Nothing)
            SetLanguageText()

        Catch ex As Exception
            ' Add any error handling code here.
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "ctrlConfigPath_Paint", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Of the two options only optInstallPath is wired; they share a container, so checking either
    ''' one unchecks the other and raises this event. The path box raises it as the path is typed.
    ''' </summary>
    Private Sub optConfigPath_CheckedChanged(sender As Object, e As System.EventArgs) Handles optInstallPath.CheckedChanged, txtConfigPath.TextChanged
        Try
            ValueUpdatedInControl(sender, e)
        Catch ex As Exception
            ' Add any error handling code here.
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "optConfigPath_CheckedChanged", "", True, m_ILogError, ex)
        End Try
    End Sub

    Public Property ConfigPath() As String Implements IConfigPath.ConfigPath
        Get
            ConfigPath = m_sConfigPath
        End Get
        Set(Value As String)
            m_sConfigPath = Value
            If Not String.IsNullOrEmpty(Value) Then
                txtConfigPath.Text = Value
                optSelectPath.Checked = True
            End If
        End Set
    End Property


End Class
End Namespace
