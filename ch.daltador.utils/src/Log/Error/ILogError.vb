' Contract for an error logger: a settable log file path and one call that records class,
' procedure, free text and exception, optionally with a message box.
Namespace Log.Error

    Public Interface ILogError
        Property sLogFilePath() As String

        Function WriteIntoLog(ByVal sClass As String, ByVal sFunctionProcedure As String, _
                             ByVal sUserDefinedText As String, _
                             ByVal ex As System.Exception, ByVal bWithMessageBox As Boolean) As Boolean

    End Interface

End Namespace
