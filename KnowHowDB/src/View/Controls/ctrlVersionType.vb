' Provides one shared user control where the user picks a multi-user or single-user version type,
' and exposes that choice as an integer through IVersionType. The value starts at 2 when the
' control loads. Each paint, and each change of the multi-user option, reads the option buttons
' back into that integer and raises ev_ValuesUpdated. Paint also reloads the captions from the
' language service. Each handler passes its exceptions to the error log instead of letting them
' propagate.
Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml
Imports ch.daltador.utils.Xml.Languages

Namespace View.Controls
Public Class ctrlVersionType
    Implements IVersionType

    ' Values of VersionType (clsMain.VersionTypes).
    Public Enum VersionType
        ''' <summary>
        ''' The integer kept in iVersionType is set from the literals 1 and 2, not from these
        ''' members.
        ''' </summary>
        MULTI_USER = clsMain.VersionTypes.MULTIUSER
        SINGLE_USER = clsMain.VersionTypes.SINGLEUSER
    End Enum

    'Logging
    Private m_ILogError As ILogError

    'Sprachumschaltung
    Private m_ILanguages As ILanguages

    'Sprachumschaltung
    Private Const i_lbl_CHOOSE_VERSION_TYPE_ID As Integer = 1
    ''' <summary>
    ''' Each ID is passed with the control name to GetLanguageText to look up one caption.
    ''' </summary>
    Private Const i_opt_MULTIUSER_VERSION_ID As Integer = 2
    Private Const i_opt_SINGLEUSER_VERSION_ID As Integer = 3

    Private m_iVersionType As Integer

    Public Event ev_ValuesUpdated(ByVal sender As Object, ByVal e As System.EventArgs) Implements IVersionType.ev_ValuesUpdated

#Region "Constructor"
    Private Shared ThisInstance As ctrlVersionType = Nothing

    ''' <summary>
    ''' The constructor is private, so GetInstance is the only way to obtain the control.
    ''' </summary>
    Private Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()


        'Logging
        m_ILogError = clsLogError.GetInstance()

        'Sprachumschaltung
        m_ILanguages = clsXmlLanguages.GetInstance()

        'Alle Initialisierungen nach InitializeComponent() hinzufügen.
    End Sub

    Public Shared Function GetInstance() As IVersionType
        ' The instance is created on the first call and returned on every later call.
        If (ThisInstance Is Nothing) Then
            ThisInstance = New ctrlVersionType()
        End If
        Return ThisInstance
    End Function
#End Region

#Region "Control - Events"
    Private Sub ctrlVersionType_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' This value holds until the first paint reads the option buttons back into the
            ' property.
            Me.iVersionType = 2
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ctrlVersionType_Load", "", True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region "Set Language"
    Private Sub SetLanguageText()
        Try
            Me.lblChooseVersionType.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_CHOOSE_VERSION_TYPE_ID)

            Me.optMultiUserVersion.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_MULTIUSER_VERSION_ID)
            Me.optSingleUserVersion.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_SINGLEUSER_VERSION_ID)
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region "Dateneingaben geändert"
    Private Sub ValueUpdatedInControl(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' The two checks are independent, so if neither option is checked, the previous value
            ' stays.
            If optMultiUserVersion.Checked = True Then
                Me.iVersionType = 1
            End If
            If optSingleUserVersion.Checked = True Then
                Me.iVersionType = 2
            End If
            ' When called from Paint, sender and e are Nothing, so subscribers receive null
            ' arguments.
            RaiseEvent ev_ValuesUpdated(sender, e)
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ValueUpdatedInControl", "", True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region "Paint"
    Private Sub ctrlVersionType_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Try
            ' This raises ev_ValuesUpdated on every repaint, not only on user changes, and
            ' reapplies the captions so a language switch appears at the next repaint.
            ValueUpdatedInControl(Nothing, Nothing)
            SetLanguageText()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ctrlVersionType_Paint", "", True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region "Field Validation"

    '''Mehrplatz oder Einzelplatzversion geändert
    Private Sub optInstall_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optMultiUserVersion.CheckedChanged
        ' Only the multi-user option is wired. If the two options form one group, choosing
        ' single-user unchecks it and also lands here.
        Try
            ValueUpdatedInControl(sender, e)
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "optInstall_CheckedChanged", "", True, m_ILogError, ex)
        End Try
    End Sub
#End Region

#Region "Kapselung"
    ''' <summary>
    ''' The setter accepts any integer and does not update the option buttons, so the next paint
    ''' overwrites it.
    ''' </summary>
    Public Property iVersionType() As Integer Implements IVersionType.VersionType
        Get
            Return m_iVersionType
        End Get
        Set(ByVal Value As Integer)
            m_iVersionType = Value
        End Set
    End Property
#End Region

End Class
End Namespace
