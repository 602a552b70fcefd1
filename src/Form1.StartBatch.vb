' Starts a batch run from the main form. It checks the registration state and makes sure a
' SolidWorks session can be reached when the chosen action needs one. It then builds
' m_cBatch.dtFiles from the selected file-source tab, validates the settings of the selected
' action tab, and calls the matching m_cBatch.StartBatch method. Every branch is chosen by
' comparing a tab's caption text, so a renamed tab silently stops matching. Validation failures
' before DisableInterface simply exit, while failures after it also call ResetInterface and
' EnableInterface. In 'Load List from Excel Auto' mode the file table starts empty, Timer1 is
' started and the form is left disabled after the dispatch.
Imports System.IO
Imports LogDataNet
Imports Growl_Notification


Partial Public Class Form1

#Region " Private Event Handlers. Processed at Form Initialization, to Startup the App "

    ''' <summary>
    ''' Runs every stage in a fixed order: registration, SolidWorks connection, file table, action
    ''' parameters, logging, interface lock, dispatch, then Excel marking, closing files and
    ''' interface restore. Each stage returns early on bad input, and the earlier stages never touch
    ''' the form's enabled state.
    ''' </summary>
    Private Sub btnStartBatch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnStartBatch.Click

#Region "Check Registration"
        ' The check runs only while btnr is shown. t.InregClickuri is called first, and a
        ' t.lZileramase value below 1 shows the tfr dialog modally and ends the click before
        ' anything else is touched.
        If btnr.Visible Then
            t.InregClickuri()
            If t.lZileramase < 1 Then
                Dim r As New tfr()
                r.ShowDialog()
                Exit Sub
            End If
        End If
#End Region

#Region "Verify SolidWorks is running before Start Batch of Print or Convert"

        ' pCount holds the number of SLDWORKS processes found, and bAttachSW is passed to Get_SW
        ' so it attaches to an existing session.
        Dim pCount As Integer
        Dim bAttachSW As Boolean

        'No need to check the SW is running in Zip mode, because the application does not open SW.
        If tabAction.SelectedTab.Text = "Zip" And (Not tabFileSelection.SelectedTab.Text = "All Open Documents") And Not tabFileSelection.SelectedTab.Text = "Active Document" Then GoTo Do_NotCheck

        'No need to check the SW is running in 'Load list from Excel auto', because automatically checks if SW is running.
        If tabFileSelection.SelectedTab.Text = "Load List from Excel Auto" Then GoTo Do_NotCheck

        ' The count decides the three outcomes below: more than one session only warns and
        ' continues with the attach, exactly one attaches, and zero asks the user to start
        ' SolidWorks.
        pCount = m_cBatch.IsProcessRunning("SLDWORKS")
        ' The warning is a non-blocking notification, so the run continues and attaches to
        ' whichever session Get_SW reaches.
        If pCount > 1 Then Call New clsGrowl_Notification().ShowMessageBox(typeOfNotification_enum.Warning, "Warning! You have multiple SolidWorks sessions open!", Nothing, False, Nothing, "")

        If pCount > 0 Then
            bAttachSW = True
            ' A failed attach while SolidWorks is running is reported as a version mismatch,
            ' because m_iYearVersion selects the version to connect to.
            If Not m_cBatch.Get_SW(m_iYearVersion, bAttachSW) Then
                MsgBox("Cannot connect to SolidWorks " & m_iYearVersion.ToString & "!" & vbCrLf & _
                       "Please verify that the Batch Print SW version matches the SolidWorks version you use. " & _
                       "If not, download the correct version of Batch Print SW from our website: " & _
                       "www.cadtools.example")
                ' Nothing has been disabled yet, so ResetInterface alone is enough to return the
                ' form to its idle state before leaving.
                ResetInterface()
                Exit Sub
            End If
        ElseIf pCount = 0 Then
            ' The message names the expected version, for example 'SolidWorks 2012' when
            ' m_iYearVersion is 2012.
            MsgBox("Please start SolidWorks " & m_iYearVersion.ToString & " then try again!")
            ResetInterface()
            Exit Sub
        End If

' Both skip conditions above jump here, so the Zip and Excel Auto cases go straight to building
' the file table without attaching.
Do_NotCheck:

#End Region

        ' Clears the previous run's results grid and the found/not-found counters, so a run that
        ' exits during validation still leaves an empty result view.
        UserDGV1_BatchResults.DataGridView1.DataSource = Nothing
        m_lFilesFound = 0
        m_lFilesNotFound = 0

