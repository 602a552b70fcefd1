''' <summary>
''' Stand-in for the mail server that email.vb names: a small SMTP listener on 127.0.0.1, port 587.
''' It speaks what System.Net.Mail.SmtpClient needs (EHLO, AUTH LOGIN/PLAIN accepting anything,
''' MAIL FROM, RCPT TO, DATA, RSET, NOOP, QUIT; no STARTTLS) and writes each message it receives,
''' as sent, to a file in the folder named on its command line.
''' Usage: mono SmtpListener.exe folder
''' </summary>
Module SmtpListener

    Sub Main(ByVal args() As String)
        Dim sFolder As String = args(0)
        Directory.CreateDirectory(sFolder)
        Dim oListener As New TcpListener(IPAddress.Loopback, 587)
        oListener.Start()
        Console.WriteLine("Listening on 127.0.0.1:587")
        Dim iCount As Integer = 0
        Do
            Using oClient As TcpClient = oListener.AcceptTcpClient()
                Try
                    iCount = Serve(oClient.GetStream(), sFolder, iCount)
                Catch ex As IOException
                    ' The client went away in mid session.
                End Try
            End Using
        Loop
    End Sub

    ''' <summary>
    ''' Answers one SMTP session; returns the count of messages written so far.
    ''' </summary>
    Private Function Serve(ByVal oStream As NetworkStream, ByVal sFolder As String, ByVal iCount As Integer) As Integer
        Dim oReader As New StreamReader(oStream, Text.Encoding.UTF8)
        Dim oWriter As New StreamWriter(oStream, New Text.UTF8Encoding(False)) With {.NewLine = vbCrLf, .AutoFlush = True}
        oWriter.WriteLine("220 localhost SMTP stand-in ready")
        Do
            Dim sLine As String = oReader.ReadLine()
            If sLine Is Nothing Then Return iCount
            Dim sCommand As String = sLine.ToUpperInvariant()
            If sCommand.StartsWith("EHLO") Then
                oWriter.WriteLine("250-localhost")
                oWriter.WriteLine("250 AUTH LOGIN PLAIN")
            ElseIf sCommand.StartsWith("AUTH LOGIN") Then
                If sCommand.Trim() = "AUTH LOGIN" Then
                    oWriter.WriteLine("334 VXNlcm5hbWU6")
                    oReader.ReadLine()
                End If
                oWriter.WriteLine("334 UGFzc3dvcmQ6")
                oReader.ReadLine()
                oWriter.WriteLine("235 Authentication successful")
            ElseIf sCommand.StartsWith("AUTH PLAIN") Then
                If sCommand.Trim() = "AUTH PLAIN" Then
                    oWriter.WriteLine("334 ")
                    oReader.ReadLine()
                End If
                oWriter.WriteLine("235 Authentication successful")
            ElseIf sCommand.StartsWith("DATA") Then
                oWriter.WriteLine("354 End data with <CR><LF>.<CR><LF>")
                Dim oMessage As New Text.StringBuilder
                sLine = oReader.ReadLine()
                Do While sLine IsNot Nothing AndAlso sLine <> "."
                    ' A leading dot was doubled by the sender.
                    If sLine.StartsWith(".") Then sLine = sLine.Substring(1)
                    oMessage.Append(sLine).Append(vbCrLf)
                    sLine = oReader.ReadLine()
                Loop
                iCount += 1
                File.WriteAllText(Path.Combine(sFolder, DateTime.Now.ToString("yyyyMMdd_HHmmss_") & iCount & ".eml"), oMessage.ToString())
                oWriter.WriteLine("250 OK: message " & iCount & " written")
            ElseIf sCommand.StartsWith("QUIT") Then
                oWriter.WriteLine("221 Bye")
                Return iCount
            ElseIf sCommand.StartsWith("HELO") OrElse sCommand.StartsWith("MAIL FROM") OrElse sCommand.StartsWith("RCPT TO") _
                OrElse sCommand.StartsWith("RSET") OrElse sCommand.StartsWith("NOOP") Then
                oWriter.WriteLine("250 OK")
            Else
                oWriter.WriteLine("502 Command not implemented")
            End If
        Loop
    End Function
End Module
