Imports System.io

Namespace Log.Error
Public Class clsLogError
  Implements ILogError

  Private m_sLogFilePath As String
  Private Const sSTANDARD_LOGFILE_NAME As String = "Log.txt"

  ''' <summary>
  ''' The single instance is created lazily on the first GetInstance call, without locking.
  ''' </summary>
  Private Shared ThisInstance As clsLogError = Nothing

  Private Sub New()
    Try
    Catch ex As Exception
      MsgBox(ex.Message & vbNewLine & " - " & ex.StackTrace)
    End Try
  End Sub

  ''' <summary>
  ''' Every caller gets the same object, so a log path set by one caller applies to all callers.
  ''' </summary>
  Public Shared Function GetInstance() As ILogError
    If ThisInstance Is Nothing Then
      ThisInstance = New clsLogError
    End If
    Return ThisInstance
  End Function

  ''' <summary>
  ''' ErrorOccured writes through the supplied logger. Without a logger, or if the logger call
  ''' fails, it only shows the exception's message and stack trace in a message box.
  ''' </summary>
  Public Shared Sub ErrorOccured(ByVal sClass As String, ByVal sFunction As String, Optional ByVal sUserDefinedText As String = "", Optional ByVal bShowMessage As Boolean = True, Optional ByRef ILogError As ILogError = Nothing, Optional ByRef exException As Exception = Nothing)
    Try
      If ILogError Is Nothing Then
        MsgBox(exException.Message & vbNewLine & " - " & exException.StackTrace)
      Else
        Call ILogError.WriteIntoLog(sClass, sFunction, sUserDefinedText, exException, bShowMessage)
      End If
    Catch ex As Exception
      MsgBox(exException.Message & vbNewLine & " - " & exException.StackTrace)
    End Try
  End Sub

  ''' <summary>
  ''' WriteIntoLog appends one multi-line entry per call, creating the file if needed, then
  ''' optionally shows the message. It returns True after writing, or False after showing the
  ''' original error if opening or writing the file fails.
  ''' </summary>
  Public Function WriteIntoLog(ByVal sClass As String, _
                                ByVal sFunctionProcedure As String, _
                                ByVal sUserDefinedText As String, _
                                ByVal ex As Exception, _
                                ByVal bWithMessageBox As Boolean _
      ) As Boolean Implements ILogError.WriteIntoLog
    Try
      Call CheckLogFileDestinationPath()

      Using sw As New StreamWriter(Me.sLogFilePath, True)

      ' Every field line ends with ";", and the timestamp format yyyyMMdd HHmmss makes entries
      ' sort by time as plain text.
      sw.WriteLine("Date: " & Format(Now, "yyyyMMdd HHmmss") & ";" & vbNewLine & _
                   "Class: " & sClass & ";" & vbNewLine & _
                   "FunctionProcedure: " & sFunctionProcedure & ";" & vbNewLine & _
                   "UserDefinedText: " & sUserDefinedText & ";" & vbNewLine & _
                   "InternalError: " & ex.Message & ";" & vbNewLine & _
                   "InternalStackTrace: " & ex.StackTrace & vbNewLine)

      End Using
      If bWithMessageBox Then
        MsgBox(ex.Message)
      End If
      WriteIntoLog = True
    Catch exp As Exception
      MsgBox(ex.Message & vbNewLine & " - " & ex.StackTrace)
      WriteIntoLog = False
    End Try
  End Function

  ''' <summary>
  ''' When no path has been set, this falls back to Log.txt, a relative name resolved against the
  ''' process's current directory.
  ''' </summary>
  Private Sub CheckLogFileDestinationPath()
    Try
      If String.IsNullOrEmpty(Me.sLogFilePath) Then
        sLogFilePath = sSTANDARD_LOGFILE_NAME
      End If
    Catch ex As Exception
      MsgBox(ex.Message & vbNewLine & " - " & ex.StackTrace)
    End Try
  End Sub

  Public Property sLogFilePath() As String Implements ILogError.sLogFilePath
    Get
      Return m_sLogFilePath
    End Get
    Set(ByVal Value As String)
      m_sLogFilePath = Value
    End Set
  End Property

End Class
End Namespace
