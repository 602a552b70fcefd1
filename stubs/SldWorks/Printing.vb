' SolidWorks stand-in: page setup and printing. PrintOut2 plots the chosen sheets in HP-GL/2 (one
' page a sheet: the sheet's frame at the print scale on the chosen paper and orientation, its views
' and notes as labels) and sends the plot to the named CUPS printer as a raw job (lp), or writes it
' into the print file it is given.

''' <summary>The page setup of a document (ModelDoc.PageSetup).</summary>
<ComVisible(True)>
Public Class PageSetup
    ''' <summary>1 portrait, 2 landscape.</summary>
    Public Property Orientation As Integer = 1
    Public Property ScaleToFit As Boolean = True
    ''' <summary>The print scale in percent, used when ScaleToFit is off.</summary>
    Public Property Scale2 As Double = 100
    Private m_iPrinterPaperSize As Integer = -1

    ''' <summary>
    ''' The paper: its index in the printer's paper sizes (PrinterSettings.PaperSizes), or -1, as a
    ''' document starts, for the paper each sheet names. Given a value, sets it. Returns the paper.
    ''' </summary>
    Public Function PrinterPaperSize(Optional ByVal Value As Object = Nothing) As Integer
        If Value IsNot Nothing Then m_iPrinterPaperSize = CInt(Value)
        Return m_iPrinterPaperSize
    End Function
End Class

Partial Public Class ModelDoc
    Friend oPageSetup As New Global.SldWorks.PageSetup

    Public ReadOnly Property PageSetup As Object
        Get
            Return oPageSetup
        End Get
    End Property
End Class

Partial Public Class ModelDocExtension
    ''' <summary>HP-GL/2 plotter units a millimetre.</summary>
    Private Const PLU_PER_MM As Double = 40

    ''' <summary>
    ''' Prints sheet PageArray (1-based; 0 for all sheets; a part or assembly prints as one page)
    ''' Copies times on Printer, or into PrintFileName when it is not empty.
    ''' </summary>
    Public Sub PrintOut2(ByVal PageArray As Object, ByVal Copies As Integer, ByVal Collate As Boolean, ByVal Printer As String, ByVal PrintFileName As String)
        Dim oSheets As New List(Of Sheet)(oDoc.oSheets)
        If CInt(PageArray) > 0 Then oSheets = New List(Of Sheet) From {oDoc.oSheets(CInt(PageArray) - 1)}
        If oSheets.Count = 0 Then oSheets.Add(Nothing)
        Dim sPlot As New Text.StringBuilder
        For Each oSheet As Sheet In oSheets
            sPlot.Append(PlotPage(oSheet, Printer))
        Next
        If PrintFileName <> "" Then
            File.WriteAllText(PrintFileName, String.Concat(Enumerable.Repeat(sPlot.ToString, Copies)))
            Exit Sub
        End If
        Dim sTemp As String = Path.GetTempFileName()
        File.WriteAllText(sTemp, sPlot.ToString)
        Using oLp As Process = Process.Start(New ProcessStartInfo("lp", "-d """ & Printer & """ -n " & Copies & " -o raw -t """ & oDoc.GetTitle & """ """ & sTemp & """") With {.UseShellExecute = False})
            oLp.WaitForExit()
        End Using
        File.Delete(sTemp)
    End Sub

    ''' <summary>One page: the sheet (Nothing for a part or assembly) on the page setup's paper.</summary>
    Private Function PlotPage(ByVal oSheet As Sheet, ByVal sPrinter As String) As String
        Dim oSetup As PageSetup = oDoc.oPageSetup
        Dim oPapers As Drawing.Printing.PrinterSettings.PaperSizeCollection = New Drawing.Printing.PrinterSettings With {.PrinterName = sPrinter}.PaperSizes
        Dim oPaper As Drawing.Printing.PaperSize = Nothing
        If oSetup.PrinterPaperSize >= 0 Then
            oPaper = oPapers(oSetup.PrinterPaperSize)
        ElseIf oSheet IsNot Nothing Then
            oPaper = oPapers.Cast(Of Drawing.Printing.PaperSize).FirstOrDefault(Function(p) p.PaperName = oSheet.sPaper)
        End If
        If oPaper Is Nothing Then oPaper = oPapers(0)
        ' Paper sizes are in hundredths of an inch; landscape turns the paper.
        Dim dPaperW As Double = oPaper.Width * 0.254 * PLU_PER_MM
        Dim dPaperH As Double = oPaper.Height * 0.254 * PLU_PER_MM
        Dim dW As Double = If(oSetup.Orientation = 2, dPaperH, dPaperW)
        Dim dH As Double = If(oSetup.Orientation = 2, dPaperW, dPaperH)
        Dim dSheetW As Double = If(oSheet Is Nothing, dW, oSheet.dWidth * 1000 * PLU_PER_MM)
        Dim dSheetH As Double = If(oSheet Is Nothing, dH, oSheet.dHeight * 1000 * PLU_PER_MM)
        Dim dScale As Double = If(oSetup.ScaleToFit, Math.Min(dW / dSheetW, dH / dSheetH), oSetup.Scale2 / 100)
        Dim iW As Integer = CInt(dSheetW * dScale)
        Dim iH As Integer = CInt(dSheetH * dScale)
        Dim sb As New Text.StringBuilder
        sb.AppendFormat("IN;CO""{0} {1} {2} {3}%"";PS{4},{5};{6}SP1;", oPaper.PaperName, If(oSetup.Orientation = 2, "landscape", "portrait"),
                        oDoc.GetTitle, Math.Round(dScale * 100, 1).ToString(Globalization.CultureInfo.InvariantCulture), CInt(dPaperH), CInt(dPaperW), If(oSetup.Orientation = 2, "RO90;", ""))
        sb.AppendFormat("PU0,0;PD{0},0,{0},{1},0,{1},0,0;", iW, iH)
        Dim sLabels As New List(Of String) From {If(oSheet Is Nothing, oDoc.GetTitle, oSheet.sName)}
        If oSheet IsNot Nothing Then
            For Each oView As View In oSheet.oViews
                If oView IsNot oSheet.oViews(0) Then sLabels.Add(oView.sName)
                sLabels.AddRange(oView.oNotes.SelectMany(Function(n) n.sTexts))
            Next
        End If
        For i As Integer = 0 To sLabels.Count - 1
            sb.AppendFormat("PU{0},{1};LB{2}" & Chr(3) & ";", CInt(10 * PLU_PER_MM), iH - CInt((i + 1) * 8 * PLU_PER_MM), sLabels(i))
        Next
        sb.Append("PG;" & vbLf)
        Return sb.ToString
    End Function
End Class
