''' <summary>
''' The SolidWorks sources (All Open Documents, Active Document, Dependents) and Convert, run through
''' Form1 and btnStartBatch with the stand-in SLDWORKS started on documents written here.
''' </summary>
Public Class SolidWorksTests

    ''' <summary>Writes a part, a two-sheet drawing of it and an assembly (with a missing and an extra part) into a new folder.</summary>
    Private Shared Function MakeDocs() As String
        ' Frame.SLDASM names Bolt.SLDPRT, which is never written, so a run on it reports "File not
        ' found." for that row, and Washer.SLDPRT is the part that the Dependents test unticks.
        Dim d As String = TempFolder()
        File.WriteAllLines(Path.Combine(d, "Plate.SLDPRT"), {"SWDOC|PART", "CONFIG|Default|active", "BODY|Plate|0.2|0.1|0.002|7850|0|0|0|0"})
        File.WriteAllLines(Path.Combine(d, "Washer.SLDPRT"), {"SWDOC|PART", "BODY|Washer|0.02|0.02|0.001|7850|0|0|0|0"})
        ' Sheet1 is the active sheet and carries a view of Plate's Default configuration; the note
        ' "REV A" sits on Sheet2 and is looked for in that sheet's PDF.
        File.WriteAllLines(Path.Combine(d, "Bracket.SLDDRW"), {"SWDOC|DRAWING", "SHEET|Sheet1|0.297|0.21|A4|1:2|active", "SHEET|Sheet2|0.42|0.297|A3|1:1",
                                                              "VIEW|Sheet1|Drawing View1|Plate.SLDPRT|Default", "NOTE|Drawing View1|Note1|PLATE 2 MM", "NOTE|Sheet2|Note2|REV A"})
        File.WriteAllLines(Path.Combine(d, "Frame.SLDASM"), {"SWDOC|ASSEMBLY", "COMPONENT|Plate-1||Plate.SLDPRT|Default|1", "COMPONENT|Bolt-1||Bolt.SLDPRT|Default|1",
                                                            "COMPONENT|Washer-1||Washer.SLDPRT|Default|1"})
        Return d
    End Function

    ''' <summary>The form on this source with the Convert action and only the given format boxes ticked, beside the source.</summary>
    Private Shared Function ConvertForm(ByVal sSource As String, ParamArray boxes() As CheckBox) As BatchPrintSW.Form1
        Dim f = MainForm()
        Choose(f.tabFileSelection, sSource)
        Choose(f.tabAction, "Convert")
        ' All 13 format boxes are cleared first, so the run writes only the formats passed in
        ' boxes.
        For Each chk In {f.chkSaveToCATIA, f.chkExport_ToDWG, f.chkExport_ToDWG_Scale1To1, f.chkSaveToDXF, f.chkSaveToeDrawings, f.chkSaveToIGES, f.chkSaveToJPG,
                         f.chkConvert_ToPDF, f.chkConvert_SaveSheetsToIndividualPDF, f.chkConvert_Enable_3D_PDF, f.chkSaveToSTEP, f.chkSaveToSTL, f.chkSaveToTIF}
            chk.Checked = False
        Next
        For Each chk In boxes
            chk.Checked = True
        Next
        ' Output is written beside each source document, every sheet is taken, and an empty
        ' restart count is used.
        f.radUseInitialFileLocationConvertion.Checked = True
        f.radAllSheets.Checked = True
        f.txtFileCountBeforeRestartSW.Text = ""
        Return f
    End Function

    Private Shared Function Results(ByVal f As BatchPrintSW.Form1) As List(Of String)
        ' Each row reads as file name plus status, for example "Plate.SLDPRT Converted OK.".
        Return f.UserDGV1_BatchResults.DataGridView1.Rows.Cast(Of DataGridViewRow).
            Select(Function(r) Path.GetFileName(CStr(r.Cells("Path and File Name").Value)) & " " & CStr(r.Cells("Status").Value)).ToList
    End Function

    <Fact>
    Public Sub AllOpenDocumentsConvertsEveryOpenDocument()
        Dim d As String = MakeDocs()
        Dim p = StartSW(Path.Combine(d, "Bracket.SLDDRW"), Path.Combine(d, "Plate.SLDPRT"))
        Try
            Dim f = ConvertForm("All Open Documents", MainForm.chkConvert_ToPDF, MainForm.chkConvert_SaveSheetsToIndividualPDF)

            Answering(Sub() f.btnStartBatch.PerformClick())

            Assert.Equal({"Bracket.SLDDRW Converted OK.", "Plate.SLDPRT Converted OK."}, Results(f))
            ' With individual sheet PDFs, each sheet gets its own file, named document_sheet,
            ' holding one page.
            Assert.Contains("/Count 1", File.ReadAllText(Path.Combine(d, "Bracket_Sheet1.pdf")))
            Assert.Contains("(NOTE REV A)", File.ReadAllText(Path.Combine(d, "Bracket_Sheet2.pdf")))
            ' The part, which has no sheets, still gets a single Plate.pdf.
            Assert.StartsWith("%PDF-", File.ReadAllText(Path.Combine(d, "Plate.pdf")))
        Finally
            p.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub ActiveDocumentConvertsTheFirstNamedDocument()
        Dim d As String = MakeDocs()
        ' Plate is named first, and it is the only document converted; no Bracket.step may appear.
        Dim p = StartSW(Path.Combine(d, "Plate.SLDPRT"), Path.Combine(d, "Bracket.SLDDRW"))
        Try
            Dim f = ConvertForm("Active Document", MainForm.chkSaveToSTEP)

            Answering(Sub() f.btnStartBatch.PerformClick())

            Assert.Equal({"Plate.SLDPRT Converted OK."}, Results(f))
            Assert.StartsWith("STEP export of " & Path.Combine(d, "Plate.SLDPRT"), File.ReadAllText(Path.Combine(d, "Plate.step")))
            Assert.False(File.Exists(Path.Combine(d, "Bracket.step")))
        Finally
            p.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub ConvertAllSheetsWritesOnePdfOfEverySheet()
        Dim d As String = MakeDocs()
        Dim p = StartSW(Path.Combine(d, "Bracket.SLDDRW"))
        Try
            Dim f = ConvertForm("Active Document", MainForm.chkConvert_ToPDF)

            Answering(Sub() f.btnStartBatch.PerformClick())

            Assert.Equal({"Bracket.SLDDRW Converted OK."}, Results(f))
            ' Without the individual-sheets box, both sheets go into one Bracket.pdf.
            Dim sPdf As String = File.ReadAllText(Path.Combine(d, "Bracket.pdf"))
            Assert.Contains("(SHEET Sheet1 ", sPdf)
            Assert.Contains("(SHEET Sheet2 ", sPdf)
        Finally
            p.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub DependentsConvertsTheTickedRows()
        Dim d As String = MakeDocs()
        Dim p = StartSW(Path.Combine(d, "Frame.SLDASM"))
        Try
            Dim f = ConvertForm("Dependents", MainForm.chkSaveToSTL)
            f.tabFilesSelection_BatchResults.SelectTab(0)
            f.btnFileSelection_List_Dependents.PerformClick()
            Dim dgv = f.UserDGV_FileSelection_Dependents.DataGridView1
            ' The assembly comes first, then its components in file order, the missing Bolt
            ' included.
            Assert.Equal({"Frame.SLDASM", "Plate.SLDPRT", "Bolt.SLDPRT", "Washer.SLDPRT"}, dgv.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells("Dependency Name").Value)))
            ' Row 3 is Washer; unticking it keeps it out of the results and out of the output.
            dgv.Rows(3).Cells("Sel.").Value = False

            Answering(Sub() f.btnStartBatch.PerformClick())

            ' Bolt was never written, so its row reports "File not found." and the run goes on.
            Assert.Equal({"Frame.SLDASM Converted OK.", "Plate.SLDPRT Converted OK.", "Bolt.SLDPRT File not found."}, Results(f))
            Assert.Contains("facet normal", File.ReadAllText(Path.Combine(d, "Plate.stl")))
            Assert.True(File.Exists(Path.Combine(d, "Frame.stl")))
            Assert.False(File.Exists(Path.Combine(d, "Washer.stl")))
        Finally
            p.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub ConvertWritesEveryFormatIntoTheChosenFolder()
        Dim d As String = MakeDocs()
        ' The trailing slash lets the asserts below join file names straight onto sOut.
        Dim sOut As String = TempFolder() & "/"
        Dim p = StartSW(Path.Combine(d, "Bracket.SLDDRW"), Path.Combine(d, "Plate.SLDPRT"))
        Try
            Dim f = MainForm()
            ' Twelve boxes, all of them except individual-sheet PDFs; the part gets .EPRT where
            ' the drawing gets .EDRW.
            f = ConvertForm("All Open Documents", f.chkSaveToCATIA, f.chkExport_ToDWG, f.chkExport_ToDWG_Scale1To1, f.chkSaveToDXF, f.chkSaveToeDrawings, f.chkSaveToIGES,
                            f.chkSaveToJPG, f.chkConvert_ToPDF, f.chkConvert_Enable_3D_PDF, f.chkSaveToSTEP, f.chkSaveToSTL, f.chkSaveToTIF)
            f.radUseFolderConvertion.Checked = True
            f.txtConvertedFileLocation.Text = sOut
            f.radSpecifySheetNumber.Checked = True
            ' Sheet 2 only, so the drawing's PDF must hold Sheet2 and not Sheet1.
            f.txtSpecifySheetNumber.Text = "2"

            Answering(Sub() f.btnStartBatch.PerformClick())

            Assert.Equal({"Bracket.SLDDRW Converted OK.", "Plate.SLDPRT Converted OK."}, Results(f))
            Dim sExpected = {"Bracket.CGR", "Bracket.dwg", "Bracket.dxf", "Bracket.EDRW", "Bracket.igs", "Bracket.jpg", "Bracket.pdf", "Bracket.step", "Bracket.stl", "Bracket.tif",
                             "Plate.CGR", "Plate.dwg", "Plate.dxf", "Plate.EPRT", "Plate.igs", "Plate.jpg", "Plate.pdf", "Plate.step", "Plate.stl", "Plate.tif"}
            Assert.Equal(sExpected.OrderBy(Function(s) s, StringComparer.Ordinal), Directory.GetFiles(sOut).Select(Function(s) Path.GetFileName(s)).OrderBy(Function(s) s, StringComparer.Ordinal))
            Assert.Contains("SCALE 1:1", File.ReadAllText(sOut & "Bracket.dwg"))
            Dim sPdf As String = File.ReadAllText(sOut & "Bracket.pdf")
            Assert.Contains("(SHEET Sheet2 ", sPdf)
            Assert.DoesNotContain("(SHEET Sheet1 ", sPdf)
            Assert.Contains("Default \(3D\)", File.ReadAllText(sOut & "Plate.pdf"))
            ' The source folder still holds just its two parts, so nothing was written beside the
            ' sources.
            Assert.Equal(2, Directory.GetFiles(d).Count(Function(s) s.EndsWith(".SLDPRT")))
        Finally
            p.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub RestartsSolidWorksAfterTheGivenFileCount()
        Dim d As String = MakeDocs()
        Dim p = StartSW(Path.Combine(d, "Plate.SLDPRT"), Path.Combine(d, "Washer.SLDPRT"))
        Dim f = ConvertForm("All Open Documents", MainForm.chkSaveToSTEP)
        ' One file before a restart: after Plate, the first process must be gone and Washer is
        ' converted by one started from txtSWPath.
        f.txtFileCountBeforeRestartSW.Text = "1"
        f.txtSWPath.Text = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SLDWORKS")
        Try
            Answering(Sub() f.btnStartBatch.PerformClick())

            Assert.Equal({"Plate.SLDPRT Converted OK.", "Washer.SLDPRT Converted OK."}, Results(f))
            Assert.True(p.HasExited)
            Assert.True(File.Exists(Path.Combine(d, "Washer.step")))
        Finally
            f.txtFileCountBeforeRestartSW.Text = ""
            ' /proc/pid/stat reads "pid (name) state ppid ...", so this matches sleeping SLDWORKS
            ' processes whose parent is the test process, the restarted one among them.
            For Each x In Process.GetProcessesByName("SLDWORKS").Where(Function(o) o.Id = p.Id OrElse File.ReadAllText("/proc/" & o.Id & "/stat").Contains(") S " & Process.GetCurrentProcess.Id & " "))
                x.Kill()
            Next
        End Try
    End Sub

    <Fact>
    Public Sub StartWithoutSolidWorksAsksToStartIt()
        ' No SLDWORKS process is started here, so Start must answer with its message.
        Dim f = ConvertForm("All Open Documents", MainForm.chkSaveToSTEP)

        Dim texts = Answering(Sub() f.btnStartBatch.PerformClick())

        Assert.Contains(texts, Function(s) s.Contains("Please start SolidWorks 2022 then try again!"))
    End Sub
End Class
