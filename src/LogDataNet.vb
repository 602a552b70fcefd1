Namespace Global.LogDataNet

    ''' <summary>
    ''' The logger the batch code calls; it hands every record on to the project's Logging class.
    ''' </summary>
    Public Class Logger

        ''' <summary>
        ''' The message and custom text are joined with no separator, so "Saved" and " file" log as
        ''' "Saved file" under the Info type.
        ''' </summary>
        Public Shared Sub Info(ByVal sMessage As String, ByVal sCustomMessage As String, ByVal iAccountNumber As Integer)
            Global.BatchPrintSW.Logging.LogInfo(sMessage & sCustomMessage, Global.BatchPrintSW.Logging.LogType.Info)
        End Sub

        ''' <summary>
        ''' Joins the text as Info does but marks the record Warn.
        ''' </summary>
        Public Shared Sub Warn(ByVal sMessage As String, ByVal sCustomMessage As String, ByVal iAccountNumber As Integer)
            Global.BatchPrintSW.Logging.LogInfo(sMessage & sCustomMessage, Global.BatchPrintSW.Logging.LogType.Warn)
        End Sub

        ''' <summary>
        ''' Hands the exception with the custom text to the LogInfo overload, which picks no log
        ''' type here.
        ''' </summary>
        Public Shared Sub [Error](ByVal ex As Exception, ByVal sCustomMessage As String, ByVal iAccountNumber As Integer)
            Global.BatchPrintSW.Logging.LogInfo(ex, sCustomMessage)
        End Sub

        ''' <summary>
        ''' Makes the same call as Error, so both write identical records.
        ''' </summary>
        Public Shared Sub Log(ByVal ex As Exception, ByVal sCustomMessage As String, ByVal iAccountNumber As Integer)
            Global.BatchPrintSW.Logging.LogInfo(ex, sCustomMessage)
        End Sub
    End Class
End Namespace
