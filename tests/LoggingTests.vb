Imports System.Configuration
Imports System.Reflection

''' <summary>
''' The error log and mail on error, run as a user meets them: Convert on a dropped document that
''' the SolidWorks stand-in cannot open.
''' </summary>
Public Class LoggingTests

    ''' <summary>Converts a document SolidWorks cannot open, with the stand-in SLDWORKS running; returns its path.</summary>
    Private Shared Function ConvertUnopenable() As String
        ' An assembly under a part's name: SolidWorks refuses the mismatched type.
        Dim sDoc As String = Path.Combine(TempFolder(), "Frame.SLDPRT")
        File.WriteAllText(sDoc, "SWDOC|ASSEMBLY")
        Dim p = StartSW()
        Try
            Dim f = MainForm()
            Choose(f.tabFileSelection, "Drag and Drop")
            Choose(f.tabAction, "Convert")
            f.UserDGV_DragDrop.DataGridView1.Rows.Clear()
            f.UserDGV_DragDrop.DataGridView1.Rows.Add(sDoc)
            f.chkSaveToSTEP.Checked = True
            f.radUseInitialFileLocationConvertion.Checked = True
            f.txtFileCountBeforeRestartSW.Text = ""

            Answering(Sub() f.btnStartBatch.PerformClick())

            Assert.Equal("Cannot open file.", f.UserDGV1_BatchResults.DataGridView1.Rows(0).Cells("Status").Value)
        Finally
            p.Kill()
        End Try
        Return sDoc
    End Function

    ''' <summary>The error log files in the folder ErrorLogFilesDir names (Logs in the current directory), oldest first.</summary>
    Private Shared Function ErrorLog() As String
        Return String.Concat(Directory.GetFiles("Logs", "*.txt").OrderBy(Function(s) s, StringComparer.Ordinal).Select(AddressOf File.ReadAllText))
    End Function

    <Fact>
    Public Sub BatchErrorIsWrittenToTheLogFolder()
        Dim sBefore As String = ErrorLog()

        Dim sDoc As String = ConvertUnopenable()

        Dim sNew As String = ErrorLog().Substring(sBefore.Length)
        Assert.Contains("<CustomMessage>DocumentName: " & sDoc & " nErrors: 1 nWarnings: 0</CustomMessage>", sNew)
    End Sub

    <Fact>
    Public Sub BatchErrorIsMailedWhenTheSettingSaysSo()
        Dim sMail As String = TempFolder()
        Dim oListener = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SmtpListener.exe") & """ """ & sMail & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Try
            oListener.StandardOutput.ReadLine()
            SetErrorHandling("EnableSendEmailOnError", "true")

            Dim sDoc As String = ConvertUnopenable()

            Dim sMessages = Directory.GetFiles(sMail).Select(AddressOf File.ReadAllText)
            Assert.Contains(sMessages, Function(s) s.Contains("To: support@company.example") AndAlso s.Contains(sDoc) AndAlso s.Contains("nErrors: 1"))
        Finally
            SetErrorHandling("EnableSendEmailOnError", "false")
            oListener.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub MailWithoutRecipientReportsFailure()
        Assert.Equal(0, BatchPrintSW.EMail.SendEmail("support@company.example", "support@company.example", Nothing, Nothing, "Exception !", "body"))
    End Sub

    ''' <summary>
    ''' Sets a value of the loaded ErrorHandling section. Mono parses the section anew from the XML
    ''' it holds on every GetSection and never reads the file again, so that XML is changed.
    ''' </summary>
    Private Shared Sub SetErrorHandling(ByVal sKey As String, ByVal sValue As String)
        Dim oSystem = GetType(ConfigurationManager).GetField("configSystem", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim oConfig As Configuration = oSystem.GetType.GetProperty("Configuration", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oSystem)
        Dim oRawXml = GetType(ConfigurationElement).GetProperty("RawXml", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim oSection = oConfig.GetSection("ErrorHandling")
        Dim oXml = XElement.Parse(oRawXml.GetValue(oSection))
        oXml.Elements("add").First(Function(x) x.@key = sKey).@value = sValue
        oRawXml.SetValue(oSection, oXml.ToString())
    End Sub
End Class
