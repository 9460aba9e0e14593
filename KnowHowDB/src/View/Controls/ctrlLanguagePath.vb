' Offers two options for the language path: the installation path, or a path typed into a text box
' with a browse button. Each repaint and each change of optInstallPath runs ValueUpdatedInControl,
' which stores the resulting path, enables or disables the text box and button, and raises
' ev_ValuesUpdated. A repaint then reloads the captions from the language table. The control has a
' private constructor, so the one shared instance comes from GetInstance.
Imports System.Windows.Forms
Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Languages
Imports System.ComponentModel

Namespace View.Controls
Public Class ctrlLanguagePath
    Implements ILanguagePath

#Region "Class-Member"
    Private m_ILogError As ILogError
    Private m_ILanguages As ILanguages

    'Objekt basierende ID der Sprache (Eindeutig innerhalb des Objektes)
    Private Const i_lbl_CONFIGURE_LANGUAGE_PATH_TITLE_ID As Integer = 1
    ''' <summary>
    ''' Caption IDs are looked up together with the control's Name, so they only need to be unique
    ''' within this control.
    ''' </summary>
    Private Const i_opt_INSTALL_PATH_ID As Integer = 2
    Private Const i_opt_SELECT_PATH_ID As Integer = 3

    ''' <summary>
    ''' Holds an empty string while optInstallPath is checked, otherwise the text box contents.
    ''' </summary>
    Private m_sLanguagePath As String
#End Region

#Region "Events"
    Public Event ev_ValuesUpdated(ByVal sender As Object, ByVal e As EventArgs) Implements ILanguagePath.ev_ValuesUpdated
#End Region

#Region "Instantiating"

    Private Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_ILogError = clsLogError.GetInstance
        m_ILanguages = clsXmlLanguages.GetInstance
    End Sub

    Private Shared ThisInstance As ctrlLanguagePath = Nothing
    ''' <summary>
    ''' The instance is created on the first call; every later call returns that same object.
    ''' </summary>
    Public Shared Function GetInstance() As ILanguagePath
        'Neue Instanz bei erstem Aufruf
        If ThisInstance Is Nothing Then
            ThisInstance = New ctrlLanguagePath
        End If

        Return ThisInstance

    End Function
#End Region

#Region "Methods"
    Private Sub ctrlLanguagePathType_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ctrlLanguagePathType_Load", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub SetLanguageText()
        Try
            ' The lookup key is Me.Name plus the ID, so renaming the control changes which
            ' captions are found.
            Me.lblConfigureLanguagePathTitle.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_CONFIGURE_LANGUAGE_PATH_TITLE_ID)
            Me.optInstallPath.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_INSTALL_PATH_ID)
            Me.optSelectPath.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_SELECT_PATH_ID)
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub ValueUpdatedInControl(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' Both checks are independent; if neither option is checked, the path and the enabled
            ' states keep their old values, but the event below is still raised.
            If Me.optInstallPath.Checked = True Then
                ' An empty path stands for the installation path.
                Me.LanguagePath = String.Empty
                Me.txtLanguagePath.Enabled = False
                Me.cmdBrowseLanguagePath.Enabled = False
            End If

            If Me.optSelectPath.Checked = True Then
                ' The text box is read here, on an option change or a repaint, and by the
                ' LanguagePath getter while this option is checked.
                Me.LanguagePath = Me.txtLanguagePath.Text
                Me.txtLanguagePath.Enabled = True
                Me.cmdBrowseLanguagePath.Enabled = True
            End If

            ' When called from Paint, sender and e are Nothing, so handlers must accept a null
            ' sender.
            RaiseEvent ev_ValuesUpdated(sender, e)
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ValueUpdatedInControl", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub ctrlLanguagePath_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Try
            ' The update runs before the captions are set, so every repaint also raises
            ' ev_ValuesUpdated.
            ValueUpdatedInControl(Nothing, Nothing)
            SetLanguageText()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ctrlLanguagePath_Paint", "", True, m_ILogError, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only optInstallPath is wired here; CheckedChanged fires both when it becomes checked and
    ''' when it becomes unchecked.
    ''' </summary>
    Private Sub optLanguagePath_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optInstallPath.CheckedChanged
        Try
            ValueUpdatedInControl(sender, e)

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "optLanguagePath_CheckedChanged", "", True, m_ILogError, ex)
        End Try
    End Sub

#End Region

#Region "Properties"
    Public Property LanguagePath() As String Implements ILanguagePath.LanguagePath
        Get
            ' The text box is re-read on each get, so text typed since the last update is
            ' returned; e.g. typing "abc" with optSelectPath checked returns "abc" at once.
            If Me.optSelectPath.Checked = True Then
                m_sLanguagePath = Me.txtLanguagePath.Text
            End If
            Return m_sLanguagePath
        End Get
        Set(ByVal value As String)
            ' A set value is kept only until the next update, or until the next get while
            ' optSelectPath is checked.
            m_sLanguagePath = value
        End Set
    End Property

#End Region

End Class
End Namespace
