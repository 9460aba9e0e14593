
' A single shared user control that asks for the installation type through an administrator option
' and a user option, and exposes the choice as an integer through iInstallationType. GetInstance
' builds the control once and hands back the same object on every later call. Each repaint, and
' each checked change of the administrator option, runs ValueUpdatedInControl, which maps the
' option states to 1 or 2 and raises ev_ValuesUpdated. Repaints also reload the captions from the
' language source, and every handler catches its exceptions and passes them to the shared error
' log.
Namespace View.Controls
Public Class ctrlInstallationType
    Implements IInstallationType

    ' Values of InstallationType (clsMain.InstallationTypes): a new install is the administrator
    ' install, an update the user install.
    Public Enum InstallationType
        ''' <summary>
        ''' The members take their numeric values from clsMain.InstallationTypes, so changing those
        ''' values changes these too.
        ''' </summary>
        NEW_INSTALL = clsMain.InstallationTypes.ADMINISTRATOR
        UPDATE_INSTALL = clsMain.InstallationTypes.USER
    End Enum

    Private m_ILogError                     As ch.daltador.utils.Log.Error.ILogError
    Private m_ILanguages                    As ch.daltador.utils.Xml.Languages.ILanguages

    ''' <summary>
    ''' Text IDs for GetLanguageText: the user option uses 2 and the administrator option 3,
    ''' unrelated to the 1 and 2 that ValueUpdatedInControl stores.
    ''' </summary>
    Private Const i_lbl_CHOOSE_INSTALLATION_TYPE_ID As Integer = 1
    Private Const i_opt_INSTALL_USER_ID As Integer = 2
    Private Const i_opt_INSTALL_ADMINISTRATOR_ID As Integer = 3

    ''' <summary>
    ''' 1 for administrator, 2 for user, and the Integer default 0 until a checked option is read.
    ''' </summary>
    Private m_iInstallationType As Integer

    Public Event ev_ValuesUpdated(ByVal sender As Object, ByVal e As System.EventArgs) Implements IInstallationType.ev_ValuesUpdated

    '# Private Ctor for Singelton-Handling....
    Private Sub New()
        MyBase.New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Must be set before any Paint or CheckedChanged handler runs, since each of them uses
        ' these fields.
        m_ILogError = ch.daltador.utils.Log.Error.clsLogError.GetInstance()
        m_ILanguages = ch.daltador.utils.Xml.Languages.clsXmlLanguages.GetInstance()

    End Sub


    Private Shared ThisInstance As ctrlInstallationType = Nothing


    Public Shared Function GetInstance() As IInstallationType
        ' Lazy creation: every caller gets the same control, so its option state and event
        ' subscribers are shared.
        If (ThisInstance Is Nothing) Then
            ThisInstance = New ctrlInstallationType()
        End If
        Return ThisInstance
    End Function


    Private Sub ctrlInstallationType_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "ctrlInstallationType_Load", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub SetLanguageText()
        Try
            ' Captions are looked up by control Name plus ID, so renaming the control changes
            ' which texts are found.
            lblChooseInstallationType.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_CHOOSE_INSTALLATION_TYPE_ID)
            optInstallAdministrator.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_INSTALL_ADMINISTRATOR_ID)
            optInstallUser.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_INSTALL_USER_ID)

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, m_ILogError, ex)
        End Try
    End Sub


    Private Sub ValueUpdatedInControl(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

            ' Separate Ifs: with neither option checked, the value stays as it was, and when both
            ' report checked, the user test runs last and wins.
            If (optInstallAdministrator.Checked) Then
                Me.iInstallationType = 1
            End If

            If (optInstallUser.Checked) Then
                Me.iInstallationType = 2
            End If

            ' Raised on every call, including each repaint, where sender and e are Nothing.
            RaiseEvent ev_ValuesUpdated(sender, e)

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "ValueUpdatedInControl", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub ctrlInstallationType_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Try
            ' Runs before SetLanguageText, so the stored type is refreshed and subscribers are
            ' notified on every paint.
            Call ValueUpdatedInControl(Nothing, Nothing)
            SetLanguageText()
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "ctrlInstallationType_Paint", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub optInstall_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optInstallAdministrator.CheckedChanged
        Try
            ' The administrator option's CheckedChanged fires on both checking and unchecking, so
            ' either change reaches this call.
            ValueUpdatedInControl(sender, e)

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "optInstall_CheckedChanged", "", True, m_ILogError, ex)
        End Try
    End Sub

   
    ''' <summary>
    ''' Exposed under the interface member name InstallationType, so callers using IInstallationType
    ''' see that name; the setter stores any integer unchecked.
    ''' </summary>
    Public Property iInstallationType() As Integer Implements IInstallationType.InstallationType
        Get
            Return m_iInstallationType
        End Get
        Set(ByVal value As Integer)
            Me.m_iInstallationType = value
        End Set
    End Property
End Class
End Namespace
