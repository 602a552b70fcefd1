' Wraps Logging.LogToFile so that callers can log a message, with an optional stack trace, under a
' Title category.
Namespace Base

    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1052:StaticHolderTypesShouldBeSealed")> _
    <CLSCompliant(True)> _
  Public Module clsLogToFile

        Public Enum Title
            SingleLineOnly = -1
            Exception = 0
            StartProg
            EndProg
            Warn
            Info
            Trace
        End Enum

        Public Function WriteToErrorLog(Optional ByVal iTitle As Title = Title.Exception, Optional ByVal sMsg As String = "", Optional ByVal stkTrace As String = "") As Boolean
            ' A non-empty stack trace goes on its own line after the message. iTitle is cast by
            ' its number, so each Title member must keep the same value as its Logging.LogType
            ' counterpart.
            Logging.LogToFile(Nothing, sMsg & If(stkTrace = "", "", vbCrLf & stkTrace), CType(iTitle, Logging.LogType), 0)
            Return True
        End Function
    End Module
End Namespace
