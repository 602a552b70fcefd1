' Records exceptions and messages in two ways, each switched on by its own key in the
' ErrorHandling configuration section: an email to a fixed support address through
' EMail.SendEmail, and a tag-delimited text block appended to a file. Every LogInfo overload reads
' both switches on each call and runs the two paths independently, so with both off a call does
' nothing. File output is built in LogToFile, then WriteToFile, GetFileName and the folder lookups
' resolve the path. All file reads and writes in the class happen under a lock on the Logging type
' object, so writers in one process do not interleave.
Imports System.Configuration
Imports System.IO
Imports System.Text
Public Class Logging
    Sub New()
    End Sub
    ''' <summary>
    ''' Enum.GetName turns each member's name into the first line of an emailed body and into the
    ''' opening and closing tag of a file entry, so renaming a member changes the log output.
    ''' </summary>
    Public Enum LogType
        SingleLineOnly = -1
        Exception = 0
        StartProg = 1
        EndProg = 2
        Warn = 3
        Info = 4
        Trace = 5
        LogIn = 6
        LogOut = 7
    End Enum
    ''' <summary>
    ''' Emails and files an exception with an empty custom message; the file entry is always tagged
    ''' as Exception.
    ''' </summary>
    Public Shared Sub LogInfo(ByVal ex As Exception)
        If GetEnableSendEmailOnError() Then
            EMail.SendEmail("support@company.example", _
                            "support@company.example", _
                            New String() {"support@company.example"}, _
                            Nothing, _
                            "Exception !", _
                            FormatErrorMessageForEmail(ex, "", LogType.Exception, -1))
        End If
        If GetEnableLoggingToFile() Then
            LogToFile(ex, String.Empty, LogType.Exception, 0)
        End If
    End Sub

    ''' <summary>
    ''' For a plain message the email carries everything in its subject, e.g. Warn with "disk low"
    ''' gives subject "Warn, disk low" and an empty body. Any log type is emailed when the error
    ''' email switch is on, not only exceptions. The file entry has an empty ExceptionText and no
    ''' InnerException tag.
    ''' </summary>
    Public Shared Sub LogInfo(ByVal sCustomMessage As String, ByVal oLogType As LogType)
        If GetEnableSendEmailOnError() Then
            EMail.SendEmail("support@company.example", _
                            "support@company.example", _
                            New String() {"support@company.example"}, _
                            Nothing, _
                            System.Enum.GetName(GetType(LogType), oLogType) & ", " & sCustomMessage, _
                            "")
        End If
        If GetEnableLoggingToFile() Then
            LogToFile(Nothing, sCustomMessage, oLogType, 0)
        End If
    End Sub

    ''' <summary>
    ''' Produces the same email and file output as LogInfo(ex, sCustomMessage).
    ''' </summary>
    Public Shared Sub LogInfo(ByVal ex As Exception, ByVal sCompanyAccountNumber As String, ByVal sCustomMessage As String)
        If GetEnableSendEmailOnError() Then
            EMail.SendEmail("support@company.example", _
                            "support@company.example", _
                            New String() {"support@company.example"}, _
                            Nothing, _
                            "Exception !", _
                            FormatErrorMessageForEmail(ex, sCustomMessage, LogType.Exception, -1))
        End If
        If GetEnableLoggingToFile() Then
            LogToFile(ex, sCustomMessage, LogType.Exception, 0)
        End If
    End Sub

    Public Shared Sub LogInfo(ByVal ex As Exception, ByVal sCustomMessage As String)
        If GetEnableSendEmailOnError() Then
            EMail.SendEmail("support@company.example", _
                            "support@company.example", _
                            New String() {"support@company.example"}, _
                            Nothing, _
                            "Exception !", _
                            FormatErrorMessageForEmail(ex, sCustomMessage, LogType.Exception, -1))
        End If
        If GetEnableLoggingToFile() Then
            LogToFile(ex, sCustomMessage, LogType.Exception, 0)
        End If
    End Sub

    ''' <summary>
    ''' Builds the plain-text body one field per line: type name, timestamp, exception text, inner
    ''' exception (labels left empty when absent), then the custom message. SendEmail later turns
    ''' those line breaks into &lt;BR&gt;. If building fails, the body becomes that failure's text,
    ''' so an email still goes out.
    ''' </summary>
    Private Shared Function FormatErrorMessageForEmail(ByVal ex As Exception,
    Optional ByVal sCustomMessage As String = "",
    Optional ByVal oLogType As LogType = LogType.Exception,
    Optional ByVal iAccountNumber As Integer = -1) As String

        Dim s As String = ""
        Try
            Dim stb As System.Text.StringBuilder = New System.Text.StringBuilder
            stb.Append(System.Enum.GetName(GetType(LogType), oLogType))
            stb.AppendLine()
            stb.AppendFormat("DateTime: {0} {1}", DateTime.Now.ToLongDateString(), DateTime.Now.ToLongTimeString())
            stb.AppendLine()
            If ex IsNot Nothing Then
                stb.AppendFormat("ExceptionText: {0}", ex.ToString())
                stb.AppendLine()
                If ex.InnerException IsNot Nothing Then
                    stb.AppendFormat("InnerException: {0}", ex.InnerException.ToString())
                Else
                    stb.AppendFormat("InnerException:")
                End If
                stb.AppendLine()
            Else
                stb.AppendFormat("ExceptionText:")
                stb.AppendLine()
            End If
            stb.AppendFormat("CustomMessage: {0}", sCustomMessage)
            stb.AppendLine()
            s = stb.ToString()
        Catch ex0 As Exception
            s = ex0.ToString()
        End Try
        Return s
    End Function

    ''' <summary>
    ''' Returns True only when the section exists, has EnableSendEmailOnError, and its trimmed text
    ''' parses as a Boolean, e.g. " True " gives True while "yes" or a missing key gives False.
    ''' Because of DirectCast, a section that is not an IDictionary throws InvalidCastException to
    ''' the caller instead of yielding False.
    ''' </summary>
    Protected Shared Function GetEnableSendEmailOnError() As Boolean
        Dim hashSettings As IDictionary = DirectCast( _
                ConfigurationManager.GetSection("ErrorHandling"), IDictionary)
        Dim bRetVal As Boolean = False
        If hashSettings IsNot Nothing AndAlso hashSettings("EnableSendEmailOnError") IsNot Nothing Then

            Boolean.TryParse(hashSettings("EnableSendEmailOnError").ToString().Trim(), bRetVal)

        End If

        Return bRetVal
    End Function

    ''' <summary>
    ''' Same rules as GetEnableSendEmailOnError, read from the EnableLoggingToFile key.
    ''' </summary>
    Protected Shared Function GetEnableLoggingToFile() As Boolean
        Dim hashSettings As IDictionary = DirectCast( _
                ConfigurationManager.GetSection("ErrorHandling"), IDictionary)
        Dim bRetVal As Boolean = False
        If hashSettings IsNot Nothing AndAlso hashSettings("EnableLoggingToFile") IsNot Nothing Then

            Boolean.TryParse(hashSettings("EnableLoggingToFile").ToString().Trim(), bRetVal)

        End If

        Return bRetVal
    End Function

    ''' <summary>
    ''' Appends one entry to the current hourly error file, since WriteToFile is called with info
    ''' False. Each entry is wrapped in an opening and closing tag named after the log type and
    ''' followed by blank lines that separate it from the next.
    ''' </summary>
    Public Shared Sub LogToFile(ByVal ex As Exception,
    Optional ByVal sCustomMessage As String = "",
    Optional ByVal oLogType As LogType = LogType.Exception,
    Optional ByVal iAccountNumber As Integer = 0)

        ' A ThreadAbortException produces no entry at all.
        If ex IsNot Nothing AndAlso TypeOf ex Is System.Threading.ThreadAbortException Then
            Return
        End If
        Try
            Dim stb As System.Text.StringBuilder = New System.Text.StringBuilder

            stb.Append("<" + System.Enum.GetName(GetType(LogType), oLogType) + ">")
            stb.AppendLine()
            stb.AppendFormat("<DateTime>{0} {1}</DateTime>", DateTime.Now.ToLongDateString(), DateTime.Now.ToLongTimeString())
            stb.AppendLine()
            stb.AppendLine()
            If ex IsNot Nothing Then
                stb.AppendFormat("<ExceptionText>{0}</ExceptionText>", ex.ToString())
                If ex.InnerException IsNot Nothing Then
                    stb.AppendLine()
                    stb.AppendFormat("<InnerException>{0}</InnerException>", ex.InnerException.ToString())
                Else
                    stb.AppendLine()
                    stb.AppendFormat("<InnerException></InnerException>")
                End If
            Else
                stb.AppendFormat("<ExceptionText></ExceptionText>")
            End If
            stb.AppendLine()
            stb.AppendFormat("<CustomMessage>{0}</CustomMessage>", sCustomMessage)
            stb.AppendLine()
            stb.AppendLine()
            stb.AppendLine()
            stb.Append("</" + System.Enum.GetName(GetType(LogType), oLogType) + ">")
            stb.AppendLine()
            stb.AppendLine()
            stb.AppendLine()

            ' Locking on the type object serializes this append with WriteAllText and ReadAllText,
            ' so two threads in this process never write the same hourly file at once; other
            ' processes are not covered by this lock.
            SyncLock GetType(Logging)
                Logging.WriteToFile(stb, False)
            End SyncLock

        Catch ex0 As Exception
            '' Suppresses any log errors as we do not want error writing 
            '' to file to affect the main application.
        End Try
    End Sub

    ''' <summary>
    ''' Opens, appends to and closes the file on every call, creating it if absent; callers must
    ''' already hold the Logging type lock. When the folder is missing it returns with nothing
    ''' written, and errors from opening the file propagate to the caller.
    ''' </summary>
    Protected Shared Sub WriteToFile(ByVal stb As System.Text.StringBuilder, ByVal info As Boolean)
        Dim sFileName As String = GetFileName(info)
        If sFileName IsNot Nothing Then
            Dim streamWriter As System.IO.StreamWriter = System.IO.File.AppendText(sFileName)
            streamWriter.Write(stb.ToString())
            streamWriter.Close()
        End If
    End Sub

    ''' <summary>
    ''' Replaces the whole content of the named .txt file, creating it if needed, and does nothing
    ''' when the chosen folder does not exist.
    ''' </summary>
    Public Shared Sub WriteAllText(ByVal constents As String, ByVal info As Boolean, ByVal sFileName As String)
        Dim sFullFileName As String = GetFileName(info, sFileName)
        If (sFullFileName IsNot Nothing) Then
            SyncLock GetType(Logging)
                IO.File.WriteAllText(sFullFileName, constents)
            End SyncLock
        End If
    End Sub

    ''' <summary>
    ''' On success returns the file text and leaves sResultMessage unchanged, so a caller should
    ''' clear it beforehand; otherwise returns an empty string and sets a reason. Returning from
    ''' inside SyncLock still releases the lock.
    ''' </summary>
    Public Shared Function ReadAllText(ByVal info As Boolean, ByVal sFileName As String, ByRef sResultMessage As String) As String
        Dim sFullFileName As String = GetFileName(info, sFileName)
        If (sFullFileName IsNot Nothing) Then
            If IO.File.Exists(sFullFileName) Then
                SyncLock GetType(Logging)
                    Return IO.File.ReadAllText(sFullFileName)
                End SyncLock
            Else
                sResultMessage = "File not found."
                Return ""
            End If
        Else
            sResultMessage = "Path Is Nothing"
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Joins folder and name with a backslash and adds .txt, e.g. folder C:\Logs and name report
    ''' give C:\Logs\report.txt; returns Nothing when the folder is missing.
    ''' </summary>
    Protected Shared Function GetFileName(ByVal info As Boolean, ByVal sFileName As String) As String
        Dim sFolderName As String = ""
        If info Then
            sFolderName = GetInfoFolder()
        Else
            sFolderName = GetErrorFolder()
        End If
        If sFolderName Is Nothing Then Return Nothing

        Dim stb As New StringBuilder
        stb.AppendFormat("{0}\{1}.txt", sFolderName, sFileName)

        Return stb.ToString()
    End Function

    ''' <summary>
    ''' Names files by the local clock down to the hour as yyyy_MM_dd_HH.txt, so every entry written
    ''' between 14:00 and 14:59 on one day goes to the same file ending in _14.txt.
    ''' </summary>
    Protected Shared Function GetFileName(ByVal info As Boolean) As String
        Dim sFolderName As String = ""
        If info Then
            sFolderName = GetInfoFolder()
        Else
            sFolderName = GetErrorFolder()
        End If
        If sFolderName Is Nothing Then Return Nothing

        Dim stb As New StringBuilder
        stb.AppendFormat("{0}\{1}_{2}_{3}_{4}.txt", _
                         sFolderName, _
                         DateTime.Now.ToString("yyyy"), _
                         DateTime.Now.ToString("MM"), _
                         DateTime.Now.ToString("dd"), _
                         DateTime.Now.ToString("HH"))

        Return stb.ToString()
    End Function


    ''' <summary>
    ''' Prefixes AppLogFilesDir with the application base directory by plain string concatenation,
    ''' e.g. base C:\App\ and setting Logs give C:\App\Logs; with no setting the base directory
    ''' itself is used. A missing folder yields Nothing and is never created.
    ''' </summary>
    Protected Shared Function GetInfoFolder() As String
        Dim hashSettings As IDictionary = DirectCast(ConfigurationManager.GetSection("ErrorHandling"), IDictionary)
        Dim sFolder As String = ""
        If Not hashSettings Is Nothing AndAlso Not hashSettings("AppLogFilesDir") Is Nothing Then
            sFolder = hashSettings("AppLogFilesDir").ToString().Trim()
        End If
        sFolder = AppDomain.CurrentDomain.BaseDirectory + sFolder
        If Not Directory.Exists(sFolder) Then
            Return Nothing
        End If

        Return sFolder
    End Function

    ''' <summary>
    ''' Unlike GetInfoFolder, uses ErrorLogFilesDir as given without the base directory, and TryCast
    ''' makes a non-dictionary section act like a missing one. With no setting the folder is empty,
    ''' Directory.Exists returns False, and error file logging is silently skipped.
    ''' </summary>
    Protected Shared Function GetErrorFolder() As String
        Dim hashSettings As IDictionary = _
            TryCast(ConfigurationManager.GetSection("ErrorHandling"), IDictionary)
        Dim sFolder As String = ""
        If Not hashSettings Is Nothing AndAlso Not hashSettings("ErrorLogFilesDir") Is Nothing Then
            sFolder = hashSettings("ErrorLogFilesDir").ToString().Trim()
        End If
        If Not Directory.Exists(sFolder) Then
            Return Nothing
        End If

        Return sFolder
    End Function

End Class