#Region "Start SolidWorks if it is not running or Attach to it   , populate m_cBatch.dtFiles"

        ' Each file-source branch must leave m_cBatch.dtFiles filled with a 'Path and File Name'
        ' table, because the log line and every StartBatch call read it.
        If tabFileSelection.SelectedTab.Text = "Drag and Drop" Then
            If UserDGV_DragDrop.DataGridView1.RowCount = 0 Then
                MsgBox("The application is in drag and drop mode, but there are no files in the drag and drop file list.")
                Exit Sub
            End If
            ' The drag-and-drop grid is copied into a DataTable; the grid itself is not handed to
            ' the batch.
            m_cBatch.dtFiles = clsDataSetUtility.DgvToDt(UserDGV_DragDrop.DataGridView1)

        ElseIf tabFileSelection.SelectedTab.Text = "Load List from Excel" Then
            If txtReadDataFromFile.Text = "" Then
                MsgBox("Please select Excel file to read document list from!")
                Exit Sub
            End If

            If Not IsNumeric(txtReadSheetNumber.Text) Then
                MsgBox("Please enter a numeric value for the 'Sheet Number' box!")
                txtReadSheetNumber.Focus()
                Exit Sub
            End If

            ' The text is compared with a number, so VB converts it with the numeric value already
            ' checked by IsNumeric: '0' and '0.5' are refused, while '1' and '2.7' pass.
            If txtReadSheetNumber.Text < 1 Then
                MsgBox("Please enter a value greater than 0 for the sheet number!")
                txtReadSheetNumber.Focus()
                Exit Sub
            End If

            If txtReadLookUpColumn.Text = "" Then
                MsgBox("Please fill the 'From Column' box!")
                txtReadLookUpColumn.Focus()
                Exit Sub
            End If

            If Not IsNumeric(txtReadStartAtRow.Text) Then
                MsgBox("Please enter a numeric value in the 'Start at Row' box!")
                txtReadStartAtRow.Focus()
                Exit Sub
            End If

            If txtReadStartAtRow.Text < 1 Then
                MsgBox("Please enter a value greater than 0 in the 'Start at Row' box!")
                txtReadStartAtRow.Focus()
                Exit Sub
            End If

            ' One of the two file-location options must be chosen; the folder path is checked next
            ' only when the folder option is the one selected.
            If optFileLocationInExcelLoadList.Checked = False And optUseFolderLoadList.Checked = False Then
                MsgBox("Please select one of the two options for the file locations!")
                Exit Sub
            End If

            If Len(txtUseFolderListTab.Text) = 0 And optUseFolderLoadList.Checked = True Then
                MsgBox("Please select the folder where documents are located!")
                Exit Sub
            End If

            ' ReadCellsFromExcelFile returns Nothing to abort.
            Dim dt As DataTable = Nothing
            dt = ReadCellsFromExcelFile()

            ' The form is brought back to the front before the Nothing check, so it regains focus
            ' after Excel was used even when the read fails.
            Me.Activate()
            If dt Is Nothing Then Exit Sub
            m_cBatch.dtFiles = dt


        ElseIf tabFileSelection.SelectedTab.Text = "Load List from Excel Auto" Then
            If txtLoad_List_from_Excel_Auto__Select_Folder.Text = "" Then
                txtLoad_List_from_Excel_Auto__Select_Folder.Focus()
                MsgBox("Please select a folder to read Excel files from!")
                Exit Sub
            End If

            If Not IsNumeric(txtLoad_List_from_Excel_Auto__ReadSheetNumber.Text) Then
                txtLoad_List_from_Excel_Auto__ReadSheetNumber.Focus()
                MsgBox("Please enter a numeric value for the 'Sheet Number' box!")
                Exit Sub
            End If

            If txtLoad_List_from_Excel_Auto__ReadSheetNumber.Text < 1 Then
                txtLoad_List_from_Excel_Auto__ReadSheetNumber.Focus()
                MsgBox("Please enter a value greater than 0 for the sheet number!")
                Exit Sub
            End If

            If txtLoad_List_from_Excel_Auto__ReadLookUpColumn.Text = "" Then
                txtLoad_List_from_Excel_Auto__ReadLookUpColumn.Focus()
                MsgBox("Please fill the 'From Column' box!")
                Exit Sub
            End If

            If Not IsNumeric(txtLoad_List_from_Excel_Auto__ReadStartAtRow.Text) Then
                txtLoad_List_from_Excel_Auto__ReadStartAtRow.Focus()
                MsgBox("Please enter a numeric value in the 'Start at Row' box!")
                Exit Sub
            End If

            If txtLoad_List_from_Excel_Auto__ReadStartAtRow.Text < 1 Then
                txtLoad_List_from_Excel_Auto__ReadStartAtRow.Focus()
                MsgBox("Please enter a value greater than 0 in the 'Start at Row' box!")
                Exit Sub
            End If

            If txtLoad_List_from_Excel_Auto__Move_Excel_After.Text = "" Then
                txtLoad_List_from_Excel_Auto__Move_Excel_After.Focus()
                MsgBox("Please select a folder to move the Excel files!")
                Exit Sub
            End If

            ' The paths are compared as text only, so the same folder written two different ways,
            ' such as with and without a trailing backslash, passes this test.
            If txtLoad_List_from_Excel_Auto__Move_Excel_After.Text = txtLoad_List_from_Excel_Auto__Select_Folder.Text Then
                txtLoad_List_from_Excel_Auto__Move_Excel_After.Focus()
                MsgBox("The two folder paths cannot be identical!")
                Exit Sub
            End If

            ' In this mode the table gets only its column here, and no rows are added by this
            ' method.
            m_cBatch.dtFiles = New DataTable
            m_cBatch.dtFiles.Columns.Add("Path and File Name", GetType(String))

            ' The action's settings below may reach SolidWorks (Convert's DWG preference): attach, else start it.
            If tabAction.SelectedTab.Text <> "Zip" AndAlso Not m_cBatch.Get_SW(m_iYearVersion) Then m_cBatch.CreateSW(m_iYearVersion)

            ' Timer1 ticks every 1000 ms and is started before the batch call below, while the red
            ' status tells the user the form is waiting for Excel files.
            Timer1.Interval = 1000
            Timer1.Start()

            ToolStripStatusLabel1.Text = "Waiting for Excel files..."
            ToolStripStatusLabel1.ForeColor = Color.White
            ToolStripStatusLabel1.BackColor = Color.Red

            ' Lets the status strip repaint before the rest of the handler continues.
            Application.DoEvents()

        ElseIf tabFileSelection.SelectedTab.Text = "Search Folder" Then
            If UserDGV1_SearchFolders.DataGridView1.RowCount = 0 Then
                MsgBox("The application is in Search Folder mode, but there are no files in the list.")
                Exit Sub
            End If
            m_cBatch.dtFiles = clsDataSetUtility.DgvToDt(UserDGV1_SearchFolders.DataGridView1)

        ElseIf tabFileSelection.SelectedTab.Text = "All Open Documents" Then
            ' The table comes from the documents currently open in the connected SolidWorks
            ' session, and an empty result ends the click.
            m_cBatch.dtFiles = m_cBatch.GetAllOpenDocumentFullNames()
            If m_cBatch.dtFiles.Rows.Count = 0 Then
                MsgBox("There is no document to process!")
                Exit Sub
            End If

        ElseIf tabFileSelection.SelectedTab.Text = "Active Document" Then
            ' SetActiveModelDoc must run first so that GetActiveDocumentFullName below reads the
            ' document that is active now.
            If Not m_cBatch.SetActiveModelDoc Then       ' make sure the swActiveDoc in m_cBatch is up to date
                MsgBox("There is no document to process!")
                Exit Sub
            End If

            ' Builds a one-row table with the same column name the other sources use.
            Dim dt As New DataTable
            dt.Columns.Add("Path and File Name", GetType(String))
            dt.Rows.Add(m_cBatch.GetActiveDocumentFullName)
            ' A blank name ends the click without a message, because the message for a missing
            ' active document was already given above.
            If dt.Rows(0).Item(0).ToString.Trim = "" Then Exit Sub

            m_cBatch.dtFiles = dt

        ElseIf tabFileSelection.SelectedTab.Text = "Dependents" Then

            ' The dependents list is tied to the active model, so it is refreshed before the
            ' selected rows are read.
            If Not m_cBatch.SetActiveModelDoc Then       ' make sure the swActiveDoc in m_cBatch is up to date
                MsgBox("There is no document to process!")
                Exit Sub
            End If

            Dim foundRows() As Data.DataRow
            ' Only rows ticked in the 'Sel.' column are kept; the column name is bracketed in the
            ' filter because it contains a period.
            Dim dtFiles As DataTable = CType(UserDGV_FileSelection_Dependents.DataGridView1.DataSource, DataTable)
            foundRows = dtFiles.Select("[Sel.]=True")
            m_cBatch.dtFiles = clsDataSetUtility.DataRowToDataTable(foundRows)
            ' Only the path column is meant to reach the batch, so the display-only 'Dependency
            ' Name' column is removed.
            If m_cBatch.dtFiles.Columns.Contains("Dependency Name") Then m_cBatch.dtFiles.Columns.Remove("Dependency Name")

            If m_cBatch.dtFiles.Columns.Contains("Dependency File") Then
                '1. If any cell in the Dependency File column is "", then leave it as is (because the active file or lost files may be there ""), and keep the path and file name as is
                '2. Copy the 'Dependency File' cell to the 'Path and File Name' for the selected row
                '3. Finally remove the "Dependency File" column from the datatable
                For Each rowDep As DataRow In m_cBatch.dtFiles.Rows
                    If rowDep("Dependency File").ToString <> "" Then
                        ' Example: a row with 'Path and File Name' = 'A.sldasm' and 'Dependency
                        ' File' = 'C:\P\b.sldprt' ends as 'C:\P\b.sldprt'. A row with an empty
                        ' dependency keeps 'A.sldasm'.
                        rowDep("Path and File Name") = rowDep("Dependency File")
                    End If
                Next
                ' Dropping the column after the loop leaves the same single-column layout as the
                ' other file sources.
                m_cBatch.dtFiles.Columns.Remove("Dependency File")
            End If
        End If

#End Region

#Region "Get the parameters from the user interface"

        ' The sheet number is checked for every action whenever the specific-sheet option is
        ' selected, before the action-specific checks.
        If radSpecifySheetNumber.Checked Then
            If Len(txtSpecifySheetNumber.Text) = 0 Then
                MsgBox("Please enter the sheet number.")
                Exit Sub
            End If

            If Not IsNumeric(txtSpecifySheetNumber.Text) Then
                txtSpecifySheetNumber.Focus()
                MsgBox("Please enter a numeric value for the sheet number.")
                Exit Sub
            End If
        End If

        ' Each action tab validates only its own controls, and nothing validated here has disabled
        ' the form yet, so a plain Exit Sub is enough.
        If tabAction.SelectedTab.Text = "Print" Then
            If lstPlotDevices.SelectedIndex = -1 Then
                lstPlotDevices.Focus()
                MsgBox("Please select printer or plotter!")
                Exit Sub
            End If

            ' A media size is needed only when the size saved in the document is not used.
            If lstMediaSizes.SelectedIndex = -1 And chkUseSizeSavedInDoc.Checked = False Then
                lstMediaSizes.Focus()
                MsgBox("Please select media size!")
                Exit Sub
            End If

            If Not chkScaleToFit.Checked Then

                ' Checks apply only when scaling is manual; the range test then keeps the factor
                ' between 1 and 1000 inclusive.
                If Not IsNumeric(txtScale.Text) Then
                    txtScale.Focus()
                    MsgBox("Please enter print scale factor from 1 to 1000")
                    Exit Sub
                End If

                If Len(txtScale.Text) = 0 Then
                    txtScale.Focus()
                    MsgBox("Please enter print scale factor from 1 to 1000")
                    Exit Sub
                End If

                ' The range test reads the same CDbl value that dScale below takes, so "0.6" and
                ' "1000.5" are refused.
                If CDbl(txtScale.Text) < 1 Or CDbl(txtScale.Text) > 1000 Then
                    ' Example: '1000' is accepted and '1001' is refused, as is '0.6'.
                    txtScale.Focus()
                    MsgBox("Please enter print scale factor from 1 to 1000")
                    Exit Sub
                End If

                'bug reported 1/4/2012
            ElseIf Len(txtScale.Text) = 0 Then
                ' With scale-to-fit on and an empty box, '100' is written back so the CDbl
                ' conversion below has a number to read.
                txtScale.Text = "100"
            End If ' Not chkScaleToFit.Checked Then

            ' The scale is copied to the batch for both scale modes, so with scale-to-fit on it
            ' still carries the box's value, such as 100.
            m_cBatch.dScale = CDbl(txtScale.Text)

            ' An empty copies box defaults to '1' and is written back to the form.
            If Len(txtNumberCopies.Text) < 1 Then txtNumberCopies.Text = "1"
            If Not IsNumeric(txtNumberCopies.Text) Then
                txtNumberCopies.Focus()
                MsgBox("Please enter a numeric value for the number of copies.")
                Exit Sub
            End If
            ' CInt rounds to the nearest even number on a tie: '2.5' gives 2 copies and '3.5'
            ' gives 4.
            m_cBatch.iNumberCopies = CInt(txtNumberCopies.Text)

            m_cBatch.bUseSizeSavedInDoc = chkUseSizeSavedInDoc.Checked

        ElseIf tabAction.SelectedTab.Text = "Convert" Then
            ' Only the custom-folder option needs a path; the initial-location option writes
            ' beside the source files and is not checked.
            If radUseFolderConvertion.Checked Then
                If Len(txtConvertedFileLocation.Text) < 1 Then
                    txtConvertedFileLocation.Focus()
                    MsgBox("Please select converted file location.")
                    ' After the message the folder picker is opened at once, and the click still
                    ' ends, so the user must press start again.
                    btnSelectConvertedFileLocation_Click(Nothing, Nothing)
                    Exit Sub
                ElseIf Not Directory.Exists(txtConvertedFileLocation.Text) = True Then
                    txtConvertedFileLocation.Focus()
                    MsgBox("Folder does not exist! Please re-select converted file location.")
                    btnSelectConvertedFileLocation_Click(Nothing, Nothing)
                    Exit Sub
                End If
            End If

            ' The Checked values are added as numbers, where True counts as -1. Two ticked formats
            ' give -2, which CBool turns into True, so the sum is False only when no format is
            ' ticked.
            If CBool(chkSaveToCATIA.Checked + _
                       chkExport_ToDWG.Checked + _
                       chkSaveToDXF.Checked + _
                       chkSaveToeDrawings.Checked + _
                       chkSaveToIGES.Checked + _
                       chkSaveToJPG.Checked + _
                       chkConvert_ToPDF.Checked + _
                       chkSaveToSTEP.Checked + _
                       chkSaveToSTL.Checked + _
                       chkSaveToTIF.Checked) = False Then

                MsgBox("You are in Convert mode but there is no file format selected to convert to.")
                Exit Sub

            End If

            ' Every format flag is copied, ticked or not, so options from an earlier run never
            ' carry over.
            m_cBatch.bSaveToCATIA = chkSaveToCATIA.Checked
            m_cBatch.bSaveToDWG = chkExport_ToDWG.Checked
            m_cBatch.bSaveToDWGScale1To1 = chkExport_ToDWG_Scale1To1.Checked
            m_cBatch.bSaveToDXF = chkSaveToDXF.Checked
            m_cBatch.bSaveToeDrawings = chkSaveToeDrawings.Checked
            m_cBatch.bSaveToIGES = chkSaveToIGES.Checked
            m_cBatch.bSaveToJPG = chkSaveToJPG.Checked
            m_cBatch.bSaveToPDF = chkConvert_ToPDF.Checked
            m_cBatch.bSaveToSTEP = chkSaveToSTEP.Checked
            m_cBatch.bSaveToSTL = chkSaveToSTL.Checked
            m_cBatch.bSaveToTIF = chkSaveToTIF.Checked
            m_cBatch.bUseInitialFileLocationConvertion = radUseInitialFileLocationConvertion.Checked
            ' The stored folder goes through Path_FixTrailingSeparator, so the batch receives the
            ' folder in one consistent form.
            m_cBatch.sConvertedFileLocation = clsUtil.Path_FixTrailingSeparator(txtConvertedFileLocation.Text, "")
            m_cBatch.bUseSizeSavedInDoc = chkUseSizeSavedInDoc.Checked

        ElseIf tabAction.SelectedTab.Text = "Zip" Then

            ' A zip name is required only when the user chose to name the archive; zipping files
            ' individually needs none.
            If radUseThisName.Checked _
            AndAlso Len(txtZipFileName.Text) = 0 Then
                txtZipFileName.Focus()
                MsgBox("Please enter the Zip file name.")
                Exit Sub
            End If

            If Len(txtZipFileLocation.Text) < 1 Then
                txtZipFileLocation.Focus()
                MsgBox("Please select Zip file location.")
                btnSelectZipFileLocation_Click(Nothing, Nothing)
                Exit Sub
            ElseIf txtZipFileLocation.Text.Trim = "\" OrElse Not Directory.Exists(txtZipFileLocation.Text) Then
                txtZipFileLocation.Focus()
                MsgBox("Folder does not exist! Please re-select Zip file location.")
                btnSelectZipFileLocation_Click(Nothing, Nothing)
                Exit Sub
            Else
                ' The folder is written back to the text box in fixed form, so the box and
                ' m_cBatch.sZipFileLocation hold the same text.
                txtZipFileLocation.Text = clsUtil.Path_FixTrailingSeparator(txtZipFileLocation.Text, "")
            End If

            m_cBatch.sZipFileName = txtZipFileName.Text
            m_cBatch.bZipFilesIndividually = radZipFilesIndividually.Checked
            m_cBatch.sZipFileLocation = txtZipFileLocation.Text

        ElseIf tabAction.SelectedTab.Text = "Replace Text" Then
            ' The Excel source fields are checked only when the single find/replace pair is not
            ' used; the pair boxes themselves are not checked here.
            If Not radReplace_Text__1Pair.Checked Then

                If txtReplace_Text__Select_Source_ExcelFile.Text.Length = 0 Then
                    MsgBox("Please select Excel file to read source text from (Replace Text tab)!")
                    Exit Sub
                End If

                If Not IsNumeric(txtReplace_Text__SheetNumber.Text) Then
                    txtReplace_Text__SheetNumber.Focus()
                    MsgBox("Please enter a numeric value for the 'Sheet Number' box (Replace Text tab)!")
                    Exit Sub
                End If

                If txtReplace_Text__SheetNumber.Text < 1 Then
                    txtReplace_Text__SheetNumber.Focus()
                    MsgBox("Please enter a value greater than 0 for the sheet number (Replace Text tab)!")
                    Exit Sub
                End If

                If txtReplace_Text__FindTextColumn.Text = "" Then
                    txtReplace_Text__FindTextColumn.Focus()
                    MsgBox("Please fill the 'From what Column' box (Replace Text tab)!")
                    Exit Sub
                End If

                If txtReplace_Text__ReplaceTextColumn.Text = "" Then
                    txtReplace_Text__ReplaceTextColumn.Focus()
                    MsgBox("Please fill the 'Replace with Column' box (Replace Text tab)!")
                    Exit Sub
                End If

                If Not IsNumeric(txtReplace_Text__StartAtRow.Text) Then
                    txtReplace_Text__StartAtRow.Focus()
                    MsgBox("Please enter a numeric value in the 'Start at Row' box (Replace Text tab)!")
                    Exit Sub
                End If

                If txtReplace_Text__StartAtRow.Text < 1 Then
                    txtReplace_Text__StartAtRow.Focus()
                    MsgBox("Please enter a value greater than 0 in the 'Start at Row' box (Replace Text tab)!")
                    Exit Sub
                End If

            End If

        ElseIf tabAction.SelectedTab.Text = "Export Flat Pattern" Then
            ' At least one of the two output types must be ticked; both may be.
            If chkExportFlatPatternDWG.Checked = False And chkExportFlatPatternDXF.Checked = False Then
                MsgBox("Please select at least one of the two checkboxes for the file type ( DWG, DXF )")
                Exit Sub
            End If

            ' As with Convert, a missing or non-existing folder opens the picker and ends the
            ' click.
            If radExportFlatPatternUseFolder.Checked Then
                If Len(txtExportFlatPatternUseFolder.Text) = 0 Then
                    txtExportFlatPatternUseFolder.Focus()
                    MsgBox("Please select Exported file location.")
                    btnExportFlatPatternUseFolder_Click(Nothing, Nothing)
                    Exit Sub
                ElseIf Not Directory.Exists(txtExportFlatPatternUseFolder.Text) Then
                    txtExportFlatPatternUseFolder.Focus()
                    MsgBox("Folder does not exist! Please re-select Exported file location.")
                    btnExportFlatPatternUseFolder_Click(Nothing, Nothing)
                    Exit Sub
                End If

            End If

        ElseIf tabAction.SelectedTab.Text = "Save Config. As Files" Then
            ' Only the custom-folder choice is checked; otherwise no path is needed.
            If radSaveConfig_UseFolder.Checked Then

                If Len(txtSaveConfig_UseFolder.Text) = 0 Then
                    txtSaveConfig_UseFolder.Focus()
                    MsgBox("Please select Save Config. file location.")
                    btnSaveConfig_UseFolder_Click(Nothing, Nothing)
                    Exit Sub
                ElseIf Not Directory.Exists(txtSaveConfig_UseFolder.Text) Then
                    txtSaveConfig_UseFolder.Focus()
                    MsgBox("Folder does not exist! Please re-select Save Config. file location.")
                    btnSaveConfig_UseFolder_Click(Nothing, Nothing)
                    Exit Sub
                End If
            End If

        ElseIf tabAction.SelectedTab.Text = "Save Config. As Drawings" Then
            ' A folder that does not exist shows the same prompt as an empty one before reopening
            ' the picker.
            If radSaveConfigAsDrawings_UseFolder.Checked Then

                If Len(txtSaveConfigAsDrawings_UseFolder.Text) = 0 Then
                    txtSaveConfigAsDrawings_UseFolder.Focus()
                    MsgBox("Please select Save Config. As Drawings file location.")
                    btnSaveConfigAsDrawings_UseFolder_Click(Nothing, Nothing)
                    Exit Sub
                ElseIf Not Directory.Exists(txtSaveConfigAsDrawings_UseFolder.Text) Then
                    txtSaveConfigAsDrawings_UseFolder.Focus()
                    MsgBox("Please select Save Config. As Drawings file location.")
                    btnSaveConfigAsDrawings_UseFolder_Click(Nothing, Nothing)
                    Exit Sub
                End If
            End If

        ElseIf tabAction.SelectedTab.Text = "View" Then

            ' At least one of the seven view orientations must be ticked.
            If chkIso.Checked = False AndAlso chkFront.Checked = False AndAlso chkTop.Checked = False AndAlso _
               chkBottom.Checked = False AndAlso chkLeft.Checked = False AndAlso chkRight.Checked = False AndAlso chkBack.Checked = False Then
                MsgBox("Please select at least one of the views!")
                Exit Sub
            End If

            ' At least one image format is required, independent of the view choice.
            If chkView_JPEG.Checked = False AndAlso chkView_TIF.Checked = False Then
                MsgBox("Please select at least one of the Image File Type!")
                Exit Sub
            End If


            ' The output folder is checked only when the custom-folder option is selected.
            If radView_UseFolder.Checked Then
                If Len(txtView_UseFolder.Text) = 0 Then
                    txtView_UseFolder.Focus()
                    MsgBox("Please select the new file location.")
                    btnView_UseFolder_Click(Nothing, Nothing)
                    Exit Sub
                ElseIf Not Directory.Exists(txtView_UseFolder.Text) Then
                    txtView_UseFolder.Focus()
                    MsgBox("Folder does not exist! Please re-select the new file location.")
                    btnView_UseFolder_Click(Nothing, Nothing)
                    Exit Sub
                End If
            End If

        ElseIf tabAction.SelectedTab.Text = "List Dependents" Then
            'do nothing

        ElseIf tabAction.SelectedTab.Text = "List Mass Properties" Then
            'do nothing

        ElseIf tabAction.SelectedTab.Text = "Export BOM" Then
            'do nothing

        ElseIf tabAction.SelectedTab.Text = "Visibility" Then
            'do nothing

        ElseIf tabAction.SelectedTab.Text = "Notes" Then
            'do nothing

        ElseIf tabAction.SelectedTab.Text = "Generate Assembly" Then

            ' This action reads from the active model only, so any other file-source tab is
            ' refused before its Excel fields are checked.
            If Not tabFileSelection.SelectedTab.Text = "Active Document" Then
                MsgBox("This tool works on the Active Document only!" & vbCrLf & "Please switch to Active Document mode!")
                Exit Sub
            End If

#Region "Check Generate Assembly Paremeters"
            ' These checks need the file path, a sheet number of at least 1 and a start row of at
            ' least 1; the sheet number is later passed through CInt.
            If txtGenerate_Assembly__Select_Source_ExcelFile.Text.Length = 0 Then
                MsgBox("Please select Excel file to read source data from!")
                Exit Sub
            End If

            If Not IsNumeric(txtGenerate_Assembly__SheetNumber.Text) Then
                txtGenerate_Assembly__SheetNumber.Focus()
                MsgBox("Please enter a numeric value for the 'Sheet Number' box!")
                Exit Sub
            End If

            If txtGenerate_Assembly__SheetNumber.Text < 1 Then
                txtGenerate_Assembly__SheetNumber.Focus()
                MsgBox("Please enter a value greater than 0 for the sheet number!")
                Exit Sub
            End If

            If Not IsNumeric(txtGenerate_Assembly__StartAtRow.Text) Then
                txtGenerate_Assembly__StartAtRow.Focus()
                MsgBox("Please enter a numeric value in the 'Start at Row' box!")
                Exit Sub
            End If

            If txtGenerate_Assembly__StartAtRow.Text < 1 Then
                txtGenerate_Assembly__StartAtRow.Focus()
                MsgBox("Please enter a value greater than 0 in the 'Start at Row' box!")
                Exit Sub
            End If

#End Region

        End If

#End Region

        ' One log line per run records the file source, the row count of dtFiles and the action,
        ' for example 'Search Folder, File count = 12, Convert'.
        Logger.Info(tabFileSelection.SelectedTab.Text _
            & ", File count = " & m_cBatch.dtFiles.Rows.Count.ToString & ", " _
            & tabAction.SelectedTab.Text, "", 0)

        ' The counters are reset again just before the run, so a Cancel during the run starts from
        ' zero.
        m_lFilesFound = 0
        m_lFilesNotFound = 0

        ' From here on every early exit must call both ResetInterface and EnableInterface, because
        ' the form is now locked.
        DisableInterface()
        ' Exit is the only control left enabled and becomes the Cancel button while the batch
        ' runs.
        btnExit.Enabled = True 'Enable the Cancel button
        btnExit.Text = "Cancel"
        ' Switches to the results tab, index 1 of the file-selection/results tab control, before
        ' processing starts.
        tabFilesSelection_BatchResults.SelectTab(1)

        'User's parameters for the Print/Convert must be set up before the SW starts,
        'because the SW starts and the parameters are populated to the deligate fn.

        m_cBatch.sPrinterName = lstPlotDevices.Text
        ' Printer, paper and scale-to-fit are copied for every action, not only Print, so they are
        ' in place before any batch starts.
        m_cBatch.sPaperName = lstMediaSizes.Text
        m_cBatch.bScaleToFit = chkScaleToFit.Checked

        'Populate Excel values to this class from the Batch. _
        'These are then used in the new event handler
        m_cBatch.m_cntrPrintSheetOptions = grpSheetOptions.Controls

        ' Auto mode keeps the 'Waiting for Excel files...' status set earlier, and its cursor is
        ' not changed here.
        If Not tabFileSelection.SelectedTab.Text = "Load List from Excel Auto" Then
            ToolStripStatusLabel1.Text = "Please wait. Processing..."
            ToolStripStatusLabel1.ForeColor = Color.White
            ToolStripStatusLabel1.BackColor = Color.Red
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
        End If

#Region "Start the Batch Operation"

        ' Empty boxes get written defaults: the restart count becomes '-1' and the path is built
        ' from the version number.
        If txtFileCountBeforeRestartSW.Text.Trim.Length = 0 Then txtFileCountBeforeRestartSW.Text = "-1"
        ' Example: m_iYearVersion = 2012 gives 'C:\Program Files\SolidWorks
        ' 2012\SolidWorks\SLDWORKS.exe'.
        If txtSWPath.Text.Trim.Length = 0 Then txtSWPath.Text = "C:\Program Files\SolidWorks " & _
            m_iYearVersion.ToString & "\SolidWorks\SLDWORKS.exe"

        ' Only the tab caption picks the batch call, and each call receives the form except the
        ' Notes call.
        If tabAction.SelectedTab.Text = "Print" Then
            m_cBatch.StartBatchPrint(Me)
        ElseIf tabAction.SelectedTab.Text = "Convert" Then
            m_cBatch.StartBatchConvert(Me)
        ElseIf tabAction.SelectedTab.Text = "Zip" Then
            m_cBatch.StartBatchZip(Me)
        ElseIf tabAction.SelectedTab.Text = "Replace Text" Then
            ' Both arrays start with one element and hold their text from index 1, so index 0
            ' stays unused in the single-pair case.
            Dim sFindText(0) As String
            Dim sReplaceText(0) As String

            If radReplace_Text__1Pair.Checked Then

                ' After ReDim each array has two elements, with index 0 left as Nothing and the
                ' pair stored at index 1.
                ReDim sFindText(1)
                ReDim sReplaceText(1)
                sFindText(1) = txtFindText.Text
                sReplaceText(1) = txtReplaceText.Text

            Else
                Dim sWorkbookName As String = txtReplace_Text__Select_Source_ExcelFile.Text
                ' Example: 'C:\Data\list.xlsx' has its last backslash at position 8, so Mid from 9
                ' gives 'list.xlsx'. A path with no backslash is kept whole.
                sWorkbookName = Mid(sWorkbookName, InStrRev(sWorkbookName, "\", Len(sWorkbookName)) + 1)        'Extract the file name from the full path

                ' A return value other than 1 is treated as no usable Excel instance. The form is
                ' already disabled, so both restore calls are needed before leaving.
                If m_cExcel.ConnectToExcel(True, True, True, True) <> 1 Then
                    MsgBox("Excel is not running! Open an Excel file and try again.")
                    ResetInterface()
                    EnableInterface()
                    Exit Sub
                End If

                'Get the workbook and the active sheet, assign these to static references
                If Not m_cExcel.GetWorkbookAndActiveSheet(sWorkbookName) Then
                    MsgBox("Excel file not found! Open the Excel file and try again.")
                    ResetInterface()
                    EnableInterface()
                    Exit Sub
                End If

                ' CShort accepts sheet numbers only up to 32767; a larger validated number raises
                ' an overflow here.
                If Not m_cExcel.GetSheet(CShort(txtReplace_Text__SheetNumber.Text), "") Then
                    MsgBox("Specified sheet number not found! Check the Excel file and try again.")
                    ResetInterface()
                    EnableInterface()
                    Exit Sub
                End If

                ' Both columns are read from the same start row, so row n of the find column pairs
                ' with row n of the replace column.
                m_cExcel.ReadColumn(txtReplace_Text__FindTextColumn.Text, sFindText, CShort(txtReplace_Text__StartAtRow.Text), 0)
                m_cExcel.ReadColumn(txtReplace_Text__ReplaceTextColumn.Text, sReplaceText, CShort(txtReplace_Text__StartAtRow.Text), 0)

                ' The form takes the focus back from Excel before the batch starts.
                Me.Activate()

            End If

            ' Both branches meet here with parallel arrays of find and replace text.
            m_cBatch.StartBatch_ReplaceText(Me, sFindText, sReplaceText)

        ElseIf tabAction.SelectedTab.Text = "Export Flat Pattern" Then
            m_cBatch.StartBatch_ExportFlatPattern(Me)


        ElseIf tabAction.SelectedTab.Text = "Save Config. As Files" Then
            m_cBatch.StartBatch_SaveConfigurationsAsFiles(Me)

        ElseIf tabAction.SelectedTab.Text = "Save Config. As Drawings" Then
            m_cBatch.StartBatch_SaveConfigurationsAsDrawings(Me)

        ElseIf tabAction.SelectedTab.Text = "View" Then
            m_cBatch.StartBatch_SaveViewToImageFile(Me)

        ElseIf tabAction.SelectedTab.Text = "List Dependents" Then
            m_cBatch.StartBatch_ListDependents(Me)

        ElseIf tabAction.SelectedTab.Text = "List Mass Properties" Then
            m_cBatch.StartBatch_List_Mass_Properties(Me)

        ElseIf tabAction.SelectedTab.Text = "Export BOM" Then
            m_cBatch.StartBatch_Export_BOM(Me)

        ElseIf tabAction.SelectedTab.Text = "BOM" Then 'This is not a batch operation. added by request. Seems to work fine.
            ' The 'BOM' tab has no validation branch above, so it reaches this call directly.
            m_cBatch.StartBatch_Generate_BOM(Me)

        ElseIf tabAction.SelectedTab.Text = "Visibility" Then
            m_cBatch.StartBatch_Visibility(Me)

        ElseIf tabAction.SelectedTab.Text = "Notes" Then
            ' This call is the only one here that is not given the form.
            m_cBatch.StartBatch_Notes()

        ElseIf tabAction.SelectedTab.Text = "Generate Assembly" Then

#Region "Check Excel Connection and Import Data and start batch"
            ' Excel must be reachable before the sheet is imported, and failure restores the
            ' locked form.
            If m_cExcel.ConnectToExcel(True, True, True, True) <> 1 Then
                MsgBox("Excel is not running! Open an Excel file and try again.")
                ResetInterface()
                EnableInterface()
                Exit Sub
            End If

            ' The whole sheet given by number is imported from the named file; a Nothing result
            ' ends the run without a message of its own.
            Dim dt As DataTable = m_cExcel.ImportSheetData(txtGenerate_Assembly__Select_Source_ExcelFile.Text, CInt(txtGenerate_Assembly__SheetNumber.Text))
            If dt IsNot Nothing Then
                m_cBatch.StartBatch_GenerateAssembly(Me, dt)
            Else
                ResetInterface()
                EnableInterface()
                Exit Sub
            End If
#End Region

        End If
#End Region

        'the Marker and the File Path to Excel will only work as it is now. _
        'When the XL is loaded from the one and only obvious location: the dtFiles from the Batch

#Region "Mark Cell"
        ' Cells are marked only when the list came from the manual Excel source, using the same
        ' dtFiles the batch just processed.
        If tabFileSelection.SelectedTab.Text = "Load List from Excel" Then MarkCellsInExcelFile(m_cBatch.dtFiles)
#End Region

#Region "Close All Files"
        ' Open documents are closed only after processing and only when the files came from the
        ' open documents and the close option is ticked.
        If tabFileSelection.SelectedTab.Text = "All Open Documents" And chkCloseAllFiles.Checked = True Then m_cBatch.CloseAllDocuments(False)
#End Region

        ' Auto mode leaves the form locked after the dispatch; every other mode restores it once
        ' the batch call returns.
        If Not tabFileSelection.SelectedTab.Text = "Load List from Excel Auto" Then
            ResetInterface()
            EnableInterface()
        End If

        ' The two change handlers are called directly so the controls that depend on the action
        ' tab and on scale-to-fit return to their matching states.
        tabAction_Changed(Nothing, Nothing)
        chkScaleToFit_CheckedChanged(Nothing, Nothing)

        ' The form is activated last, so it holds the focus after SolidWorks or Excel was in
        ' front.
        Activate()

    End Sub

#End Region ' Private Event Handlers. Processed at Form Initialization, to Startup the App

End Class ' Form1
