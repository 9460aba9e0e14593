
' A single shared user control that lets the user pick a database type, Access or SQL Server, and
' reports the choice as an integer through DBType. GetInstance builds the control on its first
' call and returns that same object afterwards. Each repaint, and each checked change of the
' Access option, runs ValueUpdatedInControl, which turns the option states into DBType and raises
' ev_ValuesUpdated. Repaints also reload the captions from the language source, and every handler
' passes its exceptions to the shared error log.
Namespace View.Controls
Public Class ctrlDBType
    Implements IDBType


    ''' <summary>
    ''' Error logger and language text source, each taken from its own shared instance in the
    ''' constructor.
    ''' </summary>
    Private m_ILogError                     As ch.daltador.utils.Log.Error.ILogError
    Private m_ILanguages                    As ch.daltador.utils.Xml.Languages.ILanguages

    ''' <summary>
    ''' Text IDs passed together with the control's Name to GetLanguageText, each selecting the
    ''' caption of one label or option.
    ''' </summary>
    Private Const i_lbl_CHOOSE_DB_TYPE_ID       As Integer = 1
    Private Const i_opt_ACCESS_ID               As Integer = 2
    Private Const i_opt_SQLSERVER_ID            As Integer = 3

    ''' <summary>
    ''' Selected type: 0 for Access, 1 for SQL Server, and the Integer default 0 until an option is
    ''' read.
    ''' </summary>
    Private m_iDBType                           As Integer


    Public Event ev_ValuesUpdated(ByVal sender As Object, ByVal e As System.EventArgs) Implements IDBType.ev_ValuesUpdated

    '# Private Ctor for Singelton-Handling....
    Private Sub New()
        MyBase.New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' These must be set here, before any Paint or CheckedChanged handler can use them.
        m_ILogError = ch.daltador.utils.Log.Error.clsLogError.GetInstance()
        m_ILanguages = ch.daltador.utils.Xml.Languages.clsXmlLanguages.GetInstance()

    End Sub


    ''' <summary>
    ''' Holds the one instance, which GetInstance creates on demand.
    ''' </summary>
    Private Shared ThisInstance As ctrlDBType = Nothing


    Public Shared Function GetInstance() As IDBType
        ' The first call builds the control and later calls return it unchanged, so every caller
        ' shares the same option state and event subscribers.
        If (ThisInstance Is Nothing) Then
            ThisInstance = New ctrlDBType()
        End If
        Return ThisInstance
    End Function


    Private Sub ctrlDBType_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "ctrlDBType_Load", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub SetLanguageText()
        Try
            ' Captions are looked up by control Name plus ID, so renaming the control changes
            ' which texts are found.
            lblSelectDBTypeTitle.Text = m_ILanguages.GetLanguageText(Me.Name, i_lbl_CHOOSE_DB_TYPE_ID)
            optDBAccess.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_ACCESS_ID)
            optDBSQLServer.Text = m_ILanguages.GetLanguageText(Me.Name, i_opt_SQLSERVER_ID)

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "SetLanguageText", "", True, m_ILogError, ex)
        End Try
    End Sub


    Private Sub ValueUpdatedInControl(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

            ' Two separate Ifs rather than ElseIf: if neither option is checked, DBType keeps its
            ' previous value, and the SQL Server test runs last.
            If (optDBAccess.Checked) Then
                Me.DBType = 0
            End If

            If (optDBSQLServer.Checked) Then
                Me.DBType = 1
            End If

            ' Raised on every call, including each repaint, where sender and e are Nothing, so
            ' subscribers must not rely on a non-null sender.
            RaiseEvent ev_ValuesUpdated(sender, e)

        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "ValueUpdatedInControl", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub ctrlDBTypeType_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Try
            ' Runs before SetLanguageText, so DBType is resynced from the options and subscribers
            ' are notified on every paint, not only on user clicks.
            Call ValueUpdatedInControl(Nothing, Nothing)
            SetLanguageText()
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "ctrlDBTypeType_Paint", "", True, m_ILogError, ex)
        End Try
    End Sub

    Private Sub optDBType_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDBAccess.CheckedChanged
        Try
            ' Handles only the Access option's CheckedChanged, which fires both when that option
            ' becomes checked and when it becomes unchecked.
            Call ValueUpdatedInControl(sender, e)
        Catch ex As Exception
            ch.daltador.utils.Log.Error.clsLogError.ErrorOccured(Me.Name, "optDBType_CheckedChanged", "", True, m_ILogError, ex)
        End Try
    End Sub


    ''' <summary>
    ''' The setter stores any integer without checking it, and ValueUpdatedInControl overwrites it
    ''' on the next paint or check change.
    ''' </summary>
    Public Property DBType() As Integer Implements IDBType.DBType
        Get
            Return Me.m_iDBType
        End Get
        Set(ByVal value As Integer)
            Me.m_iDBType = value
        End Set
    End Property
End Class
End Namespace
