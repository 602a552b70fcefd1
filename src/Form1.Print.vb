''' <summary>
''' The printer and paper lists of the Print tab.
''' </summary>
Partial Public Class Form1

    ''' <summary>
    ''' Fills the printer list with the printers installed on this computer.
    ''' </summary>
    Private Sub FillPlotDevices()
        lstPlotDevices.Items.Clear()
        For Each sPrinterName As String In Drawing.Printing.PrinterSettings.InstalledPrinters
            lstPlotDevices.Items.Add(sPrinterName)
        Next
    End Sub

    ''' <summary>
    ''' Choosing a printer fills the paper list with its paper sizes.
    ''' </summary>
    Private Sub lstPlotDevices_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstPlotDevices.SelectedIndexChanged
        m_oPaperSize = Nothing
        lstMediaSizes.Items.Clear()
        If lstPlotDevices.SelectedIndex = -1 Then Exit Sub
        m_oPrinterSettings = New Drawing.Printing.PrinterSettings With {.PrinterName = lstPlotDevices.Text}
        For Each oPaperSize As Drawing.Printing.PaperSize In m_oPrinterSettings.PaperSizes
            lstMediaSizes.Items.Add(oPaperSize.PaperName)
        Next
    End Sub

    ''' <summary>
    ''' Choosing a paper size sets the paper the batch prints on: its index in the printer's paper
    ''' sizes, which the page setup's PrinterPaperSize takes.
    ''' </summary>
    Private Sub lstMediaSizes_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstMediaSizes.SelectedIndexChanged
        If lstMediaSizes.SelectedIndex = -1 Then Exit Sub
        m_oPaperSize = m_oPrinterSettings.PaperSizes(lstMediaSizes.SelectedIndex)
        m_cBatch.iMediaSizeIndex = lstMediaSizes.SelectedIndex
    End Sub
End Class
