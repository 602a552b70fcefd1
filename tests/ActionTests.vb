''' <summary>
''' The SolidWorks actions other than Print, Convert and Zip, run through Form1 and btnStartBatch with
''' the stand-in SLDWORKS started on documents written here; then one harmless mistake per action
''' that its checks catch.
''' </summary>
Public Class ActionTests

    ''' <summary>
    ''' Writes into a new folder: Plate (sheet-metal part, configurations Short and Long, a design
    ''' table), Bolt, its drawing Plate.SLDDRW (two sheets, notes, a BOM table), the assembly Frame
    ''' (Plate, three Bolts, one of them hidden and one in the sub-assembly Sub, a BOM table).
    ''' </summary>
    Private Shared Function MakeDocs() As String
        Dim d As String = TempFolder()
        ' Plate's Sheet-Metal1 carries 0.002, the thickness that appears as 2mm in flat pattern
        ' file names, and Short is its active configuration.
        File.WriteAllLines(Path.Combine(d, "Plate.SLDPRT"), {"SWDOC|PART", "CONFIG|Short|active", "CONFIG|Long", "FEATURE|Design Table|DesignTable|",
            "FEATURE|Sheet-Metal1|SheetMetal||0.002", "FEATURE|Edge-Flange1|EdgeFlange|", "BODY|Plate|0.2|0.1|0.002|7850|0|0|0|0",
            "PROPERTY|Revision|B", "PROPERTY|Description|Base plate"})
        File.WriteAllLines(Path.Combine(d, "Bolt.SLDPRT"), {"SWDOC|PART", "BODY|Bolt|0.01|0.01|0.03|7850|0|0|0|0", "PROPERTY|Revision|A", "PROPERTY|Description|M10 bolt"})
        File.WriteAllLines(Path.Combine(d, "Plate.SLDDRW"), {"SWDOC|DRAWING", "SHEET|Sheet1|0.297|0.21|A4|1:2|active", "SHEET|Sheet2|0.297|0.21|A4|1:1",
            "VIEW|Sheet1|Drawing View1|Plate.SLDPRT|Short", "NOTE|Sheet1|Note1|PART PLATE", "NOTE|Drawing View1|Note2|plate 2 MM|Plate rev B",
            "NOTE|Sheet2|Note3|PLATE LIST", "FEATURE|Bill of Materials1|BomFeat|",
            "TABLEROW|Bill of Materials1|ITEM NO.|PART NUMBER|QTY.", "TABLEROW|Bill of Materials1|1|Plate|1"})
        ' Sub.SLDASM names Nut.SLDPRT, a file that MakeDocs never writes; ListDependents still
        ' expects it in the tree.
        File.WriteAllLines(Path.Combine(d, "Sub.SLDASM"), {"SWDOC|ASSEMBLY", "COMPONENT|Nut-1||Nut.SLDPRT|Default|1"})
        ' Bolt-2 ends in 0 where the others end in 1, making it the hidden component, and Bolt-3
        ' names Sub-1 as its parent.
        File.WriteAllLines(Path.Combine(d, "Frame.SLDASM"), {"SWDOC|ASSEMBLY", "CONFIG|Default|active", "CONFIG|Light",
            "COMPONENT|Plate-1||Plate.SLDPRT|Long|1", "COMPONENT|Bolt-1||Bolt.SLDPRT|Default|1", "COMPONENT|Bolt-2||Bolt.SLDPRT|Default|0",
            "COMPONENT|Sub-1||Sub.SLDASM|Default|1", "COMPONENT|Bolt-3|Sub-1|Bolt.SLDPRT|Default|1",
            "FEATURE|Tables|TableFolder|", "FEATURE|Bill of Materials1|BomFeat|Tables",
            "TABLEROW|Bill of Materials1|ITEM NO.|PART NUMBER|QTY.", "TABLEROW|Bill of Materials1|1|Plate|1", "TABLEROW|Bill of Materials1|2|Bolt|3"})
        Return d
    End Function

    ''' <summary>
    ''' Starts the stand-in SLDWORKS on the documents (the first active), selects the source and the
    ''' action, lets setup set the action's controls, presses Start and returns the messages shown.
    ''' With the Drag and Drop source the documents are pasted into its list instead.
    ''' </summary>
    Private Shared Function Run(ByVal sSource As String, ByVal sAction As String, ByVal setup As Action(Of BatchPrintSW.Form1), ParamArray sDocs() As String) As List(Of String)
        ' Results are read back through MainForm, so the form driven here is the one the tests
        ' check afterwards.
        Dim f = MainForm()
        ' For Drag and Drop the program starts with no documents open, because the documents reach
        ' the form through its list instead.
        Dim p = StartSW(If(sSource = "Drag and Drop", {}, sDocs))
        Try
            Choose(f.tabFileSelection, sSource)
            Choose(f.tabAction, sAction)
            If sSource = "Drag and Drop" Then
                ' The list is emptied first so that files dropped by an earlier test are not
                ' processed again in this batch.
                f.UserDGV_DragDrop.DataGridView1.Rows.Clear()
                Drop(f.UserDGV_DragDrop.DataGridView1, sDocs)
            End If
            ' A known baseline of all sheets and no forced rebuild is set before setup, so setup
            ' only needs to set what its action reads.
            f.radAllSheets.Checked = True
            f.chkForceRebuild.Checked = False
            setup(f)
            ' Answering returns the texts of the message boxes raised while Start runs; an empty
            ' list means the batch finished without a message.
            Return Answering(Sub() f.btnStartBatch.PerformClick())
        Finally
            ' Killing and waiting in Finally ends the SLDWORKS process even when setup or the
            ' batch throws, so the next test can start its own.
            p.Kill()
            p.WaitForExit()
        End Try
    End Function

    ''' <summary>Each results row's cells in these columns, joined by "|" (file names for paths).</summary>
    Private Shared Function Rows(ByVal f As BatchPrintSW.Form1, ParamArray sColumns() As String) As List(Of String)
        ' The grid's trailing new row is skipped, and full paths are cut to file names so expected
        ' strings don't depend on the temporary folder.
        Return f.UserDGV1_BatchResults.DataGridView1.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).
            Select(Function(r) String.Join("|", sColumns.Select(Function(c) If(c = "Path and File Name", Path.GetFileName(Convert.ToString(r.Cells(c).Value)), Convert.ToString(r.Cells(c).Value))))).ToList
    End Function

    <Fact>
    Public Sub ReplaceTextReplacesMatchingNotesOnAllSheetsAndSaves()
        Dim d As String = MakeDocs()
        ' The find is case sensitive, so only notes containing upper-case PLATE change.
        Dim texts = Run("Drag and Drop", "Replace Text", Sub(f)
                                                            f.radReplace_Text__1Pair.Checked = True
                                                            f.txtFindText.Text = "PLATE"
                                                            f.txtReplaceText.Text = "PANEL"
                                                            f.chkReplace_Text__CaseSensitive.Checked = True
                                                            f.radReplace_Text__Replace.Checked = True
                                                        End Sub, Path.Combine(d, "Plate.SLDDRW"))
        Assert.Empty(texts)
        ' Note1 on Sheet1 and Note3 on Sheet2 are both replaced because Run selects all sheets;
        ' Note2 holds only "plate" and "Plate", which don't match case-sensitively.
        Assert.Equal({"Plate.SLDDRW|Replaced.|PART PLATE|PART PANEL", "Plate.SLDDRW|Replaced.|PLATE LIST|PANEL LIST"},
                     Rows(MainForm, "Path and File Name", "Status", "Old Text", "New Text"))
        ' The drawing is read back from disk to show the replacement was saved, not just listed.
        Dim sSaved = File.ReadAllLines(Path.Combine(d, "Plate.SLDDRW"))
        Assert.Contains("NOTE|Sheet1|Note1|PART PANEL", sSaved)
        Assert.Contains("NOTE|Drawing View1|Note2|plate 2 MM|Plate rev B", sSaved)
        Assert.Contains("NOTE|Sheet2|Note3|PANEL LIST", sSaved)
    End Sub

    <Fact>
    Public Sub ReplaceTextFromAWorkbookNotOpenGivesTheWindowBack()
        Dim d As String = MakeDocs()
        Dim texts = Run("Drag and Drop", "Replace Text", Sub(f)
                                                            f.radReplace_Text__Multiple_Pairs.Checked = True
                                                            ' pairs.xlsx is never written, so the check for the
                                                            ' workbook fails before any document is touched.
                                                            f.txtReplace_Text__Select_Source_ExcelFile.Text = Path.Combine(d, "pairs.xlsx")
                                                            f.txtReplace_Text__SheetNumber.Text = "1"
                                                            f.txtReplace_Text__FindTextColumn.Text = "A"
                                                            f.txtReplace_Text__ReplaceTextColumn.Text = "B"
                                                            f.txtReplace_Text__StartAtRow.Text = "1"
                                                        End Sub, Path.Combine(d, "Plate.SLDDRW"))
        Assert.Contains(texts, Function(s) s.Contains("Excel file not found!"))
        ' After the message the Start button is enabled again and Exit reads Exit, so the form is
        ' ready for another batch.
        Assert.True(MainForm.btnStartBatch.Enabled)
        Assert.Equal("Exit", MainForm.btnExit.Text)
        ' The radio is put back to one pair so later tests on the same form don't start with
        ' Multiple Pairs selected.
        MainForm.radReplace_Text__1Pair.Checked = True
    End Sub

    <Fact>
    Public Sub ExportFlatPatternWritesDwgAndDxfPerConfigurationIntoTheFolder()
        Dim d As String = MakeDocs()
        Dim sOut As String = TempFolder() & "/"
        Run("All Open Documents", "Export Flat Pattern", Sub(f)
                                                             f.chkExportFlatPatternDWG.Checked = True
                                                             f.chkExportFlatPatternDXF.Checked = True
                                                             f.chkConfigNameSufix.Checked = True
                                                             f.chkAddSheetmetalThicknessSufix.Checked = True
                                                             f.chkRemoveBendLines.Checked = False
                                                             f.radExportFlatPatternUseFolder.Checked = True
                                                             ' The trailing slash is added because the expected
                                                             ' paths below are built by plain concatenation onto
                                                             ' sOut.
                                                             f.txtExportFlatPatternUseFolder.Text = sOut
                                                         End Sub, Path.Combine(d, "Plate.SLDPRT"))
        Assert.Equal({"Plate.SLDPRT|Exported OK."}, Rows(MainForm, "Path and File Name", "Status"))
        ' The name combines file, configuration and thickness: configuration Long and 0.002 m give
        ' "Plate - Long - 2mm.dwg".
        Dim sDwg = File.ReadAllLines(sOut & "Plate - Long - 2mm.dwg")
        Assert.Equal("DWG flat pattern of " & Path.Combine(d, "Plate.SLDPRT") & ", configuration Long", sDwg(0))
        Assert.Contains("BEND Edge-Flange1", sDwg)
        Assert.StartsWith("DXF flat pattern", File.ReadAllText(sOut & "Plate - Short - 2mm.dxf"))
        ' Two configurations times two formats give exactly four files.
        Assert.Equal(4, Directory.GetFiles(sOut).Length)
    End Sub

    <Fact>
    Public Sub ExportFlatPatternOfADrawingWritesOnlyTheChosenFormat()
        Dim d As String = MakeDocs()
        Dim sOut As String = TempFolder() & "/"
        Run("All Open Documents", "Export Flat Pattern", Sub(f)
                                                             f.chkExportFlatPatternDWG.Checked = False
                                                             f.chkExportFlatPatternDXF.Checked = True
                                                             f.radExportFlatPatternUseFolder.Checked = True
                                                             f.txtExportFlatPatternUseFolder.Text = sOut
                                                         End Sub, Path.Combine(d, "Plate.SLDDRW"))
        ' One DXF per sheet, the second named with " 2"; ordinal order puts "Plate 2.dxf" first
        ' because a space sorts before a dot.
        Assert.Equal({"Plate 2.dxf", "Plate.dxf"}, Directory.GetFiles(sOut).Select(Function(s) Path.GetFileName(s)).OrderBy(Function(s) s, StringComparer.Ordinal))
        Assert.Contains("SHEET Sheet2 ", File.ReadAllText(sOut & "Plate 2.dxf"))
    End Sub

    <Fact>
    Public Sub SaveConfigAsFilesWritesAPartPerConfigurationAndItsStep()
        Dim d As String = MakeDocs()
        Dim sOut As String = TempFolder() & "/"
        Run("All Open Documents", "Save Config. As Files", Sub(f)
                                                               f.radSaveConfig_UseFolder.Checked = True
                                                               f.txtSaveConfig_UseFolder.Text = sOut
                                                               f.chkSaveConfig_PrefixWithFileName.Checked = True
                                                               f.chkSaveConfig_DeleteDesignTable.Checked = True
                                                               f.chkConfigToSTEP.Checked = True
                                                           End Sub, Path.Combine(d, "Plate.SLDPRT"))
        Assert.Equal({"Plate.SLDPRT|Saved OK."}, Rows(MainForm, "Path and File Name", "Status"))
        ' Each saved part has its own configuration marked active, here Long.
        Assert.Contains("CONFIG|Long|active", File.ReadAllLines(sOut & "Plate_Long.sldprt"))
        Dim sStep = File.ReadAllLines(sOut & "Plate_Short.step")
        ' The STEP file's first line names the configuration it was exported from.
        Assert.EndsWith("configuration Short", sStep(0))
        Assert.Contains("FEATURE Sheet-Metal1 SheetMetal", sStep)
        ' The design table is deleted before the STEP export, while the sheet-metal feature stays.
        Assert.DoesNotContain("FEATURE Design Table DesignTable", sStep)
        Assert.True(File.Exists(sOut & "Plate_Long.step"))
    End Sub

    <Fact>
    Public Sub SaveConfigAsDrawingsSavesTheDrawingOncePerConfiguration()
        Dim d As String = MakeDocs()
        Dim sOut As String = TempFolder() & "/"
        Run("All Open Documents", "Save Config. As Drawings", Sub(f)
                                                                  f.radSaveConfigAsDrawings_UseFolder.Checked = True
                                                                  f.txtSaveConfigAsDrawings_UseFolder.Text = sOut
                                                                  f.chkSaveConfigAsDrawings_PrefixWithFileName.Checked = True
                                                              End Sub, Path.Combine(d, "Plate.SLDPRT"))
        Assert.Equal({"Plate.SLDPRT|Saved OK."}, Rows(MainForm, "Path and File Name", "Status"))
        ' Each saved drawing's view points at the part in that configuration; the original drawing
        ' refers to Short.
        Assert.Contains("VIEW|Sheet1|Drawing View1|Plate.SLDPRT|Short", File.ReadAllLines(sOut & "Plate_Short.SLDDRW"))
        Assert.Contains("VIEW|Sheet1|Drawing View1|Plate.SLDPRT|Long", File.ReadAllLines(sOut & "Plate_Long.SLDDRW"))
    End Sub

    <Fact>
    Public Sub ViewSavesTheChosenViewsAsJpegAndTif()
        Dim d As String = MakeDocs()
        Run("All Open Documents", "View", Sub(f)
                                              For Each chk In {f.chkIso, f.chkFront, f.chkTop, f.chkBottom, f.chkLeft, f.chkRight, f.chkBack}
                                                  ' Only Iso and Front are checked, so two views times
                                                  ' two formats give four images.
                                                  chk.Checked = chk Is f.chkIso OrElse chk Is f.chkFront
                                              Next
                                              f.chkView_JPEG.Checked = True
                                              f.chkView_TIF.Checked = True
                                              f.radView_UseInitialSWFileLoc.Checked = True
                                              f.radSaveConfig_UseInitialSWFileLoc.Checked = True
                                          End Sub, Path.Combine(d, "Plate.SLDPRT"))
        Assert.Equal({"Plate.SLDPRT|Saved OK."}, Rows(MainForm, "Path and File Name", "Status"))
        For Each s In {"Plate_Iso.jpg", "Plate_Iso.tif", "Plate_Front.jpg", "Plate_Front.tif"}
            ' The images land beside the part because the initial file location is chosen, and
            ' each must load and be 800 pixels wide.
            Using img = Drawing.Image.FromFile(Path.Combine(d, s))
                Assert.Equal(800, img.Width)
            End Using
        Next
        ' Top was unchecked, so no image for it may exist.
        Assert.False(File.Exists(Path.Combine(d, "Plate_Top.jpg")))
    End Sub

    <Fact>
    Public Sub ListDependentsListsTheWholeTree()
        Dim d As String = MakeDocs()
        Run("All Open Documents", "List Dependents", Sub(f) f.chkListDependents_Traverseflag.Checked = True, Path.Combine(d, "Frame.SLDASM"))
        ' Bolt appears once although three Bolt components exist, and Nut.SLDPRT is reached
        ' through Sub.SLDASM because the traverse flag is set.
        Assert.Equal({"Frame.SLDASM|Read OK.|Plate.SLDPRT|False", "Frame.SLDASM|Read OK.|Bolt.SLDPRT|False", "Frame.SLDASM|Read OK.|Sub.SLDASM|False",
                      "Frame.SLDASM|Read OK.|Nut.SLDPRT|False"}, Rows(MainForm, "Path and File Name", "Status", "Dependency Name", "Read-Only Dependency"))
    End Sub

    <Fact>
    Public Sub ListMassPropertiesComputesThePart()
        Dim d As String = MakeDocs()
        Run("All Open Documents", "List Mass Properties", Sub(f) f.chkIncludeMassPropertiesOfHiddenBodies.Checked = False, Path.Combine(d, "Plate.SLDPRT"))
        Dim r = MainForm.UserDGV1_BatchResults.DataGridView1.Rows(0)
        Assert.Equal("OK.", r.Cells("Status").Value)
        ' Expected values follow from Plate's BODY line: 0.2 × 0.1 × 0.002 = 0.00004 m^3, times
        ' density 7850 gives 0.314 kg.
        Assert.Equal(0.314, CDbl(r.Cells("Mass (kg)").Value), 6)
        Assert.Equal(0.00004, CDbl(r.Cells("Volume (m^3)").Value), 9)
        ' momXX is the box formula m(b² + c²)/12 over the two dimensions across X: 0.314 × (0.01 +
        ' 0.000004)/12.
        Assert.Equal(0.314 * (0.1 ^ 2 + 0.002 ^ 2) / 12, CDbl(r.Cells("momXX (kg*m^2)").Value), 9)
    End Sub

    <Fact>
    Public Sub ExportBomListsTheTablesOfAssemblyAndDrawing()
        Dim d As String = MakeDocs()
        Run("All Open Documents", "Export BOM", Sub(f)
                                                End Sub, Path.Combine(d, "Frame.SLDASM"), Path.Combine(d, "Plate.SLDDRW"))
        ' Columns "1" to "3" hold table cells; each table's later rows leave path and status
        ' empty, so they show as "||".
        Assert.Equal({"Frame.SLDASM|Read OK.|ITEM NO.|PART NUMBER|QTY.", "||1|Plate|1", "||2|Bolt|3", "Plate.SLDDRW|Read OK.|ITEM NO.|PART NUMBER|QTY.", "||1|Plate|1"},
                     Rows(MainForm, "Path and File Name", "Status", "1", "2", "3"))
    End Sub

    ''' <summary>Each file's status in the batch's own list (clsBatch.dtFiles).</summary>
    Private Shared Function FileStatuses(ByVal f As BatchPrintSW.Form1) As List(Of String)
        ' The batch object sits in the form's private m_cBatch field, so it is reached by
        ' reflection and its dtFiles read late-bound.
        Dim oBatch = GetType(BatchPrintSW.Form1).GetField("m_cBatch", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
        Return CType(oBatch.dtFiles, DataTable).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Status"))).ToList
    End Function

    <Fact>
    Public Sub BomListsEveryConfiguration()
        Dim d As String = MakeDocs()
        Run("Active Document", "BOM", Sub(f) f.radBOM_AllConfigurations.Checked = True, Path.Combine(d, "Frame.SLDASM"))
        ' Bolt's quantity 3 counts Bolt-1, the hidden Bolt-2 and Bolt-3 inside Sub; revision and
        ' description come from each part's PROPERTY lines, and Sub has none.
        Dim sBom = {"0|Frame|1|||", "1|Plate|1|B|Base plate|Long", "1|Bolt|3|A|M10 bolt|Default", "1|Sub|1|||Default"}
        ' The list is expected twice, once per assembly configuration, with only the level 0 row
        ' carrying the name, e.g. "0|Frame|1|||Default" then "0|Frame|1|||Light"; Skip(1) leaves
        ' out the grid's first row.
        Assert.Equal(sBom.Select(Function(s) s & If(s.StartsWith("0"), "Default", "")).Concat(sBom.Select(Function(s) s & If(s.StartsWith("0"), "Light", ""))),
                     Rows(MainForm, "Level", "Part No", "Qty", "Revision", "Description", "Config").Skip(1))
    End Sub

    <Fact>
    Public Sub VisibilityMakesAllComponentsVisibleAndSaves()
        Dim d As String = MakeDocs()
        Run("Drag and Drop", "Visibility", Sub(f) f.radVisibility_MakeAllComponentsVisible.Checked = True, Path.Combine(d, "Frame.SLDASM"), Path.Combine(d, "Bolt.SLDPRT"))
        ' Indentation grows by two spaces per level, so Bolt-3 inside Sub-1 gets four; the final
        ' "|" is a row with both cells empty.
        Assert.Equal({"  Plate-1 <Long>|Visible", "  Bolt-1 <Default>|Visible", "  Bolt-2 <Default>|Visible", "  Sub-1 <Default>|Visible", "    Sub-1/Bolt-3 <Default>|Visible", "|"},
                     Rows(MainForm, "Component <Configuration>", "Visibility"))
        ' The part passed alongside the assembly is rejected with its own status rather than
        ' stopping the batch.
        Assert.Equal({"Read OK.", "Not an assembly file type."}, FileStatuses(MainForm))
        ' Bolt-2, hidden in MakeDocs, is saved with its flag now 1.
        Assert.Contains("COMPONENT|Bolt-2||Bolt.SLDPRT|Default|1", File.ReadAllLines(Path.Combine(d, "Frame.SLDASM")))
    End Sub

    <Fact>
    Public Sub NotesListsTheSheetNotes()
        Dim d As String = MakeDocs()
        Run("All Open Documents", "Notes", Sub(f)
                                           End Sub, Path.Combine(d, "Plate.SLDDRW"), Path.Combine(d, "Bolt.SLDPRT"))
        ' The part gets a row with empty note cells, and the drawing lists Note1 with a count of
        ' 1.
        Assert.Equal({"Plate.SLDDRW|Read OK.|Note1|PART PLATE|1", "Bolt.SLDPRT|Not a drawing file type.|||"}, Rows(MainForm, "Path and File Name", "Status", "Name", "Text", "Text Count"))
        Assert.Equal({"Read OK.", "Not a drawing file type."}, FileStatuses(MainForm))
    End Sub

    <Fact>
    Public Sub GenerateAssemblyAddsTheListedPartsToTheActiveAssembly()
        Dim d As String = MakeDocs()
        Dim sList As String = Path.Combine(d, "parts.xlsx")
        ' Row 1 is a header and StartAtRow is 2; Nut.SLDPRT is never written, so its row must
        ' fail.
        Dim sRows = {({"Part", "X", "Y", "Z"}), ({Path.Combine(d, "Bolt.SLDPRT"), "0.1", "0", "0.05"}), ({Path.Combine(d, "Nut.SLDPRT"), "0", "0", "0"})}
        Using wb As New ClosedXML.Excel.XLWorkbook
            Dim ws = wb.Worksheets.Add("Parts")
            For i As Integer = 0 To sRows.Length - 1
                For j As Integer = 0 To 3
                    ws.Cell(i + 1, j + 1).Value = sRows(i)(j)
                Next
            Next
            wb.SaveAs(sList)
        End Using
        Dim texts = Run("Active Document", "Generate Assembly", Sub(f)
                                                                    f.txtGenerate_Assembly__Select_Source_ExcelFile.Text = sList
                                                                    f.txtGenerate_Assembly__SheetNumber.Text = "1"
                                                                    f.txtGenerate_Assembly__StartAtRow.Text = "2"
                                                                End Sub, Path.Combine(d, "Frame.SLDASM"))
        Assert.Empty(texts)
        ' The missing part is reported per row while the batch goes on, so no message box appears.
        Assert.Equal({"Bolt.SLDPRT|Part added.", "Nut.SLDPRT|File not found."}, Rows(MainForm, "Path and File Name", "Status"))
    End Sub

    ''' <summary>One harmless mistake per action that checks its settings, and the message it gets.</summary>
    <Theory>
    <InlineData("Replace Text", "Please select Excel file to read source text from (Replace Text tab)!")>
    <InlineData("Export Flat Pattern", "Please select at least one of the two checkboxes for the file type ( DWG, DXF )")>
    <InlineData("Save Config. As Files", "Folder does not exist! Please re-select Save Config. file location.")>
    <InlineData("Save Config. As Drawings", "Please select Save Config. As Drawings file location.")>
    <InlineData("View", "Please select at least one of the views!")>
    <InlineData("Generate Assembly", "This tool works on the Active Document only!")>
    Public Sub MistakeGetsItsMessage(ByVal sAction As String, ByVal sMessage As String)
        Dim d As String = MakeDocs()
        ' All mistakes are set at once; each action checks only its own settings, so each case
        ' meets just the mistake meant for it.
        Dim texts = Run("All Open Documents", sAction, Sub(f)
                                                           f.radReplace_Text__Multiple_Pairs.Checked = True
                                                           f.txtReplace_Text__Select_Source_ExcelFile.Text = ""
                                                           f.chkExportFlatPatternDWG.Checked = False
                                                           f.chkExportFlatPatternDXF.Checked = False
                                                           f.radSaveConfig_UseFolder.Checked = True
                                                           ' The folder "missing" is never created under d,
                                                           ' which triggers the folder check.
                                                           f.txtSaveConfig_UseFolder.Text = Path.Combine(d, "missing")
                                                           f.radSaveConfigAsDrawings_UseFolder.Checked = True
                                                           f.txtSaveConfigAsDrawings_UseFolder.Text = ""
                                                           For Each chk In {f.chkIso, f.chkFront, f.chkTop, f.chkBottom, f.chkLeft, f.chkRight, f.chkBack}
                                                               chk.Checked = False
                                                           Next
                                                       End Sub, Path.Combine(d, "Plate.SLDPRT"))
        Assert.Contains(texts, Function(s) s.Contains(sMessage))
        ' Multiple Pairs set by setup is undone so it doesn't carry into later tests on the form.
        MainForm.radReplace_Text__1Pair.Checked = True
    End Sub
End Class
