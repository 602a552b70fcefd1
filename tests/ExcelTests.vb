Imports ClosedXML.Excel

''' <summary>
''' The two Excel file sources, run with the Zip action (no SolidWorks needed), on workbooks made here.
''' </summary>
Public Class ExcelTests

    ''' <summary>Writes the names into column B of sheet 1 from row 2, and returns the workbook's path.</summary>
    Private Shared Function MakeList(ByVal sFolder As String, ByVal sFileName As String, ByVal ParamArray sNames() As String) As String
        Dim sPath As String = Path.Combine(sFolder, sFileName)
        Using wb As New XLWorkbook
            Dim ws = wb.Worksheets.Add("List")
            For i As Integer = 0 To sNames.Length - 1
                ' Row i + 2 and column 2 put names in B from row 2, matching the look-up column
                ' and start row LoadListForm sets.
                ws.Cell(i + 2, 2).Value = sNames(i)
            Next
            wb.SaveAs(sPath)
        End Using
        Return sPath
    End Function

    ''' <summary>Load List from Excel with names joined to a folder, Zip, duplicates left out.</summary>
    Private Shared Function LoadListForm(ByVal sSheetNumber As String) As BatchPrintSW.Form1
        Dim f = MainForm()
        Choose(f.tabFileSelection, "Load List from Excel")
        Choose(f.tabAction, "Zip")
        f.txtReadSheetNumber.Text = sSheetNumber
        f.txtReadLookUpColumn.Text = "B"
        f.txtReadStartAtRow.Text = "2"
        f.optUseFolderLoadList.Checked = True
        ' Duplicates No makes a name listed twice be processed only once.
        f.optDuplicatesNo.Checked = True
        f.radZipFilesIndividually.Checked = True
        Return f
    End Function

    <Fact>
    Public Sub LoadListFromExcel_ZipsTheListedFilesAndMarksTheCells()
        Dim sDocs = TempFolder(), sZips = TempFolder()
        File.WriteAllText(Path.Combine(sDocs, "a.SLDPRT"), "part a")
        File.WriteAllText(Path.Combine(sDocs, "b.SLDPRT"), "part b")
        ' a.SLDPRT is listed twice and gone.SLDPRT has no file, covering both the duplicate and
        ' the missing case.
        Dim sList = MakeList(sDocs, "list.xlsx", "a.SLDPRT", "b.SLDPRT", "a.SLDPRT", "gone.SLDPRT")

        Dim f = LoadListForm("1")
        f.txtReadDataFromFile.Text = sList
        f.txtUseFolderListTab.Text = sDocs
        f.txtZipFileLocation.Text = sZips
        Dim texts = Answering(Sub() f.btnStartBatch.PerformClick())

        Assert.Empty(texts)
        Dim rows = f.UserDGV1_BatchResults.DataGridView1.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow) _
            .Select(Function(r) Path.GetFileName(r.Cells("Path and File Name").Value.ToString) & " " & r.Cells("Status").Value.ToString).ToList
        ' The duplicate a.SLDPRT gets no row of its own, so four names give three rows.
        Assert.Equal({"a.SLDPRT Zipped OK.", "b.SLDPRT Zipped OK.", "gone.SLDPRT File Not Found"}, rows)
        Assert.True(File.Exists(Path.Combine(sZips, "a.zip")))
        Assert.True(File.Exists(Path.Combine(sZips, "b.zip")))
        Using wb As New XLWorkbook(sList)
            ' Cells B2 to B5 are read back: the duplicate in B4 is still marked green, and only
            ' the missing file is red.
            Dim fills = Enumerable.Range(2, 4).Select(Function(r) wb.Worksheet(1).Cell(r, 2).Style.Fill.BackgroundColor.Color.ToArgb).ToList
            Assert.Equal({Drawing.Color.Lime.ToArgb, Drawing.Color.Lime.ToArgb, Drawing.Color.Lime.ToArgb, Drawing.Color.Red.ToArgb}, fills)
        End Using
        Assert.True(f.btnStartBatch.Enabled)
    End Sub

    <Fact>
    Public Sub LoadListFromExcel_WrongSheetNumber_GetsItsMessage()
        Dim sDocs = TempFolder()
        ' The workbook made here has one sheet, so sheet 3 can't be found.
        Dim f = LoadListForm("3")
        f.txtReadDataFromFile.Text = MakeList(sDocs, "list.xlsx", "a.SLDPRT")
        f.txtUseFolderListTab.Text = sDocs
        Dim texts = Answering(Sub() f.btnStartBatch.PerformClick())
        Assert.Contains(texts, Function(s) s.Contains("Specified sheet number not found!"))
    End Sub

    <Fact>
    Public Sub LoadListFromExcelAuto_ProcessesAndMovesADroppedWorkbook()
        Dim sDocs = TempFolder(), sWatched = TempFolder(), sMoveTo = TempFolder(), sZips = TempFolder()
        Dim sDoc = Path.Combine(sDocs, "c.SLDPRT")
        File.WriteAllText(sDoc, "part c")

        Dim f = MainForm()
        Choose(f.tabFileSelection, "Load List from Excel Auto")
        Choose(f.tabAction, "Zip")
        f.txtLoad_List_from_Excel_Auto__Select_Folder.Text = sWatched
        f.txtLoad_List_from_Excel_Auto__Move_Excel_After.Text = sMoveTo
        f.txtLoad_List_from_Excel_Auto__ReadSheetNumber.Text = "1"
        f.txtLoad_List_from_Excel_Auto__ReadLookUpColumn.Text = "B"
        f.txtLoad_List_from_Excel_Auto__ReadStartAtRow.Text = "2"
        f.radZipFilesIndividually.Checked = True
        f.txtZipFileLocation.Text = sZips

        Dim texts = Answering(Sub()
                                  ' Start begins watching the folder, so the workbook is dropped
                                  ' only after the click.
                                  f.btnStartBatch.PerformClick()
                                  ' The list holds the document's full path rather than a name to
                                  ' be joined to a folder.
                                  MakeList(sWatched, "dropped.xlsx", sDoc)
                                  Dim t0 = Now
                                  ' Events are pumped for up to 30 seconds until the workbook has
                                  ' been moved, which marks it as processed.
                                  Do Until File.Exists(Path.Combine(sMoveTo, "dropped.xlsx")) OrElse (Now - t0).TotalSeconds > 30
                                      Application.DoEvents()
                                      Threading.Thread.Sleep(50)
                                  Loop
                                  ' Exit stops the watching so that Answering can return.
                                  f.btnExit.PerformClick()
                              End Sub)

        Assert.Empty(texts)
        Assert.True(File.Exists(Path.Combine(sMoveTo, "dropped.xlsx")))
        Assert.False(File.Exists(Path.Combine(sWatched, "dropped.xlsx")))
        Assert.True(File.Exists(Path.Combine(sZips, "c.zip")))
        Dim row = f.UserDGV1_BatchResults.DataGridView1.Rows(0)
        Assert.Equal(sDoc, row.Cells("Path and File Name").Value.ToString)
        Assert.Equal("Zipped OK.", row.Cells("Status").Value.ToString)
        ' The timer must be off after Exit, or the folder would keep being polled.
        Assert.False(f.Timer1.Enabled)
        Assert.True(f.btnStartBatch.Enabled)
    End Sub
End Class
