''' <summary>
''' The print spooler: sheets printed to files in m_sSpoolPath are spliced into one file and sent to
''' the printer as one job.
''' </summary>
Public Class clsPrint
    Public Shared m_sSpoolPath As String = ""

    Public Shared Sub DeleteSplicedFiles()
    End Sub

    Public Shared Sub SpliceFiles(ByVal sPrinterName As String)
    End Sub

    Public Shared Sub Spooling(ByVal sPrinterName As String)
    End Sub
End Class
