Imports Ionic.Zip

''' <summary>
''' The main window's own sources (Drag and Drop, Search Folder) and the Zip action, run through
''' Form1 and btnStartBatch as a user runs them.
''' </summary>
Public Class FormTests

    ''' <summary>
    ''' Runs the action and answers its file or folder dialog with its OK (Open) button, the file
    ''' names typed into Mono's file name box first. The dialog is left half a second to settle.
    ''' </summary>
    Private Shared Sub Picking(ByVal sFileNames As String, ByVal action As Action)
        ' The timer runs on the UI thread and keeps ticking inside the dialog's modal message
        ' loop, so it can answer a dialog that action is blocked on; at 100 ms a tick, the fifth
        ' tick that sees the dialog comes about 500 ms after it opens.
        Dim tmr As New Timer With {.Interval = 100}
        Dim iTicks As Integer = 0
        AddHandler tmr.Tick, Sub()
                                 For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList
                                     If frm.Modal AndAlso Not TypeOf frm Is BatchPrintSW.Form1 Then
                                         iTicks += 1
                                         ' iTicks is never reset, so once a dialog has been
                                         ' answered, any later dialog in the same call is answered
                                         ' on the first tick that sees it.
                                         If iTicks < 5 Then Exit Sub
                                         Dim ctls = AllControls(frm)
                                         ' AllControls lists controls parent first, so the second
                                         ' ComboBox is the file name box; a dialog with fewer than
                                         ' two combo boxes gets nothing typed, which is what the
                                         ' folder picks with an empty name rely on.
                                         Dim cbo = ctls.Where(Function(c) c.GetType Is GetType(ComboBox)).ElementAtOrDefault(1)
                                         If cbo IsNot Nothing Then cbo.Text = sFileNames
                                         ' First throws if the dialog has neither an "OK" nor an
                                         ' "Open" button.
                                         ctls.OfType(Of Button).First(Function(b) b.Text = "OK" OrElse b.Text = "Open").PerformClick()
                                     End If
                                 Next
                             End Sub
        ' Started before action, because action does not return until the dialog is closed.
        tmr.Start()
        Try
            action()
        Finally
            ' Disposed even when action throws, so the timer cannot press buttons on dialogs
            ' opened later by other tests.
            tmr.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Depth-first and pre-order: each control comes before its own children, and siblings keep the
    ''' order of their Controls collection.
    ''' </summary>
    Private Shared Function AllControls(ByVal c As Control) As List(Of Control)
        Dim l As New List(Of Control)
        For Each child As Control In c.Controls
            l.Add(child)
            l.AddRange(AllControls(child))
        Next
        Return l
    End Function

    Private Shared Function GridPaths(ByVal dgv As DataGridView) As List(Of String)
        ' The grid's new-row placeholder is skipped, so only rows that were really added are
        ' returned.
        Return dgv.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).
            Select(Function(r) CStr(r.Cells("Path and File Name").Value)).ToList
    End Function

    ''' <summary>Writes SolidWorks-named files into the folder and returns their paths.</summary>
    Private Shared Function MakeFiles(ByVal sFolder As String, ParamArray sNames() As String) As String()
        ' Each file's text is "document " plus its name, which the archive test reads back after
        ' extracting; CreateDirectory lets a name carry a subfolder, such as sub/c.SLDDRW.
        Return sNames.Select(Function(s)
                                 Dim sFile As String = Path.Combine(sFolder, s)
                                 Directory.CreateDirectory(Path.GetDirectoryName(sFile))
                                 File.WriteAllText(sFile, "document " & s)
                                 Return sFile
                             End Function).ToArray
    End Function

    ''' <summary>Drag and Drop source with the given files, Zip action, zips into sZipFolder.</summary>
    Private Shared Function ZipForm(ByVal sFiles() As String, ByVal sZipFolder As String, ByVal bIndividually As Boolean) As BatchPrintSW.Form1
        Dim f = MainForm()
        Choose(f.tabFileSelection, "Drag and Drop")
        Choose(f.tabAction, "Zip")
        ' Emptied first so the list holds only sFiles, in the given order.
        f.UserDGV_DragDrop.DataGridView1.Rows.Clear()
        For Each s In sFiles
            f.UserDGV_DragDrop.DataGridView1.Rows.Add(s)
        Next
        ' The two radio buttons are set opposite to each other: True gives one archive per file
        ' named after it (a.zip), False gives one archive named from txtZipFileName, which is why
        ' All.zip is expected.
        f.radZipFilesIndividually.Checked = bIndividually
        f.radUseThisName.Checked = Not bIndividually
        f.txtZipFileName.Text = "All"
        f.txtZipFileLocation.Text = sZipFolder
        Return f
    End Function

    <Fact>
    Public Sub DroppedPickedAndPastedFilesFillTheList()
        Dim f = MainForm()
        ' Tab 0 shows the file selection grids rather than the batch results.
        f.tabFilesSelection_BatchResults.SelectedIndex = 0
        Choose(f.tabFileSelection, "Drag and Drop")
        Dim sFiles = MakeFiles(TempFolder(), "a.SLDPRT", "b.SLDASM", "c.SLDDRW", "d.SLDPRT")
        f.UserDGV_DragDrop.DataGridView1.Rows.Clear()

        ' A drop lands on the grid that fills the control.
        Drop(f.UserDGV_DragDrop.DataGridView1, {sFiles(0), sFiles(1)})
        ' The third file's path is typed in double quotes into the dialog's name box and confirmed
        ' with OK.
        Picking("""" & sFiles(2) & """", Sub() f.btnSelectFiles.PerformClick())
        ' The line feed ends the pasted line, and btnPaste adds it as the fourth row.
        Clipboard.SetText(sFiles(3) & vbLf)
        f.btnPaste.PerformClick()

        ' Rows must come in the order they were added: drop, then pick, then paste.
        Assert.Equal(sFiles, GridPaths(f.UserDGV_DragDrop.DataGridView1))
    End Sub

    <Fact>
    Public Sub SearchFolderListsItsSolidWorksDocuments()
        Dim f = MainForm()
        f.tabFilesSelection_BatchResults.SelectedIndex = 0
        Choose(f.tabFileSelection, "Search Folder")
        Dim sFolder As String = TempFolder()
        ' Mixes an upper- and a lower-case extension, a .txt file that must never be listed, and a
        ' drawing one folder down.
        Dim sFiles = MakeFiles(sFolder, "a.SLDPRT", "b.sldasm", "notes.txt", Path.Combine("sub", "c.SLDDRW"))
        f.txtSelectFolderSearchFoldersTab.Text = sFolder

        f.chkUseSubFolders.Checked = False
        ' The folder dialog is confirmed with no name typed, and the box must then hold the folder
        ' with a trailing separator.
        Picking("", Sub() f.btnSelectFolderSearchFoldersTab.PerformClick())
        Assert.Equal(sFolder & Path.DirectorySeparatorChar, f.txtSelectFolderSearchFoldersTab.Text)
        ' Without subfolders only a.SLDPRT and b.sldasm are listed, so the extension match ignores
        ' case.
        Assert.Equal({sFiles(0), sFiles(1)}, GridPaths(f.UserDGV1_SearchFolders.DataGridView1))

        f.chkUseSubFolders.Checked = True
        Picking("", Sub() f.btnSelectFolderSearchFoldersTab.PerformClick())
        ' With subfolders ticked, sub/c.SLDDRW joins as a third row, while notes.txt (sFiles(2))
        ' is still left out.
        Assert.Equal({sFiles(0), sFiles(1), sFiles(3)}, GridPaths(f.UserDGV1_SearchFolders.DataGridView1))
    End Sub

    <Fact>
    Public Sub ZipWritesOneArchivePerFile()
        Dim sZipFolder As String = TempFolder()
        Dim sFiles = MakeFiles(TempFolder(), "a.SLDPRT", "b.SLDASM")
        Dim f = ZipForm(sFiles, sZipFolder, True)

        Dim texts = Answering(Sub() f.btnStartBatch.PerformClick())

        ' No message boxes are expected here, unlike the missing-location test, where the message
        ' must appear among these texts.
        Assert.Empty(texts)
        Assert.Equal({"Zipped OK.", "Zipped OK."}, Statuses(f))
        ' Each archive is named after its file without the extension and holds one entry under the
        ' bare file name, with no folder path.
        Using z = ZipFile.Read(Path.Combine(sZipFolder, "a.zip"))
            Assert.Equal({"a.SLDPRT"}, z.EntryFileNames)
        End Using
        Using z = ZipFile.Read(Path.Combine(sZipFolder, "b.zip"))
            Assert.Equal({"b.SLDASM"}, z.EntryFileNames)
        End Using
    End Sub

    <Fact>
    Public Sub ZipWritesOneNamedArchive()
        Dim sZipFolder As String = TempFolder()
        Dim sFiles = MakeFiles(TempFolder(), "a.SLDPRT", "b.SLDASM")
        Dim f = ZipForm(sFiles, sZipFolder, False)

        Answering(Sub() f.btnStartBatch.PerformClick())

        Assert.Equal({"Zipped OK.", "Zipped OK."}, Statuses(f))
        ' Only All.zip is written, so no per-file archives appear beside it.
        Assert.Equal({"All.zip"}, Directory.GetFiles(sZipFolder).Select(Function(s) Path.GetFileName(s)))
        Using z = ZipFile.Read(Path.Combine(sZipFolder, "All.zip"))
            ' Sorted, because the order of the entries is not what is being tested.
            Assert.Equal({"a.SLDPRT", "b.SLDASM"}, z.EntryFileNames.OrderBy(Function(s) s))
            Dim ms As New MemoryStream
            z("b.SLDASM").Extract(ms)
            ' The extracted bytes equal the text MakeFiles wrote, so the content is stored
            ' unchanged.
            Assert.Equal("document b.SLDASM", Text.Encoding.UTF8.GetString(ms.ToArray))
        End Using
    End Sub

    <Fact>
    Public Sub ZipWithoutLocationGetsItsMessage()
        Dim sFiles = MakeFiles(TempFolder(), "a.SLDPRT")
        Dim f = ZipForm(sFiles, "", True)

        Dim texts = Answering(Sub() f.btnStartBatch.PerformClick())

        Assert.Contains(texts, Function(s) s.Contains("Please select Zip file location."))
        ' The exit button's caption is back to "Exit" after the refused start.
        Assert.Equal("Exit", f.btnExit.Text)
    End Sub

    <Fact>
    Public Sub CancelStopsTheRunningBatch()
        Dim sZipFolder As String = TempFolder()
        Dim sFiles = MakeFiles(TempFolder(), "a.SLDPRT", "b.SLDPRT", "c.SLDPRT")
        Dim f = ZipForm(sFiles, sZipFolder, True)

        ' The user presses Cancel once the first file is zipped.
        Dim onStatus As DataColumnChangeEventHandler = Sub(sender, e)
                                                           ' Fires as the first row's status is set, so Cancel
                                                           ' is pressed after a.SLDPRT and before b.SLDPRT.
                                                           If CStr(e.ProposedValue) = "Zipped OK." Then f.btnExit.PerformClick()
                                                       End Sub
        ' The results table is bound only once the run starts, so the status handler is hooked on
        ' each new DataSource.
        Dim onBind As EventHandler = Sub(sender, e)
                                         Dim dt = TryCast(f.UserDGV1_BatchResults.DataGridView1.DataSource, DataTable)
                                         If dt IsNot Nothing Then AddHandler dt.ColumnChanged, onStatus
                                     End Sub
        AddHandler f.UserDGV1_BatchResults.DataGridView1.DataSourceChanged, onBind
        Try
            Answering(Sub() f.btnStartBatch.PerformClick())
        Finally
            ' Removed even if the run throws, so later runs on this grid do not press Cancel.
            RemoveHandler f.UserDGV1_BatchResults.DataGridView1.DataSourceChanged, onBind
        End Try

        ' Trace: a is zipped, Cancel is pressed, and b and c keep their "Pending." status with no
        ' archive written.
        Assert.Equal({"Zipped OK.", "Pending.", "Pending."}, Statuses(f))
        Assert.Equal({"a.zip"}, Directory.GetFiles(sZipFolder).Select(Function(s) Path.GetFileName(s)))
        Assert.Equal("Exit", f.btnExit.Text)
        Assert.True(f.btnStartBatch.Enabled)
    End Sub

    <Fact>
    Public Sub CancelStopsWatchingTheExcelFolder()
        ' No files are needed, because the Excel source only watches a folder until Cancel.
        Dim f = ZipForm({}, TempFolder(), True)
        Choose(f.tabFileSelection, "Load List from Excel Auto")
        f.txtLoad_List_from_Excel_Auto__Select_Folder.Text = TempFolder()
        f.txtLoad_List_from_Excel_Auto__Move_Excel_After.Text = TempFolder()
        f.txtLoad_List_from_Excel_Auto__ReadSheetNumber.Text = "1"
        f.txtLoad_List_from_Excel_Auto__ReadLookUpColumn.Text = "A"
        f.txtLoad_List_from_Excel_Auto__ReadStartAtRow.Text = "1"

        Answering(Sub() f.btnStartBatch.PerformClick())
        ' Timer1 running with Start greyed out shows that the batch is waiting on the folder.
        Assert.True(f.Timer1.Enabled)
        Assert.False(f.btnStartBatch.Enabled)
        f.btnExit.PerformClick()

        Assert.False(f.Timer1.Enabled)
        Assert.True(f.btnStartBatch.Enabled)
        Assert.Equal("Exit", f.btnExit.Text)
        ' Cancel stops the timer and resets the buttons and the status label.
        Assert.Equal("Ready", f.ToolStripStatusLabel1.Text)
    End Sub
End Class
