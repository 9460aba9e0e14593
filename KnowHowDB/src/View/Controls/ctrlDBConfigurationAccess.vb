' Provides one shared settings control in which the user picks either a standard or a user-defined
' system database path, and reports each change to listeners through ev_ValuesUpdated.
' Option-button changes, text-box edits and every repaint all go through ValueUpdatedInControl.
' That method copies the chosen path into SystemDBPath before it raises the event, so a listener
' can read the property inside its handler. Captions come from the language store, keyed by the
' control's Name and the numeric IDs below. Each handler catches its own exceptions and passes
' them to clsLogError with the handler's name, so they do not propagate.
Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Languages

Namespace View.Controls
Public Class ctrlDBConfigurationAccess
    Implements IDBConfigurationAccess

    ' Event den dieses Control raised
    Public Event ev_ValuesUpdated As IDBConfigurationAccess.ev_ValuesUpdatedEventHandler Implements IDBConfigurationAccess.ev_ValuesUpdated

    ''' <summary>
    ''' Both services are fetched once in the constructor and used by every handler.
    ''' </summary>
    Private m_ILogError As ILogError
    Private m_ILanguages As ILanguages

#Region "Sprachelemente"
    ''' <summary>
    ''' Each text ID is looked up together with Me.Name, so an ID only needs to be unique within
    ''' this control; each one feeds exactly one caption in SetLanguageText.
    ''' </summary>
    Private Const i_lbl_SYSTEMDBPATH_ID = 1

    Private Const i_opt_SYSTEM_DB_PATH_STANDARD_ID = 2
    Private Const i_opt_SYSTEM_DB_PATH_USERDEFINED_ID = 3

    Private Const i_lbl_SYSTEM_ADMIN_NAME_ID = 4
    Private Const i_lbl_SYSTEM_ADMIN_PWD_ID = 5
    Private Const i_lbl_SYSTEM_DB_PWD_ID = 6
    Private Const i_lbl_SYSTEM_DB_CONNECTIONSTRING_ID = 7
#End Region


    ''' <summary>
    ''' Holds an empty string when the standard option is checked, or the text-box contents when the
    ''' user-defined option is checked.
    ''' </summary>
    Private m_sSystemDBPath As String
    Private m_sSystemAdminName As String
    Private m_sSystemAdminPWD As String


    ''' <summary>
    ''' The constructor is private, so instances can only be created through GetInstance.
    ''' </summary>
    Private Sub New()
        InitializeComponent()
        m_ILogError = clsLogError.GetInstance
        m_ILanguages = clsXmlLanguages.GetInstance
    End Sub

    Private Shared ThisInstance As ctrlDBConfigurationAccess = Nothing
    ''' <summary>
    ''' Creates the control on the first call and returns that same object afterwards, so all
    ''' callers share one set of values and one event source.
    ''' </summary>
    Public Shared Function GetInstance() As IDBConfigurationAccess
        If ThisInstance Is Nothing Then
            ThisInstance = New ctrlDBConfigurationAccess
        End If
        Return ThisInstance
    End Function

    '-----------------------------------------------------------------------------
    ' Procedure:		ctrlDBConfiguration_Load
    '-----------------------------------------------------------------------------
    Private Sub ctrlDBConfiguration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ctrlDBConfiguration_Load", "", True, m_ILogError, ex)
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    ' Procedure:		SetLanguageText
    '-----------------------------------------------------------------------------
    Private Sub SetLanguageText()
        Try
            lblSystemDBPath.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_SYSTEMDBPATH_ID)
            optSystemDBPathStandard.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_SYSTEM_DB_PATH_STANDARD_ID)
            optSystemDBPathUserdefined.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_SYSTEM_DB_PATH_USERDEFINED_ID)
            lblSystemAdminName.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_SYSTEM_ADMIN_NAME_ID)
            lblSystemAdminPWD.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_SYSTEM_ADMIN_PWD_ID)
            lblSystemDBPWD.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_SYSTEM_DB_PWD_ID)
            lblSystemDBConnectionString.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_SYSTEM_DB_CONNECTIONSTRING_ID)
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, m_ILogError, ex)
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    ' Procedure:		ValueUpdatedInControl
    ' Description:    	sets the values out of the controls to the corresponding
    '                   properties, raises the event
    '-----------------------------------------------------------------------------
    Private Sub ValueUpdatedInControl(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' The two checks are independent. If neither option is checked, SystemDBPath keeps its
            ' previous value, but the event is still raised.
            If optSystemDBPathStandard.Checked Then
                SystemDBPath = ""
            End If
            If optSystemDBPathUserdefined.Checked Then
                ' Example: with user-defined checked, typing "ab" fires TextChanged twice, setting
                ' SystemDBPath to "a" and then "ab" and raising the event each time.
                SystemDBPath = txtSystemDBPath.Text
            End If

            ' The event passes on the caller's sender and arguments. During a repaint both are
            ' Nothing, so listeners must not rely on them.
            RaiseEvent ev_ValuesUpdated(sender, e)

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ValueUpdatedInControl", "", True, m_ILogError, ex)
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    ' Procedure:		ctrlDBConfiguration_Paint
    '-----------------------------------------------------------------------------
    Private Sub ctrlDBConfiguration_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Try
            ' Each repaint recomputes the path and raises the event before the captions are
            ' reloaded, so a language change shows on the next paint.
            ValueUpdatedInControl(Nothing, Nothing)
            SetLanguageText()
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "ctrlDBConfiguration_Paint", "", True, m_ILogError, ex)
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    ' Procedure:		optDBConfiguration_CheckedChanged
    '-----------------------------------------------------------------------------
    Private Sub optDBConfiguration_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSystemDBPathStandard.CheckedChanged, RadioButton1.CheckedChanged, txtSystemDBPath.TextChanged
        ' Checking the user-defined button unchecks Standard, which also raises this event. That
        ' is why one handler covers both choices. A typed path is taken as it is typed.
        Try
            ValueUpdatedInControl(sender, e)
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "optDBConfiguration_CheckedChanged", "", True, m_ILogError, ex)
        End Try
    End Sub

    Public Property SystemDBPath() As String Implements IDBConfigurationAccess.SystemDBPath
        Get
            Return m_sSystemDBPath
        End Get
        Set(ByVal Value As String)
            m_sSystemDBPath = Value
        End Set
    End Property

    ''' <summary>
    ''' These two properties only store and return the value they were given; no handler in this
    ''' control sets them.
    ''' </summary>
    Public Property SystemAdminName() As String Implements IDBConfigurationAccess.SystemAdminName
        Get
            Return m_sSystemAdminName
        End Get
        Set(ByVal Value As String)
            m_sSystemAdminName = Value
        End Set
    End Property

    Public Property SystemAdminPWD() As String Implements IDBConfigurationAccess.SystemAdminPWD
        Get
            Return m_sSystemAdminPWD
        End Get
        Set(ByVal Value As String)
            m_sSystemAdminPWD = Value
        End Set
    End Property

End Class
End Namespace
