' Sends one HTML email through an SMTP server with a fixed host, port and credentials, and reports
' the outcome as 1 for sent or 0 for failed instead of throwing. Recipient arrays are joined into
' comma-separated strings, which the address collections split again when added. A failure is
' written with Logging.LogToFile directly rather than LogInfo, so a mail error never triggers
' another mail attempt.
Imports System.Net.Mail
Imports System.Net
Public Class EMail
    Public Shared Function SendEmail(ByVal mailFrom As String, _
                                     ByVal mailFromDisplayName As String, _
                                     ByVal mailTo() As String, _
                                     ByVal mailCc() As String, _
                                     ByVal subject As String, _
                                     ByVal body As String) As Integer
        Dim iRetVal As Integer '' 0 - problem sending, 1 - success
        Try
            Dim sTo As String = If(mailTo IsNot Nothing, String.Join(",", mailTo), Nothing)
            Dim sCC As String = If(mailCc IsNot Nothing, String.Join(",", mailCc), Nothing)
            Using mail As MailMessage = New MailMessage()
                mail.From = New MailAddress(mailFrom, mailFromDisplayName)
                mail.To.Add(sTo)
                If sCC IsNot Nothing Then
                    mail.CC.Add(sCC)
                End If
                mail.Subject = subject
                ' Line breaks become <BR> because the body is sent as HTML, which keeps the
                ' one-field-per-line layout of formatted exception bodies.
                mail.Body = body.Replace(Environment.NewLine, "<BR>")
                mail.IsBodyHtml = True
                Dim host As String = "mail.company.example"
                Using client As SmtpClient = New SmtpClient(host)
                    client.Credentials = New NetworkCredential("support@company.example", "YOUR_SMTP_PASSWORD")
                    client.Port = 587 '' 25, 2525, or 587 
                    client.Send(mail)
                End Using
            End Using
            iRetVal = 1
        Catch ex As Exception
            ' The entry names only the first recipient, or nothing when there is none, plus the
            ' subject.
            Logging.LogToFile(ex, "SendEmail error. " & If(mailTo Is Nothing OrElse mailTo.Length = 0, "", mailTo(0)) & ", " & subject)
            iRetVal = 0
        End Try

        Return iRetVal
    End Function
End Class
