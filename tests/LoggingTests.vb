Imports System.Configuration
Imports System.Reflection

Public Class LoggingTests
    <Fact>
    Public Sub Scratch()
        Dim sFolder = TempFolder()
        Dim oListener = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SmtpListener.exe") & """ """ & sFolder & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Try
            oListener.StandardOutput.ReadLine()
            SetErrorHandling("EnableSendEmailOnError", "true")
            LogDataNet.Logger.Error(New Exception("scratch boom"), "", 0)
            Console.WriteLine(String.Join("|", Directory.GetFiles(sFolder)))
            Assert.Contains(Directory.GetFiles(sFolder).Select(AddressOf File.ReadAllText), Function(s) s.Contains("Subject: Exception !"))
        Finally
            SetErrorHandling("EnableSendEmailOnError", "false")
            oListener.Kill()
        End Try
        Console.WriteLine(ConfigurationManager.GetSection("ErrorHandling")("EnableSendEmailOnError"))
    End Sub

    ''' <summary>
    ''' Sets a value of the loaded ErrorHandling section. Mono parses the section anew from the XML
    ''' it holds on every GetSection and never reloads the file, so that XML is changed.
    ''' </summary>
    Private Sub SetErrorHandling(ByVal sKey As String, ByVal sValue As String)
        Dim oSystem = GetType(ConfigurationManager).GetField("configSystem", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim oConfig As Configuration = oSystem.GetType.GetProperty("Configuration", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oSystem)
        Dim oRawXml = GetType(ConfigurationElement).GetProperty("RawXml", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim oSection = oConfig.GetSection("ErrorHandling")
        Dim oXml = XElement.Parse(oRawXml.GetValue(oSection))
        oXml.Elements("add").First(Function(x) x.@key = sKey).@value = sValue
        oRawXml.SetValue(oSection, oXml.ToString())
    End Sub
End Class
