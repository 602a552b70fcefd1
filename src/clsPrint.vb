Imports System.IO

''' <summary>
''' The print spooler: sheets printed to files in m_sSpoolPath are spliced into one file and sent to
''' the printer as one job.
''' </summary>
Public Class clsPrint
    ''' <summary>
    ''' The folder PrintSheetBySheet prints into when the spooler is used. It ends with a separator,
    ''' because the file names are joined to it without one.
    ''' </summary>
    Public Shared m_sSpoolPath As String = Path.Combine(Path.GetTempPath(), "BatchPrintSW_Spool") & Path.DirectorySeparatorChar

    ''' <summary>
    ''' The spliced file of a printer: its name in the spool folder with the extension ".spl".
    ''' </summary>
    Private Shared Function SplicedFileName(ByVal sPrinterName As String) As String
        Return m_sSpoolPath & sPrinterName & ".spl"
    End Function

    ''' <summary>
    ''' Deletes the spliced files a previous batch left in the spool folder.
    ''' </summary>
    Public Shared Sub DeleteSplicedFiles()
        If Not Directory.Exists(m_sSpoolPath) Then Exit Sub
        For Each sFile As String In Directory.GetFiles(m_sSpoolPath, "*.spl")
            File.Delete(sFile)
        Next
    End Sub

    ''' <summary>
    ''' Appends the files printed into the spool folder onto the printer's spliced file, in name
    ''' order, and deletes them.
    ''' </summary>
    Public Shared Sub SpliceFiles(ByVal sPrinterName As String)
        If Not Directory.Exists(m_sSpoolPath) Then Exit Sub
        Dim sPrinted() As String = Directory.GetFiles(m_sSpoolPath, "*.plt")
        If sPrinted.Length = 0 Then Exit Sub
        Array.Sort(sPrinted)
        Using oSpliced As New FileStream(SplicedFileName(sPrinterName), FileMode.Append)
            For Each sFile As String In sPrinted
                Using oPrinted As FileStream = File.OpenRead(sFile)
                    oPrinted.CopyTo(oSpliced)
                End Using
                File.Delete(sFile)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Sends the printer's spliced file to the printer as one raw job, through the CUPS spooler.
    ''' </summary>
    Public Shared Sub Spooling(ByVal sPrinterName As String)
        If Not File.Exists(SplicedFileName(sPrinterName)) Then Exit Sub
        Using oLp As Process = Process.Start(New ProcessStartInfo("lp", "-d """ & sPrinterName & """ -o raw -t BatchPrintSW """ & SplicedFileName(sPrinterName) & """") With {.UseShellExecute = False})
            oLp.WaitForExit()
        End Using
    End Sub
End Class
