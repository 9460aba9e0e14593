' Progress dialog whose bar and optional counter label can be updated from any thread, with an
' abort button that only sets a flag. The constructor loads localized texts and hides the counter
' if asked. UpdateProgressbar marshals each value onto the UI thread, where UpdateProgress writes
' it to the bar and the label. Abort exposes the flag set by the button, and GetProgressBarValue
' reads the last value back from the label text.
Imports ch.daltador.utils.Log.Error
Imports ch.daltador.utils.Xml.Languages

Namespace View.Forms
Public Class frmProgress

    Private m_ILogError As ILogError
	Private m_ILanguages As ILanguages

    ''' <summary>
    ''' Set by the abort button and never reset in this class; the code doing the work reads it
    ''' through Abort.
    ''' </summary>
    Private m_bAbort As Boolean

    Private m_bShowCounterLabel As Boolean

    ' Form Text
    Const i_frm_TITLE As Short = 0
    Const i_lbl_TEXT As Short = 1
    Const i_cmd_ABORT As Short = 2

    ''' <summary>
    ''' Lets UpdateProgress be passed to Control.Invoke with its single Integer argument.
    ''' </summary>
    Private Delegate Sub UpdateProgressDelegate(ByVal iValue As Integer)

    Public Sub New(ByVal bShowCounterLabel As Boolean)

        InitializeComponent()

        m_ILogError = clsLogError.GetInstance
        m_ILanguages = clsXmlLanguages.GetInstance

        m_bShowCounterLabel = bShowCounterLabel

        If Not clsMain.ApplicationIcon Is Nothing Then
            Me.Icon = clsMain.ApplicationIcon
        End If

        Me.FormLoad()

    End Sub

    Private Sub FormLoad()

        Try

            Me.SetLanguageText()

            ' Even with the label hidden, UpdateProgress still writes each value into it, so
            ' GetProgressBarValue keeps working.
            If m_bShowCounterLabel = False Then
                Me.lblCounter.Visible = False
            End If

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "FormLoad", , True, m_ILogError, ex)
        End Try

    End Sub

    Private Sub SetLanguageText()

        Try

            Me.Text = Me.m_ILanguages.GetLanguageText(Me.Name, frmProgress.i_frm_TITLE)
            ' Indices 1 and 2 are the values of i_lbl_TEXT and i_cmd_ABORT.
            Me.lblText.Text = Me.m_ILanguages.GetLanguageText(Me.Name, 1)

            Me.cmdAbort.Text = Me.m_ILanguages.GetLanguageText(Me.Name, 2)

            Me.Refresh()

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "SetLanguageText", , True, m_ILogError, ex)
        End Try

    End Sub

    Public Sub UpdateProgressbar(ByVal iValue As Integer)

        Try
            If Me.InvokeRequired = True Then
                ' Invoke blocks the calling worker thread until the UI thread has run
                ' UpdateProgress.
                Me.Invoke(New UpdateProgressDelegate(AddressOf UpdateProgress), iValue)
            Else
                UpdateProgress(iValue)
            End If


        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "UpdateProgressbar", , True, m_ILogError, ex)
        End Try

    End Sub

    Public Function GetProgressBarValue() As Integer

        Try

            ' Reads the last value written by UpdateProgress. If the label holds non-numeric text,
            ' CInt throws and the error is logged, after which the function returns 0, the Integer
            ' default.
            Return CInt(Me.lblCounter.Text)

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "UpdateProgressbar", , True, m_ILogError, ex)
        End Try

    End Function

    Private Sub UpdateProgress(ByVal iValue As Integer)

        Try

            ' A value at or above Maximum raises Maximum first, so the bar ends full instead of
            ' rejecting the value. For example, Maximum 100 and value 130 gives Maximum 130 and a
            ' full bar. ProgressBar rejects a value below Minimum, and that error is logged.
            If iValue >= Me.ProgressBar1.Maximum Then

                Me.ProgressBar1.Maximum = iValue
                Me.ProgressBar1.Value = iValue

            Else

                Me.ProgressBar1.Value = iValue

            End If

            Me.lblCounter.Text = iValue.ToString

        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "UpdateProgress", , True, m_ILogError, ex)
        End Try

    End Sub

    Private Sub cmdAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbort.Click

        Try
            Me.Abort = True
        Catch ex As Exception
            clsLogError.ErrorOccured(Me.Name, "cmdAbort_Click", , True, m_ILogError, ex)
        End Try

    End Sub

    Public Property Abort() As Boolean
        Get
            Return Me.m_bAbort
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bAbort = Value
        End Set
    End Property

    ''' <summary>
    ''' Set this before updating to define a full bar; UpdateProgress may raise it later.
    ''' </summary>
    Public Property MaxValue() As Integer
        Get
            Return Me.ProgressBar1.Maximum
        End Get
        Set(ByVal Value As Integer)
            Me.ProgressBar1.Maximum = Value
        End Set
    End Property

    Public Property MinValue() As Integer
        Get
            Return Me.ProgressBar1.Minimum
        End Get
        Set(ByVal Value As Integer)
            Me.ProgressBar1.Minimum = Value
        End Set
    End Property

End Class
End Namespace
