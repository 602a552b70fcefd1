''' <summary>
''' The Print action on drawings of the Drag and Drop source, with the stand-in SolidWorks running,
''' printed on the CUPS queue of the printer stand-in (stubs/Printer/setup.sh), whose jobs land as
''' files in its output folder.
''' </summary>
Public Class PrintTests
    Private Const PRINTER As String = "BatchPrintSW_Plotter"
    Private Const PRINTER_OUTPUT As String = "/tmp/BatchPrintSW_Printer"

    ''' <summary>A drawing with two sheets, the second with a note.</summary>
    Private Shared Function MakeDrawing(ByVal sFolder As String, ByVal sName As String) As String
        Dim sFile As String = Path.Combine(sFolder, sName & ".SLDDRW")
        File.WriteAllLines(sFile, {"SWDOC|DRAWING", "SHEET|" & sName & "-S1|0.297|0.21|A4|1:1|active",
                                   "SHEET|" & sName & "-S2|0.42|0.297|A3|1:2", "NOTE|" & sName & "-S2|Note1|Rev " & sName})
        Return sFile
    End Function

    ''' <summary>Print tab, Drag and Drop source with the files, the printer and A4 chosen.</summary>
    Private Shared Function PrintForm(ByVal sFiles() As String, ByVal sSheets As String, ByVal bSpooler As Boolean) As BatchPrintSW.Form1
        Dim f = MainForm()
        Choose(f.tabFileSelection, "Drag and Drop")
        Choose(f.tabAction, "Print")
        f.UserDGV_DragDrop.DataGridView1.Rows.Clear()
        For Each s In sFiles
            f.UserDGV_DragDrop.DataGridView1.Rows.Add(s)
        Next
        f.lstPlotDevices.SelectedItem = PRINTER
        f.lstMediaSizes.SelectedItem = "A4"
        f.grpSheetOptions.Controls.OfType(Of RadioButton).First(Function(r) r.Text = sSheets).Checked = True
        f.chkUse_Spooler.Checked = bSpooler
        Return f
    End Function

    ''' <summary>
    ''' Presses Start with the stand-in SolidWorks running; returns the message boxes' texts and
    ''' the jobs (iJobs of them) the printer received.
    ''' </summary>
    Private Shared Function Printing(ByVal f As BatchPrintSW.Form1, ByVal iJobs As Integer, ByRef sJobs As List(Of String)) As List(Of String)
        Directory.CreateDirectory(PRINTER_OUTPUT)
        Dim sBefore = Directory.GetFiles(PRINTER_OUTPUT)
        Dim oSW As Process = StartSW()
        Dim texts As List(Of String)
        Try
            texts = Answering(Sub() f.btnStartBatch.PerformClick())
        Finally
            oSW.Kill()
            oSW.WaitForExit()
        End Try
        ' Waits until the queue has sent every job and the printer holds at least iJobs of them.
        Dim sNew As String() = {}
        For i As Integer = 1 To 120
            Threading.Thread.Sleep(500)
            Dim oLpstat As Process = Process.Start(New ProcessStartInfo("lpstat", "-o " & PRINTER) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim bQueued As Boolean = oLpstat.StandardOutput.ReadToEnd <> ""
            sNew = Directory.GetFiles(PRINTER_OUTPUT, "*.prn").Except(sBefore).OrderBy(Function(s) s).ToArray
            If Not bQueued AndAlso sNew.Length >= iJobs Then Exit For
        Next
        sJobs = sNew.Select(Function(s) File.ReadAllText(s)).ToList
        Return texts
    End Function

    <Fact>
    Public Sub PrintSendsEachSheetToThePrinter()
        Dim f = PrintForm({MakeDrawing(TempFolder(), "P1")}, "All Sheets", False)
        f.txtNumberCopies.Text = "2"
        Dim sJobs As List(Of String) = Nothing

        Dim texts = Printing(f, 1, sJobs)

        Assert.Empty(texts)
        Assert.Equal({"Printed OK."}, Statuses(f))
        Dim sJob As String = Assert.Single(sJobs)
        ' Two copies of both sheets, on A4 turned to landscape for the active sheet.
        Assert.Equal(4, sJob.Split({"PG;"}, StringSplitOptions.None).Length - 1)
        Assert.Equal(2, sJob.Split({"LBP1-S1" & Chr(3)}, StringSplitOptions.None).Length - 1)
        Assert.Contains("LBP1-S2" & Chr(3) & ";PU400,", sJob)
        Assert.Contains("LBRev P1" & Chr(3), sJob)
        Assert.Contains("CO""A4 landscape P1.SLDDRW", sJob)
        f.txtNumberCopies.Text = "1"
    End Sub

    <Fact>
    Public Sub SpoolerSendsOneSplicedJob()
        Dim sFolder As String = TempFolder()
        Dim f = PrintForm({MakeDrawing(sFolder, "Q1"), MakeDrawing(sFolder, "Q2")}, "Specify Sheet Number:", True)
        f.txtSpecifySheetNumber.Text = "2"
        Dim sJobs As List(Of String) = Nothing

        Printing(f, 1, sJobs)

        Assert.Equal({"Printed OK.", "Printed OK."}, Statuses(f))
        Dim sJob As String = Assert.Single(sJobs)
        Assert.Equal(2, sJob.Split({"PG;"}, StringSplitOptions.None).Length - 1)
        Assert.True(sJob.IndexOf("LBQ1-S2" & Chr(3)) < sJob.IndexOf("LBQ2-S2" & Chr(3)))
        Assert.DoesNotContain("-S1" & Chr(3), sJob)
        f.chkUse_Spooler.Checked = False
    End Sub

    ''' <summary>No printer chosen, or a word in the copies box: the message, and nothing printed.</summary>
    <Theory>
    <InlineData("", "1", "Please select printer or plotter!")>
    <InlineData(PRINTER, "two", "Please enter a numeric value for the number of copies.")>
    Public Sub PrintMistakeGetsItsMessage(ByVal sPrinter As String, ByVal sCopies As String, ByVal sMessage As String)
        Dim f = PrintForm({MakeDrawing(TempFolder(), "R1")}, "All Sheets", False)
        If sPrinter = "" Then f.lstPlotDevices.ClearSelected()
        f.txtNumberCopies.Text = sCopies
        Dim sJobs As List(Of String) = Nothing

        Dim texts = Printing(f, 0, sJobs)

        Assert.Contains(texts, Function(s) s.Contains(sMessage))
        Assert.Empty(sJobs)
        f.txtNumberCopies.Text = "1"
    End Sub
End Class
