''' <summary>
''' Printer stand-in: a network printer on 127.0.0.1 that the CUPS queue's socket:// device sends its
''' jobs to. Each job it receives is written, byte for byte, to a file of its own in the output folder.
''' Usage: Printer.exe PORT OUTPUTFOLDER
''' </summary>
Module Printer
    Sub Main(ByVal args() As String)
        Dim oListener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        Dim sFolder As String = args(1)
        Dim lJob As Long = 0
        Directory.CreateDirectory(sFolder)
        oListener.Start()
        Do
            Using oClient As TcpClient = oListener.AcceptTcpClient()
                lJob += 1
                Dim sName As String = Now.ToString("yyyyMMdd-HHmmss") & "-" & lJob.ToString("0000") & ".prn"
                Dim sPart As String = Path.Combine(sFolder, sName & ".part")
                Using oFile As FileStream = File.Create(sPart)
                    oClient.GetStream().CopyTo(oFile)
                End Using
                ' The job shows under its final name only once it is complete.
                File.Move(sPart, Path.Combine(sFolder, sName))
            End Using
        Loop
    End Sub
End Module
