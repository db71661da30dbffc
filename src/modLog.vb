''' <summary>
''' Writes the auto updater's steps, one line each, to AutoUpdate.log in the temp folder
''' </summary>
Module modLog

    Public Enum LogSeverity
        Information = 0
        Critical = 1
    End Enum

    ''' <summary>
    ''' Log an information message, the text is String.Format(format, args)
    ''' </summary>
    Friend Sub LogMessage(ByVal format As String, ByVal ParamArray args() As Object)
        LogMessage(LogSeverity.Information, format, args)
    End Sub

    ''' <summary>
    ''' Log a message of the given severity, a failure to log is ignored
    ''' </summary>
    Friend Sub LogMessage(ByVal severity As LogSeverity, ByVal format As String, ByVal ParamArray args() As Object)
        Try
            Dim line As String = String.Format("{0:yyyy-MM-dd HH:mm:ss} {1} {2}", DateTime.Now, severity, String.Format(format, args))
            IO.File.AppendAllText(IO.Path.Combine(IO.Path.GetTempPath(), "AutoUpdate.log"), line & Environment.NewLine)
        Catch
            ' Logging must never stop the update
        End Try
    End Sub

    ''' <summary>
    ''' Log an exception and the method it was caught in
    ''' </summary>
    Friend Sub LogException(ByVal ex As Exception, ByVal methodName As String)
        LogMessage(LogSeverity.Critical, "{1}: {2} ({0})", methodName, ex.GetType().Name, ex.Message)
    End Sub

End Module
