Imports System.IO
Imports LogDataNet

''' <summary>
''' Every StartBatch method follows the same steps on dtFiles: make sure Status and Date exist, mark
''' all rows "Pending.", and bind the grid. Then, for each row, it checks for cancel, scrolls, opens
''' the file when needed, acts on it, closes what it opened, and stamps the date. The status strings
''' also decide which steps run.
''' </summary>
Public Class clsBatch
    Inherits SW_LateBind
    'This class handles batch processing
    Private m_oForm1 As Form1

    ''' <summary>
    ''' The cancel check in every batch reads this form's Exit button. The StartBatch methods take a
    ''' form argument for everything else, so both should be the same form.
    ''' </summary>
    Public Sub New(ByRef oForm1 As Form1)

        m_oForm1 = oForm1

    End Sub

#Region " PROPERTIES "

    Private m_sPrinterName As String

    ''' <summary>
    ''' Must hold a "Path and File Name" column before any batch starts. Batches add their columns
    ''' to this table in place, so the columns remain after the run.
    ''' </summary>
    Public Property dtFiles As DataTable
    Public Property sPrinterName As String
        Get
            Return m_sPrinterName
        End Get
        Set(value As String)
            m_sPrinterName = value
        End Set
    End Property
    Public Property sPaperName As String
    Public Property dScale As Double
    Public Property iNumberCopies As Integer
    ''' <summary>
    ''' Scanned for radio buttons by caption. Only "Active Sheet", "All Sheets" and "Specify Sheet
    ''' Number:" are acted on.
    ''' </summary>
    Public m_cntrPrintSheetOptions As Windows.Forms.Control.ControlCollection
    Public Property bSaveToCATIA As Boolean
    Public Property bSaveToDWG As Boolean
    ''' <summary>
    ''' Setting this calls SetUserPreferenceToggle at once. No value is stored, which is why there
    ''' is no getter.
    ''' </summary>
    Public WriteOnly Property bSaveToDWGScale1To1 As Boolean
        Set(value As Boolean)
            SetUserPreferenceToggle(value)
        End Set
    End Property
    Public Property bSaveToDXF As Boolean
    Public Property bSaveToeDrawings As Boolean
    Public Property bSaveToIGES As Boolean
    Public Property bSaveToJPG As Boolean
    Public Property bSaveToPDF As Boolean
    Public Property bSaveToSTEP As Boolean
    Public Property bSaveToSTL As Boolean
    Public Property bSaveToTIF As Boolean
    Public Property bUseInitialFileLocationConvertion As Boolean
    Public Property bUseSizeSavedInDoc As Boolean
    Public Property bScaleToFit As Boolean
    Public Property sConvertedFileLocation As String
    Public Property sZipFileName As String
    Public Property bZipFilesIndividually As Boolean
    Public Property bUseInitialFileLocationZip As Boolean
    ''' <summary>
    ''' Joined to file names with no separator added, so it must end in one.
    ''' </summary>
    Public Property sZipFileLocation As String
    Public Property sExportedFileLocation As String

    Private WithEvents m_cIonicZip As clsIonicZip
    Private m_sSplicedFileName As String

#End Region

#Region " METHODS "
    Public Function StartBatchPrint(ByRef oForm1 As Form1) As Boolean

        'Runs through the selected files and prints them
        'delete any existing spliced files
        clsPrint.DeleteSplicedFiles()

        'Add the Status column and set the status to pending
        If dtFiles.Columns.Contains("Status") = False Then dtFiles.Columns.Add("Status", GetType(String))
        ' Every row is reset so that status text left from an earlier run cannot steer the checks
        ' below. Those checks compare exact strings, so changing a status text means changing it
        ' wherever it is tested as well.
        For Each oRow As DataRow In dtFiles.Rows
            oRow("Status") = "Pending."
        Next

        'Add the Date column and set the status to pending
        If dtFiles.Columns.Contains("Date") = False Then dtFiles.Columns.Add("Date", GetType(Date))

        'Display the dataGridView
        Application.DoEvents()

        ' Binds dtFiles so that status changes made in the loop show in the grid as they happen.
        Me.SetUserDGV1_BatchResults(oForm1.UserDGV1_BatchResults.DataGridView1)

        Dim lCurrentPrintingSheet As Integer

        'Loop through the files
        For lIndex As Integer = 0 To (dtFiles.Rows.Count - 1)
            ' The batch goes on only while the button caption differs from "Exit". The
            ' Application.DoEvents calls in the loop are what let a click change that caption
            ' during a run. Every StartBatch method tests this same text, so renaming the caption
            ' changes when all of them stop.
            If m_oForm1.btnExit.Text = "Exit" Then Exit For

            'Rows.DisplayedCount property is not working (returns zero) at runtime. We pass false to the constructor to avoid error.
            oForm1.UserDGV1_BatchResults.DataGridView1.FirstDisplayedScrollingRowIndex = IIf((lIndex - oForm1.UserDGV1_BatchResults.DataGridView1.DisplayedRowCount(False)) < 0, 0, 1 + (lIndex - oForm1.UserDGV1_BatchResults.DataGridView1.DisplayedRowCount(False)))

            If Not oForm1.tabFileSelection.SelectedTab.Text = "Active Document" Then

                'Open the document
                If File.Exists(dtFiles.Rows(lIndex)("Path and File Name").ToString) Then

                    ' This is an equality test, so the restart happens at most once per run, just
                    ' before the file at that zero-based index. A value of 0 restarts before the
                    ' first file, and a value at or above the row count never restarts. CInt
                    ' throws if the box does not hold a whole number.
                    If CInt(oForm1.txtFileCountBeforeRestartSW.Text) = lIndex Then
                        'If SolidWorks is running then ...
                        If Not RestartSW(oForm1.txtSWPath.Text, 2022) Then Exit For
                    End If


                    'Open the document
                    dtFiles.Rows(lIndex).Item("Status") = "Opening..."
                    ' The batch runs on the UI thread, so DoEvents is what repaints the grid and
                    ' lets an Exit click be handled between steps.
                    Application.DoEvents()

                    'The file must be opened by SolidWorks to be able to print.
                    If Not OpenDoc(dtFiles.Rows(lIndex)("Path and File Name").ToString) Then
                        dtFiles.Rows(lIndex)("Status") = "Cannot open file."
                    End If
                Else
                    dtFiles.Rows(lIndex).Item("Status") = "File not found."
                End If

            End If

            ' This is a negative test. Any status other than these two is printed, including
            ' "Pending." on the Active Document tab, where nothing was opened. The other batch
            ' methods instead require "Pending." or "Opening...", so a new failure text must be
            ' added here to be skipped.
            If Not (CStr(dtFiles.Rows(lIndex)("Status")) = "File not found." Or _
                    CStr(dtFiles.Rows(lIndex)("Status")) = "Cannot open file.") Then
                '^Do not try to print the document if not found.


                'Set file print settings...

                'Set the print sheet and scale options
                dtFiles.Rows(lIndex)("Status") = "Settings..."
                Application.DoEvents()
                ' The first checked radio button decides. Exit For inside the Select Case leaves
                ' this For Each over the controls. The captions must match these literals exactly.
                ' If none matches, lCurrentPrintingSheet keeps the previous file's value, or 0
                ' (the "All Sheets" value) for the first file.
                For Each cntrRadioButton As Control In m_cntrPrintSheetOptions
                    If cntrRadioButton.GetType Is GetType(RadioButton) Then
                        With DirectCast(cntrRadioButton, RadioButton)
                            If .Checked Then
                                Select Case cntrRadioButton.Text
                                    Case "Active Sheet"
                                        ' Read per file after it is open, so each drawing prints
                                        ' its own active sheet.
                                        lCurrentPrintingSheet = Me.GetActiveSheetNumber
                                        Exit For
                                    Case "All Sheets"
                                        lCurrentPrintingSheet = 0
                                        Exit For
                                    Case "Specify Sheet Number:"
                                        'Set the specified sheet
                                        lCurrentPrintingSheet = CInt(oForm1.txtSpecifySheetNumber.Text)
                                        Exit For
                                End Select
                            End If
                        End With
                    End If
                Next
    
                'Force Rebuild
                If m_oForm1.chkForceRebuild.Checked Then
                    dtFiles.Rows(lIndex)("Status") = "Force Rebuild."
                    Me.ForceRebuild()
                End If


                'Print the sheets
                dtFiles.Rows(lIndex)("Status") = "Printing..."
                Application.DoEvents()

                Dim PrintSheetBySheetResult As Boolean

                Dim iOrientation As Integer

                ' If none of the three is checked, iOrientation keeps its value from the previous
                ' file, because a Dim without an initializer inside a loop body is not reset in
                ' VB. It starts at 0, the auto-select value.
                If Form1.radAutoSelectOrientation.Checked Then
                    'Auto selection
                    iOrientation = 0    'Auto select if landscape or portrait,according to page layout.
                ElseIf Form1.rad0Degrees.Checked Then
                    iOrientation = 1    'Portrait
                ElseIf Form1.rad90Degrees.Checked Then
                    iOrientation = 2    'Landscape
                End If

                ' The two calls differ only in the fourth argument, which equals
                ' bUseSizeSavedInDoc.
                If bUseSizeSavedInDoc Then
                    PrintSheetBySheetResult = Me.PrintSheetBySheet(clsPrint.m_sSpoolPath,
                                                                  sPrinterName,
                                                                  lCurrentPrintingSheet,
                                                                  True,
                                                                  bScaleToFit,
                                                                  dScale,
                                                                  iNumberCopies,
                                                                  iOrientation,
                                                                  m_oForm1.chkUse_Spooler.Checked)
                Else
                    PrintSheetBySheetResult = Me.PrintSheetBySheet(clsPrint.m_sSpoolPath,
                                                                  sPrinterName,
                                                                  lCurrentPrintingSheet,
                                                                  False,
                                                                  bScaleToFit,
                                                                  dScale,
                                                                  iNumberCopies,
                                                                  iOrientation,
                                                                  m_oForm1.chkUse_Spooler.Checked)
                End If

                If PrintSheetBySheetResult Then
                    dtFiles.Rows(lIndex)("Status") = "Printed OK."
                    Application.DoEvents()

                    ' Runs after each successful print, with the same printer as the print call,
                    ' because m_sPrinterName backs sPrinterName.
                    clsPrint.SpliceFiles(m_sPrinterName)

                Else
                    dtFiles.Rows(lIndex)("Status") = "Printing failed."
                    Application.DoEvents()
                End If

                'Close the document if we had to open it.
                Application.DoEvents()
                ' In this batch, All Open Documents rows still went through OpenDoc above, but
                ' they are not closed here. Only rows from the other tabs are closed.
                If Not oForm1.tabFileSelection.SelectedTab.Text = "Active Document" And Not oForm1.tabFileSelection.SelectedTab.Text = "All Open Documents" Then
                    'Should not close the doc if we want to keep the doc open
                    CloseDocument(dtFiles.Rows(lIndex)("Path and File Name").ToString)
                End If
            End If

            ' The column was added as "Date". DataColumnCollection falls back to a
            ' case-insensitive name match, so "date" reaches the same column. Rows that were
            ' skipped or failed are stamped too.
            dtFiles.Rows(lIndex)("date") = Now   'Set the status date
        Next

        ' The same checkbox is the last argument to PrintSheetBySheet, so spooling after the loop
        ' matches how each file was printed.
        If m_oForm1.chkUse_Spooler.Checked Then
            'Combine the printed sheets into the printing spool file. We do this outside the loop above for speed.
            clsPrint.Spooling(m_sPrinterName)
        End If

        ' Always True. The outcome for each file is only in its Status column.
        Return True
    End Function

    ''' <summary>
    ''' Restarts the running session from the given executable path, then polls until Get_SW
    ''' connects. Returns False if the session count is not exactly one or the connection is not
    ''' made in time. Callers stop the whole batch on False.
    ''' </summary>
    Private Function RestartSW(ByVal sPathAndFileName As String, iYearVersion As Integer) As Boolean

        'Restart SolidWorks
        Dim lCount As Integer
        Dim oSWProcesses() As Process
        ' The session is found by the executable's file name without its extension. For example,
        ' C:\Apps\Cad.exe looks for processes named Cad, so the path box must point at the
        ' executable itself.
        oSWProcesses = Process.GetProcessesByName(Path.GetFileNameWithoutExtension(sPathAndFileName))
        If oSWProcesses.Length > 1 Then
            MsgBox("SolidWorks cannot be restarted. More than one SolidWorks session running.")
            Return False
        ElseIf oSWProcesses.Length = 0 Then
            ' With no running session, False comes back without a message. The caller then leaves
            ' its loop, and the remaining rows stay "Pending." with no date.
            Return False
        End If

        ' Kill ends the session without saving anything. WaitForExit makes sure the old process is
        ' gone before a new one is started from the same path.
        oSWProcesses(0).Kill()
        oSWProcesses(0).WaitForExit()
        Dim Startedprocess As Process = Process.Start(sPathAndFileName)
        ' WaitForInputIdle only waits for the new process to reach an idle message loop.
        ' Connecting to it still needs the polling loop below.
        Startedprocess.WaitForInputIdle()

        'Wait for SolidWorks to launch (60s max)
        For lCount = 0 To 120
            Threading.Thread.Sleep(500)
            If Me.Get_SW(iYearVersion, True) Then
                Return True
            End If
        Next
        MsgBox("The computer re-start SolidWorks fast enough. Please re-run this batch.", MsgBoxStyle.OkOnly)
        Return False

    End Function

    Public Function StartBatchConvert(ByRef oForm1 As Form1) As Boolean

        'Runs through the selected files and converts them

        'Add the Status column and set the status to pending
        If dtFiles.Columns.Contains("Status") = False Then dtFiles.Columns.Add("Status", GetType(String))

        For Each oRow As DataRow In dtFiles.Rows
            oRow("Status") = "Pending."
        Next

        'Add the Date column and set the status to pending
        If dtFiles.Columns.Contains("Date") = False Then dtFiles.Columns.Add("Date", GetType(Date))

        Application.DoEvents()

        'Display the result in the datagrid
        Me.SetUserDGV1_BatchResults(oForm1.UserDGV1_BatchResults.DataGridView1)
        'Loop through the files
        For lIndex As Integer = 0 To (dtFiles.Rows.Count - 1)
            If m_oForm1.btnExit.Text = "Exit" Then Exit For

            oForm1.UserDGV1_BatchResults.DataGridView1.FirstDisplayedScrollingRowIndex = IIf((lIndex - oForm1.UserDGV1_BatchResults.DataGridView1.DisplayedRowCount(False)) < 0, 0, 1 + (lIndex - oForm1.UserDGV1_BatchResults.DataGridView1.DisplayedRowCount(False)))

            If Not oForm1.tabFileSelection.SelectedTab.Text = "Active Document" Then
                'Open the document
                If File.Exists(dtFiles.Rows(lIndex)("Path and File Name").ToString) Then

                    If CInt(oForm1.txtFileCountBeforeRestartSW.Text) = lIndex Then
                        'If SolidWorks is running then ...
                        If Not RestartSW(oForm1.txtSWPath.Text, 2022) Then Exit For
                    End If

                    'Open the document
                    dtFiles.Rows(lIndex).Item("Status") = "Opening..."
                    Application.DoEvents()


                    If Not OpenDoc(dtFiles.Rows(lIndex)("Path and File Name").ToString) Then
                        dtFiles.Rows(lIndex)("Status") = "Cannot open file."
                    End If

                Else
                    dtFiles.Rows(lIndex).Item("Status") = "File not found."
                End If
            End If

            'If file found...
            If CStr(dtFiles.Rows(lIndex)("Status")) = "Pending." Or _
               CStr(dtFiles.Rows(lIndex)("Status")) = "Opening..." Then

                'Set the convert settings...
                dtFiles.Rows(lIndex)("Status") = "Settings..."
                Application.DoEvents()

                'Force Rebuild
                If m_oForm1.chkForceRebuild.Checked Then
                    dtFiles.Rows(lIndex)("Status") = "Force Rebuild."
                    Me.ForceRebuild()
                End If

                dtFiles.Rows(lIndex)("Status") = "Converting..."
                Application.DoEvents()

                ' Every checked format is written from the same open document, in this fixed
                ' order. Each call reads the folder choice and folder text from the form at call
                ' time.
                If oForm1.chkSaveToCATIA.Checked Then
                    SaveToCATIA(oForm1.radUseFolderConvertion.Checked, oForm1.txtConvertedFileLocation.Text)
                End If
                If oForm1.chkExport_ToDWG.Checked Then
                    SaveToDWG(oForm1.radUseFolderConvertion.Checked, oForm1.txtConvertedFileLocation.Text)
                End If
                If oForm1.chkSaveToDXF.Checked Then
                    SaveToDXF(oForm1.radUseFolderConvertion.Checked, oForm1.txtConvertedFileLocation.Text)
                End If
                If oForm1.chkSaveToeDrawings.Checked Then
                    SaveToeDrawings(oForm1.radUseFolderConvertion.Checked, oForm1.txtConvertedFileLocation.Text)
                End If
                If oForm1.chkSaveToIGES.Checked Then
                    SaveToIGES(oForm1.radUseFolderConvertion.Checked, oForm1.txtConvertedFileLocation.Text)
                End If
                If oForm1.chkSaveToJPG.Checked Then
                    SaveToJPG(oForm1.radUseFolderConvertion.Checked, oForm1.txtConvertedFileLocation.Text)
                End If
                If oForm1.chkConvert_ToPDF.Checked Then

                    ' Uses the same sheet radio buttons and sheet-number box as printing and text
                    ' replacement.
                    Me.SaveToPDF3D(oForm1.radActiveSheet.Checked,
                                 oForm1.radAllSheets.Checked,
                                 oForm1.radSpecifySheetNumber.Checked,
                                 oForm1.txtSpecifySheetNumber.Text,
                                   oForm1.chkConvert_SaveSheetsToIndividualPDF.Checked,
                                 oForm1.radUseFolderConvertion.Checked,
                                  oForm1.radUseFolderConvertion.Checked,
                                   oForm1.txtConvertedFileLocation.Text,
                                  oForm1.chkConvert_Enable_3D_PDF.Checked)

                End If
                If oForm1.chkSaveToSTEP.Checked Then
                    SaveToSTEP(oForm1.radUseFolderConvertion.Checked, oForm1.txtConvertedFileLocation.Text)
                End If
                If oForm1.chkSaveToSTL.Checked Then
                    SaveToSTL(oForm1.radUseFolderConvertion.Checked, oForm1.txtConvertedFileLocation.Text)
                End If
                If oForm1.chkSaveToTIF.Checked Then
                    SaveToTIF(oForm1.radUseFolderConvertion.Checked, oForm1.txtConvertedFileLocation.Text)
                End If

                dtFiles.Rows(lIndex)("Status") = "Converted OK."
                Application.DoEvents()

                'Close the document if we had to open it.
                If Not oForm1.tabFileSelection.SelectedTab.Text = "Active Document" And Not oForm1.tabFileSelection.SelectedTab.Text = "All Open Documents" Then
                    'Should not close the doc if we want to keep the doc open
                    Me.CloseDocument(dtFiles.Rows(lIndex)("Path and File Name").ToString)
                End If
            End If

            dtFiles.Rows(lIndex)("date") = Now   'Set the status date
        Next
        Return True
    End Function

    Public Function StartBatchZip(ByRef oForm1 As Form1) As Boolean

        'Runs through the selected files and zips them
        m_cIonicZip = New clsIonicZip
        Dim sError As String = ""
        ' Holds one element. Individual mode reuses slot 0 for each file, and combined mode grows
        ' the array.
        Dim sFilesToZip(0) As String


        'Add the Status column and set the status to pending
        If dtFiles.Columns.Contains("Status") = False Then dtFiles.Columns.Add("Status", GetType(String))

        For Each oRow As DataRow In dtFiles.Rows
            oRow("Status") = "Pending."
        Next

        'Add the Date column and set the status to pending
        If dtFiles.Columns.Contains("Date") = False Then dtFiles.Columns.Add("Date", GetType(Date))

        Application.DoEvents()

        'Display the dataGridView
        Me.SetUserDGV1_BatchResults(oForm1.UserDGV1_BatchResults.DataGridView1)

        ' Individual mode checks for cancel and scrolls per file. Combined mode does neither, and
        ' zips everything in one call after all rows are marked "Zipping...".
        If bZipFilesIndividually Then
            'Loop through the files
            For lIndex As Integer = 0 To (dtFiles.Rows.Count - 1)

                If m_oForm1.btnExit.Text = "Exit" Then Exit For

                'Rows.DisplayedCount property is not working (returns zero) at runtime. We pass false to the constructor to avoid error.
                oForm1.UserDGV1_BatchResults.DataGridView1.FirstDisplayedScrollingRowIndex = IIf((lIndex - oForm1.UserDGV1_BatchResults.DataGridView1.DisplayedRowCount(False)) < 0, 0, 1 + (lIndex - oForm1.UserDGV1_BatchResults.DataGridView1.DisplayedRowCount(False)))

                dtFiles.Rows(lIndex)("Status") = "Zipping..."
                Application.DoEvents()

                sFilesToZip(0) = dtFiles.Rows(lIndex)("Path and File Name").ToString
                ' The zip takes the source name with its extension swapped and the folder dropped,
                ' so C:\Work\Bracket.SLDPRT gives Bracket.zip. This overwrites the sZipFileName
                ' property, so after an individual run it holds the last file's zip name.
                sZipFileName = Path.ChangeExtension(sFilesToZip(0), "zip")
                sZipFileName = Path.GetFileName(sZipFileName)
                ' The name is joined without a separator, so sZipFileLocation must end in one:
                ' "D:\Zips\" & "Bracket.zip". An empty DoZip result means success, and any other
                ' text becomes the row's status.
                sError = m_cIonicZip.DoZip(sFilesToZip, Me.sZipFileLocation & sZipFileName)
                If sError = "" Then
                    dtFiles.Rows(lIndex)("Status") = "Zipped OK."
                Else
                    dtFiles.Rows(lIndex)("Status") = sError
                End If
                Application.DoEvents()

                dtFiles.Rows(lIndex)("date") = Now   'Set the status date
            Next
        Else
            'Add all the files in a loop to the sFilesToZip
            For lIndex As Integer = 0 To (dtFiles.Rows.Count - 1)
                ' Fills the last slot and then grows the array by one, so there is always one
                ' empty slot at the end. Three rows give indices 0 to 3, and the trim that follows
                ' cuts that back to 0 to 2. With zero rows the trim leaves an empty array.
                sFilesToZip(UBound(sFilesToZip)) = dtFiles.Rows(lIndex)("Path and File Name").ToString
                ReDim Preserve sFilesToZip(UBound(sFilesToZip) + 1)
                dtFiles.Rows.Item(lIndex)("Status") = "Zipping..."
            Next

            'Remove the last blank ReDim
            ReDim Preserve sFilesToZip(UBound(sFilesToZip) - 1)

            'Zip all files
            sError = m_cIonicZip.DoZip(sFilesToZip, Me.sZipFileLocation & Me.sZipFileName & ".zip")
            ' One DoZip call covers every file, so all rows get the same status and date. The
            ' archive name is sZipFileLocation & sZipFileName & ".zip", so sZipFileName is
            ' expected without an extension in this mode.
            If sError = "" Then
                For lIndex As Integer = 0 To (dtFiles.Rows.Count - 1)
                    dtFiles.Rows(lIndex)("Status") = "Zipped OK."
                    dtFiles.Rows(lIndex)("Date") = Now
                Next
            Else
                For lIndex As Integer = 0 To (dtFiles.Rows.Count - 1)
                    dtFiles.Rows(lIndex)("Status") = sError
                    dtFiles.Rows(lIndex)("Date") = Now
                Next
            End If

        End If

        Return True
    End Function

    Public Function StartBatch_ReplaceText(ByRef oForm1 As Form1,
                                           ByRef sLookupDataFromExcel As String(),
                                           ByVal sReplaceDataFromExcel As String()) As Boolean

        'Runs through the selected files and replaces text notes

        'Add the Status column and set the status to pending
        If dtFiles.Columns.Contains("Status") = False Then
            dtFiles.Columns.Add("Status", GetType(String))
        End If

        Dim bIsSuccessful As Boolean
        For Each oRow As DataRow In dtFiles.Rows
            oRow("Status") = "Pending."
        Next

        'Add the Date column and set the status to pending
        If dtFiles.Columns.Contains("Date") = False Then
            dtFiles.Columns.Add("Date", GetType(Date))
        End If
        'Add Old Text and New Text columns
        If dtFiles.Columns.Contains("Old Text") = False Then
            dtFiles.Columns.Add("Old Text", GetType(String))
        End If
        If dtFiles.Columns.Contains("New Text") = False Then
            dtFiles.Columns.Add("New Text", GetType(String))
        End If

        'Copy the structure of dtFiles. We will use that as a screen friendly datable.
        Dim dtScreen As DataTable = dtFiles.Clone

        ' dtScreen was cloned after Old Text and New Text were added. A Clone copies only the
        ' columns, with no rows. Cloning earlier would leave the screen table without those two
        ' columns.
        Application.DoEvents()

        'Display the result in the datagridview
        Me.SetUserDGV1_BatchResults(oForm1.UserDGV1_BatchResults.DataGridView1)

        Dim lTextMatches As Long
        'Loop through the files
        For lIndex As Integer = 0 To (dtFiles.Rows.Count - 1)
            If m_oForm1.btnExit.Text = "Exit" Then Exit For

            oForm1.UserDGV1_BatchResults.DataGridView1.FirstDisplayedScrollingRowIndex = IIf((lIndex - oForm1.UserDGV1_BatchResults.DataGridView1.DisplayedRowCount(False)) < 0, 0, 1 + (lIndex - oForm1.UserDGV1_BatchResults.DataGridView1.DisplayedRowCount(False)))

            'Check if file is a drawing file type.
            If Path.GetExtension(dtFiles.Rows(lIndex)("Path and File Name").ToString).ToUpper = ".SLDDRW" Then

                If Form1.tabFileSelection.SelectedTab.Text <> "Active Document" Then
                    'Open the drawing
                    If File.Exists(dtFiles.Rows(lIndex)("Path and File Name").ToString) Then
                        dtFiles.Rows(lIndex).Item("Status") = "Opening..."
                        Application.DoEvents()


                        If Not OpenDoc(dtFiles.Rows(lIndex)("Path and File Name").ToString) Then
                            dtFiles.Rows(lIndex)("Status") = "Cannot open file."
                        End If

                    Else
                        dtFiles.Rows(lIndex).Item("Status") = "File not found."
                    End If
                End If

                'If file open it we are using Active Document...
                If CStr(dtFiles.Rows(lIndex)("Status")) = "Pending." Or _
                   CStr(dtFiles.Rows(lIndex)("Status")) = "Opening..." Then

                    'Set the replacement setting...
                    dtFiles.Rows(lIndex)("Status") = "Searching..."
                    Application.DoEvents()

                    Dim nv_SheetsName() As Object
                    Dim lCounter As Integer = 0

                    If oForm1.radActiveSheet.Checked Then


                        ' The case option is passed as a CheckState, not a Boolean. The mode is
                        ' passed as the string "Preview" or "Replace", and ToString is needed
                        ' because IIf returns an Object.
                        If TextNoteSearchReplace(dtScreen,
                                                 lTextMatches,
                                                 sLookupDataFromExcel,
                                                 sReplaceDataFromExcel,
                                                 oForm1.chkReplace_Text__CaseSensitive.CheckState,
                                                 IIf(oForm1.radReplace_Text__Preview.Checked = True, "Preview", "Replace").ToString) Then
                            bIsSuccessful = True
                        Else
                            bIsSuccessful = False
                        End If

                    ElseIf oForm1.radAllSheets.Checked Then
                        'If View all sheets is selected, then show notes from all sheets
                        nv_SheetsName = Me.GetSheetNames
                        If Not (nv_SheetsName Is Nothing) Then
                            ' Each sheet is activated before its search, and bIsSuccessful is
                            ' overwritten for every sheet. Only the last searched sheet decides
                            ' the file's status. A sheet that fails to activate shows a modal
                            ' message, which holds the batch until it is dismissed, and leaves
                            ' bIsSuccessful unchanged.
                            For lCounter = 0 To UBound(nv_SheetsName)
                                If Me.ActivateSheet(nv_SheetsName(lCounter)) Then

                                    If TextNoteSearchReplace(dtScreen,
                                                             lTextMatches,
                                                             sLookupDataFromExcel,
                                                             sReplaceDataFromExcel,
                                                             oForm1.chkReplace_Text__CaseSensitive.CheckState,
                                                             IIf(oForm1.radReplace_Text__Preview.Checked = True, "Preview", "Replace").ToString) Then
                                        bIsSuccessful = True
                                    Else
                                        bIsSuccessful = False
                                    End If

                                Else
                                    MsgBox("SolidWorks generated an error when activated sheet: " & nv_SheetsName(lCounter).ToString, MsgBoxStyle.OkOnly, Nothing)
                                End If
                            Next
                        Else
                            bIsSuccessful = False
                        End If
                        'End View all sheets is selected, then show notes from all sheets

                    ElseIf oForm1.radSpecifySheetNumber.Checked Then

                        'If specify sheet number is selected, then show notes from specified sheets
                        nv_SheetsName = Me.GetSheetNames
                        If Not (nv_SheetsName Is Nothing) Then
                            For lCounter = 0 To UBound(nv_SheetsName)
                                ' The entered sheet number is one-based and lCounter is
                                ' zero-based, so an entry of 2 matches lCounter 1, the second name
                                ' from GetSheetNames. CInt runs on every pass and throws if the
                                ' box is not a number. A number beyond the sheet count matches
                                ' nothing, and no search runs.
                                If lCounter = CInt(oForm1.txtSpecifySheetNumber.Text) - 1 Then
                                    'Do this only if the sheet number entered is the right one
                                    If Me.ActivateSheet(nv_SheetsName(lCounter)) Then

                                        If TextNoteSearchReplace(dtScreen,
                                                                 lTextMatches,
                                                                 sLookupDataFromExcel,
                                                                 sReplaceDataFromExcel,
                                                                 oForm1.chkReplace_Text__CaseSensitive.CheckState,
                                                                 IIf(oForm1.radReplace_Text__Preview.Checked = True, "Preview", "Replace").ToString) Then
                                            bIsSuccessful = True
                                        Else
                                            bIsSuccessful = False
                                        End If
                                    Else
                                        MsgBox("SolidWorks generated an error when activated sheet: " & nv_SheetsName(lCounter).ToString, MsgBoxStyle.OkOnly, Nothing)
                                    End If

                                End If
                            Next
                        Else
                            bIsSuccessful = False
                        End If

                    End If

                    If bIsSuccessful Then
                        dtFiles.Rows(lIndex)("Status") = "Saved OK."
                    Else
                        dtFiles.Rows(lIndex)("Status") = "Error!"
                    End If

                    If Not Form1.tabFileSelection.SelectedTab.Text = "All Open Documents" And Not Form1.tabFileSelection.SelectedTab.Text = "Active Document" Then
                        If oForm1.radReplace_Text__Replace.Checked Then Save()
                        CloseDocument(dtFiles.Rows(lIndex)("Path and File Name").ToString)
                    End If

                    Application.DoEvents()

                End If
            Else
                ' dtScreen.Rows.Add fills columns by position: path, status, date, Old Text, New
                ' Text. The first five columns of dtFiles must be in that order, or the values
                ' land in the wrong columns.
                dtFiles.Rows(lIndex)("Status") = "Not a drawing file type."
                'At it to the screen behind the scene datatable
                dtScreen.Rows.Add(dtFiles.Rows(lIndex)("Path and File Name").ToString, "Not a drawing file type.", Now, "", "")
            End If
            'Set the status date
            dtFiles.Rows(lIndex)("date") = Now
        Next

        'Display the result in the datagridview (use a screen behind the scene datatable, not dtFiles)
        oForm1.UserDGV1_BatchResults.DataGridView1.DataSource = dtScreen

        ' The grid was rebound to dtScreen just above, which regenerates its columns. During the
        ' loop it showed dtFiles, so the sizing has to be applied after the rebinding.
        For lIndex As Integer = 0 To (oForm1.UserDGV1_BatchResults.DataGridView1.Columns.Count - 1)
            'This is needed. Otherwise the DataGridView will set the columns sizes only once when switching between forms.
            oForm1.UserDGV1_BatchResults.DataGridView1.Columns(lIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Next
        ' Fill must be set after the AllCells loop, or the loop would overwrite it. With the
        ' column order above, indexes 3 and 4 are Old Text and New Text.
        oForm1.UserDGV1_BatchResults.DataGridView1.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        oForm1.UserDGV1_BatchResults.DataGridView1.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        Return True
    End Function

    Public Function StartBatch_ExportFlatPattern(ByRef oForm1 As Form1) As Boolean

        'Runs through the selected files and exports flat pattern views

        'Add the Status column and set the status to pending
        If dtFiles.Columns.Contains("Status") = False Then
            dtFiles.Columns.Add("Status", GetType(String))
        End If

        For Each oRow As DataRow In dtFiles.Rows
            oRow("Status") = "Pending."
        Next

        'Add the Date column and set the status to pending
        If dtFiles.Columns.Contains("Date") = False Then
            dtFiles.Columns.Add("Date", GetType(Date))
        End If

        Application.DoEvents()

        'Display the result in the datagridview
        Me.SetUserDGV1_BatchResults(oForm1.UserDGV1_BatchResults.DataGridView1)

        'Loop through the files
        For lIndex As Integer = 0 To (dtFiles.Rows.Count - 1)
            If m_oForm1.btnExit.Text = "Exit" Then Exit For

            oForm1.UserDGV1_BatchResults.DataGridView1.FirstDisplayedScrollingRowIndex = IIf((lIndex - oForm1.UserDGV1_BatchResults.DataGridView1.DisplayedRowCount(False)) < 0, 0, 1 + (lIndex - oForm1.UserDGV1_BatchResults.DataGridView1.DisplayedRowCount(False)))

            'Check if file is a part or drawing file type.
            If Path.GetExtension(dtFiles.Rows(lIndex)("Path and File Name").ToString).ToUpper = ".SLDPRT" OrElse Path.GetExtension(dtFiles.Rows(lIndex)("Path and File Name").ToString).ToUpper = ".SLDDRW" Then


                If Form1.tabFileSelection.SelectedTab.Text <> "Active Document" Then


                    'Open the drawing
                    If File.Exists(dtFiles.Rows(lIndex)("Path and File Name").ToString) Then
                        dtFiles.Rows(lIndex).Item("Status") = "Opening..."
                        Application.DoEvents()


                        If Not OpenDoc(dtFiles.Rows(lIndex)("Path and File Name").ToString) Then
                            dtFiles.Rows(lIndex)("Status") = "Cannot open file."
                        End If

                    Else
                        dtFiles.Rows(lIndex).Item("Status") = "File not found."
                    End If
                End If

                'If file open it we are using Active Document...
                If CStr(dtFiles.Rows(lIndex)("Status")) = "Pending." Or _
                   CStr(dtFiles.Rows(lIndex)("Status")) = "Opening..." Then

                    'Set the save in settings...
                    dtFiles.Rows(lIndex)("Status") = "Settings..."
                    Application.DoEvents()


                    Dim sPartName As String

                    If oForm1.radExportFlatPatternUseInitialSolidWorksFileLoc.Checked Then
                        ' Gives a base path without extension, the source folder plus the name,
                        ' for example "C:\Parts\" & "Bracket".
                        sPartName = clsUtil.Path_FixTrailingSeparator(Path.GetDirectoryName(dtFiles.Rows(lIndex)("Path and File Name").ToString), "") & Path.GetFileNameWithoutExtension(dtFiles.Rows(lIndex)("Path and File Name").ToString)
                    Else
                        ' The folder text is joined as entered, so it must end in a separator.
                        ' "D:\Flat\" & "Bracket" gives "D:\Flat\Bracket", but "D:\Flat" would give
                        ' "D:\FlatBracket".
                        sPartName = oForm1.txtExportFlatPatternUseFolder.Text & Path.GetFileNameWithoutExtension(dtFiles.Rows(lIndex)("Path and File Name").ToString)
                    End If


                    'Force Rebuild and save
                    dtFiles.Rows(lIndex)("Status") = "Exporting..."
                    Application.DoEvents()

                    ' The rebuild choice is passed to ExportFlatPatternView here. This batch does
                    ' not call ForceRebuild itself.
                    Me.ExportFlatPatternView(Form1.chkForceRebuild.Checked,
                                           sPartName,
                                           oForm1.chkExportFlatPatternDWG.Checked,
                                           oForm1.chkExportFlatPatternDXF.Checked,
                                           oForm1.chkConfigNameSufix.Checked,
                                           oForm1.chkAddSheetmetalThicknessSufix.Checked,
                                           oForm1.chkRemoveBendLines.Checked)
                    dtFiles.Rows(lIndex)("Status") = "Exported OK."

                    If Not Form1.tabFileSelection.SelectedTab.Text = "All Open Documents" And Not Form1.tabFileSelection.SelectedTab.Text = "Active Document" Then
                        'Should not close the doc if we want to keep the doc open
                        Me.CloseDocument(dtFiles.Rows(lIndex)("Path and File Name").ToString)
                    End If
                    Application.DoEvents()
                End If
            Else
                dtFiles.Rows(lIndex)("Status") = "Not a part or drawing file type."
            End If
            'Set the status date
            dtFiles.Rows(lIndex)("date") = Now
        Next
        Return True
    End Function

    Public Function StartBatch_SaveConfigurationsAsFiles(ByRef oForm1 As Form1) As Boolean

        'Runs through the selected files and save configurations as new files

        'Add the Status column and set the status to pending
        If dtFiles.Columns.Contains("Status") = False Then
            dtFiles.Columns.Add("Status", GetType(String))
        End If

        For Each oRow As DataRow In dtFiles.Rows
            oRow("Status") = "Pending."
        Next

        'Add the Date column and set the status to pending
        If dtFiles.Columns.Contains("Date") = False Then
            dtFiles.Columns.Add("Date", GetType(Date))
        End If

        Application.DoEvents()

        'Display the result in the datagridview
        Me.SetUserDGV1_BatchResults(oForm1.UserDGV1_BatchResults.DataGridView1)
        Dim sNewPath As String

        'Loop through the files
        For lIndex As Integer = 0 To (dtFiles.Rows.Count - 1)
            If m_oForm1.btnExit.Text = "Exit" Then Exit For

            oForm1.UserDGV1_BatchResults.DataGridView1.FirstDisplayedScrollingRowIndex = IIf((lIndex - oForm1.UserDGV1_BatchResults.DataGridView1.DisplayedRowCount(False)) < 0, 0, 1 + (lIndex - oForm1.UserDGV1_BatchResults.DataGridView1.DisplayedRowCount(False)))

            'Check if file is a part file type.
            If Path.GetExtension(dtFiles.Rows(lIndex)("Path and File Name").ToString).ToUpper = ".SLDPRT" Then

                If Form1.tabFileSelection.SelectedTab.Text <> "Active Document" Then

                    'Open the part
                    If File.Exists(dtFiles.Rows(lIndex)("Path and File Name").ToString) Then
                        dtFiles.Rows(lIndex).Item("Status") = "Opening..."
                        Application.DoEvents()


                        If Not OpenDoc(dtFiles.Rows(lIndex)("Path and File Name").ToString) Then
                            dtFiles.Rows(lIndex)("Status") = "Cannot open file."
                        End If

                    Else
                        dtFiles.Rows(lIndex).Item("Status") = "File not found."
                    End If
                End If

                'If file open it we are using Active Document...
                If CStr(dtFiles.Rows(lIndex)("Status")) = "Pending." Or _
                   CStr(dtFiles.Rows(lIndex)("Status")) = "Opening..." Then

                    'Set the save in settings...
                    dtFiles.Rows(lIndex)("Status") = "Settings..."
                    Application.DoEvents()

                    'Set the path name for the saved configurations
                    If oForm1.radSaveConfig_UseInitialSWFileLoc.Checked Then
                        ' Both folder choices go through Path_FixTrailingSeparator, unlike the
                        ' flat-pattern export's own folder box.
                        sNewPath = clsUtil.Path_FixTrailingSeparator(Path.GetDirectoryName(dtFiles.Rows(lIndex)("Path and File Name").ToString), "")
                    Else
                        sNewPath = clsUtil.Path_FixTrailingSeparator(m_oForm1.txtSaveConfig_UseFolder.Text, "")
                    End If

                    'Force Rebuild and save
                    dtFiles.Rows(lIndex)("Status") = "Saving..."
                    Application.DoEvents()

                    Dim sSaveConfig_FilePrefix As String
                    ' For Bracket.SLDPRT the prefix is "Bracket_". It is an empty string when the
                    ' box is unchecked.
                    If oForm1.chkSaveConfig_PrefixWithFileName.Checked Then
                        'Use active file name as prefix
                        sSaveConfig_FilePrefix = Path.GetFileNameWithoutExtension(dtFiles.Rows(lIndex)("Path and File Name").ToString) & "_"
                    Else
                        sSaveConfig_FilePrefix = ""
                    End If

                    ' The folder is passed on its own and again joined with the base name, for
                    ' example "C:\Parts\" and "C:\Parts\Bracket".
                    If Me.SaveConfigurationsAsFiles(oForm1.chkForceRebuild.Checked,
                                                   oForm1.chkSaveConfig_DeleteDesignTable.Checked,
                                                   oForm1.chkConfigToACIS.Checked,
                                                   oForm1.chkConfigToCGR.Checked,
                                                   oForm1.chkConfigToeDrawing.Checked,
                                                   oForm1.chkConfigToIGES.Checked,
                                                   oForm1.chkConfigToJPEG.Checked,
                                                   oForm1.chkConfigToParasolid.Checked,
                                                   oForm1.chkProEConfigToProEPart.Checked,
                                                   oForm1.chkConfigToSTEP.Checked,
                                                   oForm1.chkConfigToSTL.Checked,
                                                   oForm1.chkConfigToTif.Checked,
                                                   oForm1.chkConfigToVRML.Checked,
                                                   sNewPath,
                                                   sSaveConfig_FilePrefix,
                                                   sNewPath & Path.GetFileNameWithoutExtension(dtFiles.Rows(lIndex)("Path and File Name").ToString)) Then
                        dtFiles.Rows(lIndex)("Status") = "Saved OK."
                    Else
                        dtFiles.Rows(lIndex)("Status") = "Error!"
                    End If


                    If Not Form1.tabFileSelection.SelectedTab.Text = "All Open Documents" And Not Form1.tabFileSelection.SelectedTab.Text = "Active Document" Then
                        'Should not close the doc if we want to keep the doc open
                        CloseDocument(dtFiles.Rows(lIndex)("Path and File Name").ToString)
                    End If
                    Application.DoEvents()
                End If
            Else
                dtFiles.Rows(lIndex)("Status") = "Not a part file type."
            End If
            'Set the status date
            dtFiles.Rows(lIndex)("date") = Now
        Next
        Return True
    End Function
   
    Public Function StartBatch_SaveConfigurationsAsDrawings(ByRef oForm1 As Form1) As Boolean
        'Runs through the selected files and save configurations as new files

        'Add the Status column and set the status to pending
        If dtFiles.Columns.Contains("Status") = False Then
            dtFiles.Columns.Add("Status", GetType(String))
        End If



        For Each oRow As DataRow In dtFiles.Rows
            oRow("Status") = "Pending."
        Next

        'Add the Date column and set the status to pending
        If dtFiles.Columns.Contains("Date") = False Then
            dtFiles.Columns.Add("Date", GetType(Date))
        End If

        Application.DoEvents()

        'Display the result in the datagridview
        Me.SetUserDGV1_BatchResults(oForm1.UserDGV1_BatchResults.DataGridView1)
        Dim sNewPath As String
        Dim sErrorMessage As String
        'Loop through the files
        For lIndex As Integer = 0 To (dtFiles.Rows.Count - 1)
            If m_oForm1.btnExit.Text = "Exit" Then Exit For

            oForm1.UserDGV1_BatchResults.DataGridView1.FirstDisplayedScrollingRowIndex = IIf((lIndex - oForm1.UserDGV1_BatchResults.DataGridView1.DisplayedRowCount(False)) < 0, 0, 1 + (lIndex - oForm1.UserDGV1_BatchResults.DataGridView1.DisplayedRowCount(False)))

            'Check if file is a part file type.
            If Path.GetExtension(dtFiles.Rows(lIndex)("Path and File Name").ToString).ToUpper = ".SLDPRT" Then

                If Form1.tabFileSelection.SelectedTab.Text <> "Active Document" Then

                    'Open the part
                    If File.Exists(dtFiles.Rows(lIndex)("Path and File Name").ToString) Then
                        dtFiles.Rows(lIndex).Item("Status") = "Opening..."
                        Application.DoEvents()


                        If Not OpenDoc(dtFiles.Rows(lIndex)("Path and File Name").ToString) Then
                            dtFiles.Rows(lIndex)("Status") = "Cannot open file."
                        End If

                    Else
                        dtFiles.Rows(lIndex).Item("Status") = "File not found."
                    End If
                End If


                'Check if the linked SLDDRW exists
                If Not File.Exists(Path.ChangeExtension(dtFiles.Rows(lIndex)("Path and File Name").ToString, ".SLDDRW")) Then
                    ' The drawing is looked for beside the part under the same base name, so
                    ' C:\Parts\Bracket.SLDPRT needs C:\Parts\Bracket.SLDDRW. This check runs after
                    ' the part was opened, and its status replaces any earlier one. Such a part
                    ' skips the whole block below; a part this batch opened is closed here.
                    If CStr(dtFiles.Rows(lIndex)("Status")) = "Opening..." And Not Form1.tabFileSelection.SelectedTab.Text = "All Open Documents" Then CloseDocument(dtFiles.Rows(lIndex)("Path and File Name").ToString)
                    dtFiles.Rows(lIndex)("Status") = "SLDDRW file not found."
                End If

                'If file open it we are using Active Document...
                If CStr(dtFiles.Rows(lIndex)("Status")) = "Pending." Or _
                   CStr(dtFiles.Rows(lIndex)("Status")) = "Opening..." Then

                    'Set the save in settings...
                    dtFiles.Rows(lIndex)("Status") = "Settings..."
                    Application.DoEvents()

                    'Set the path name for the saved configurations
                    If oForm1.radSaveConfigAsDrawings_UseInitialSWFileLoc.Checked Then
                        sNewPath = clsUtil.Path_FixTrailingSeparator(Path.GetDirectoryName(dtFiles.Rows(lIndex)("Path and File Name").ToString), "")
                    Else
                        sNewPath = clsUtil.Path_FixTrailingSeparator(m_oForm1.txtSaveConfigAsDrawings_UseFolder.Text, "")
                    End If

                    'Force Rebuild and save
                    dtFiles.Rows(lIndex)("Status") = "Saving..."
                    Application.DoEvents()

                    Dim sSaveConfig_FilePrefix As String
                    If oForm1.chkSaveConfigAsDrawings_PrefixWithFileName.Checked Then
                        'Use active file name as prefix
                        sSaveConfig_FilePrefix = Path.GetFileNameWithoutExtension(dtFiles.Rows(lIndex)("Path and File Name").ToString) & "_"
                    Else
                        sSaveConfig_FilePrefix = ""
                    End If
                    sErrorMessage = Me.SaveConfigurationsAsDrawings(oForm1.chkForceRebuild.Checked,
                                                                  dtFiles.Rows(lIndex)("Path and File Name").ToString,
                                                                  sNewPath,
                                                                  sSaveConfig_FilePrefix,
                                                                  sNewPath & Path.GetFileNameWithoutExtension(dtFiles.Rows(lIndex)("Path and File Name").ToString))
                    ' An empty string means success. Any other text is shown as the row's status.
                    If sErrorMessage = "" Then
                        dtFiles.Rows(lIndex)("Status") = "Saved OK."
                    Else
                        dtFiles.Rows(lIndex)("Status") = sErrorMessage
                    End If


                    If Not Form1.tabFileSelection.SelectedTab.Text = "All Open Documents" And Not Form1.tabFileSelection.SelectedTab.Text = "Active Document" Then
                        'Should not close the doc if we want to keep the doc open
                        CloseDocument(dtFiles.Rows(lIndex)("Path and File Name").ToString)
                    End If
                    Application.DoEvents()
                End If
            Else
                dtFiles.Rows(lIndex)("Status") = "Not a part file type."
            End If
            'Set the status date
            dtFiles.Rows(lIndex)("date") = Now
        Next

        Return True
    End Function

    Public Function StartBatch_SaveViewToImageFile(ByRef oForm1 As Form1) As Boolean

        'Runs through the selected files and save images of the specified views

        'Add the Status column and set the status to pending
        If dtFiles.Columns.Contains("Status") = False Then
            dtFiles.Columns.Add("Status", GetType(String))
        End If

        For Each oRow As DataRow In dtFiles.Rows
            oRow("Status") = "Pending."
        Next

        'Add the Date column and set the status to pending
        If dtFiles.Columns.Contains("Date") = False Then
            dtFiles.Columns.Add("Date", GetType(Date))
        End If

        Application.DoEvents()

        'Display the result in the datagridview
        Me.SetUserDGV1_BatchResults(oForm1.UserDGV1_BatchResults.DataGridView1)
        Dim sNewPath As String

        'Loop through the files
        For lIndex As Integer = 0 To (dtFiles.Rows.Count - 1)
            If m_oForm1.btnExit.Text = "Exit" Then Exit For

            oForm1.UserDGV1_BatchResults.DataGridView1.FirstDisplayedScrollingRowIndex = IIf((lIndex - oForm1.UserDGV1_BatchResults.DataGridView1.DisplayedRowCount(False)) < 0, 0, 1 + (lIndex - oForm1.UserDGV1_BatchResults.DataGridView1.DisplayedRowCount(False)))

            'Check if file is a part or assembly file type.
            If Path.GetExtension(dtFiles.Rows(lIndex)("Path and File Name").ToString).ToUpper = ".SLDPRT" OrElse Path.GetExtension(dtFiles.Rows(lIndex)("Path and File Name").ToString).ToUpper = ".SLDASM" Then

                If Form1.tabFileSelection.SelectedTab.Text <> "Active Document" Then

                    'Open the part
                    If File.Exists(dtFiles.Rows(lIndex)("Path and File Name").ToString) Then
                        dtFiles.Rows(lIndex).Item("Status") = "Opening..."
                        Application.DoEvents()


                        If Not OpenDoc(dtFiles.Rows(lIndex)("Path and File Name").ToString) Then
                            dtFiles.Rows(lIndex)("Status") = "Cannot open file."
                        End If

                    Else
                        dtFiles.Rows(lIndex).Item("Status") = "File not found."
                    End If
                End If


                'If file open it we are using Active Document...
                If CStr(dtFiles.Rows(lIndex)("Status")) = "Pending." Or _
                   CStr(dtFiles.Rows(lIndex)("Status")) = "Opening..." Then

                    'Set the save in settings...
                    dtFiles.Rows(lIndex)("Status") = "Settings..."
                    Application.DoEvents()

                    'Set the path name for the saved images
                    If oForm1.radSaveConfig_UseInitialSWFileLoc.Checked Then
                        ' Uses the same location radio button and folder box as the
                        ' save-configurations batch. Changing either one affects both batches.
                        sNewPath = clsUtil.Path_FixTrailingSeparator(Path.GetDirectoryName(dtFiles.Rows(lIndex)("Path and File Name").ToString), "")
                    Else
                        sNewPath = clsUtil.Path_FixTrailingSeparator(m_oForm1.txtSaveConfig_UseFolder.Text, "")
                    End If

                    'Force Rebuild and save
                    dtFiles.Rows(lIndex)("Status") = "Saving..."
                    Application.DoEvents()


                    ' All chosen views and formats share this one base path without extension, for
                    ' example "C:\Parts\Bracket".
                    If Me.SaveViewToImageFile(oForm1.chkForceRebuild.Checked,
                                              oForm1.chkIso.Checked,
                                              oForm1.chkFront.Checked,
                                              oForm1.chkTop.Checked,
                                              oForm1.chkBottom.Checked,
                                              oForm1.chkLeft.Checked,
                                              oForm1.chkRight.Checked,
                                              oForm1.chkBack.Checked,
                                              oForm1.chkView_JPEG.Checked,
                                              oForm1.chkView_TIF.Checked,
                                              sNewPath & Path.GetFileNameWithoutExtension(dtFiles.Rows(lIndex)("Path and File Name").ToString)) Then
                        dtFiles.Rows(lIndex)("Status") = "Saved OK."
                    Else
                        dtFiles.Rows(lIndex)("Status") = "Error!"
                    End If

                    If Not Form1.tabFileSelection.SelectedTab.Text = "All Open Documents" And Not Form1.tabFileSelection.SelectedTab.Text = "Active Document" Then
                        'Should not close the doc if we want to keep the doc open
                        CloseDocument(dtFiles.Rows(lIndex)("Path and File Name").ToString)
                    End If
                    Application.DoEvents()
                End If
            Else
                dtFiles.Rows(lIndex)("Status") = "Not a part or assembly file type."
            End If
            'Set the status date
            dtFiles.Rows(lIndex)("date") = Now
        Next
        Return True
    End Function

    Public Function StartBatch_ListDependents(ByRef oForm1 As Form1) As Boolean

        'Runs through the selected files and listing dependancies

        'Add the Status column and set the status to pending
        If dtFiles.Columns.Contains("Status") = False Then
            dtFiles.Columns.Add("Status", GetType(String))
        End If

        For Each oRow As DataRow In dtFiles.Rows
            oRow("Status") = "Pending."
        Next

        'Add the Date column and set the status to pending
        If dtFiles.Columns.Contains("Date") = False Then
            dtFiles.Columns.Add("Date", GetType(Date))
        End If

        'Add the Dependency Name column
        If dtFiles.Columns.Contains("Dependency Name") = False Then
            dtFiles.Columns.Add("Dependency Name", GetType(String))
        End If
        'Add the Dependency File column
        If dtFiles.Columns.Contains("Dependency File") = False Then
            dtFiles.Columns.Add("Dependency File", GetType(String))
        End If
        'Add the Read-Only Dependency column
        If dtFiles.Columns.Contains("Read-Only Dependency") = False Then
            dtFiles.Columns.Add("Read-Only Dependency", GetType(String))
        End If


        'Copy the structure of dtFiles. We will use that as a screen friendly datable.
        Dim dtScreen As DataTable = dtFiles.Clone

        Application.DoEvents()

        'Display the result in the dataGridView
        Me.SetUserDGV1_BatchResults(oForm1.UserDGV1_BatchResults.DataGridView1)


        'Loop through the files
        For lIndex As Integer = 0 To (dtFiles.Rows.Count - 1)
            If m_oForm1.btnExit.Text = "Exit" Then Exit For

            oForm1.UserDGV1_BatchResults.DataGridView1.FirstDisplayedScrollingRowIndex = IIf((lIndex - oForm1.UserDGV1_BatchResults.DataGridView1.DisplayedRowCount(False)) < 0, 0, 1 + (lIndex - oForm1.UserDGV1_BatchResults.DataGridView1.DisplayedRowCount(False)))

            'Check if file is a part, assembly or drawing file type.
            If Path.GetExtension(dtFiles.Rows(lIndex)("Path and File Name").ToString).ToUpper = ".SLDPRT" OrElse Path.GetExtension(dtFiles.Rows(lIndex)("Path and File Name").ToString).ToUpper = ".SLDASM" OrElse Path.GetExtension(dtFiles.Rows(lIndex)("Path and File Name").ToString).ToUpper = ".SLDDRW" Then

                ' Dependencies are read from the path, and the file is not opened here. Only its
                ' existence is checked. Status never becomes "Opening..." in this method, so the
                ' test below passes only for "Pending.".
                If Form1.tabFileSelection.SelectedTab.Text <> "Active Document" Then

                    'Check if file exists.
                    If Not File.Exists(dtFiles.Rows(lIndex)("Path and File Name").ToString) Then
                        dtFiles.Rows(lIndex).Item("Status") = "File not found."
                    End If
                End If

                'If file open it we are using Active Document...
                If CStr(dtFiles.Rows(lIndex)("Status")) = "Pending." Or _
                   CStr(dtFiles.Rows(lIndex)("Status")) = "Opening..." Then

                    'Set the save in settings...
                    dtFiles.Rows(lIndex)("Status") = "Reading..."
                    Application.DoEvents()

                    If Me.ListDependents(oForm1.chkListDependents_Traverseflag.Checked, dtFiles.Rows(lIndex)("Path and File Name").ToString, dtScreen) Then
                        dtFiles.Rows(lIndex)("Status") = "Read OK."
                    Else
                        dtFiles.Rows(lIndex)("Status") = "Error!"
                    End If

                    Application.DoEvents()

                End If
            Else
                ' Fills columns by position: path, status, date, then the three dependency columns
                ' left empty.
                dtFiles.Rows(lIndex)("Status") = "Not a part, assembly or drawing file type."
                'At it to the screen behind the scene datatable
                dtScreen.Rows.Add(dtFiles.Rows(lIndex)("Path and File Name").ToString, "Not a part, assembly or drawing file type.", Now, "", "", "")
            End If

            'Set the status date
            dtFiles.Rows(lIndex)("date") = Now
        Next

        'Display the result in the datagridview (use a screen behind the scene datatable, not dtFiles)
        oForm1.UserDGV1_BatchResults.DataGridView1.DataSource = dtScreen

        ' There are no Fill columns in this batch. Every column sizes to its cells.
        For lIndex As Integer = 0 To (oForm1.UserDGV1_BatchResults.DataGridView1.Columns.Count - 1)
            'This is needed. Otherwise the DataGridView will set the columns sizes only once when switching between forms.
            oForm1.UserDGV1_BatchResults.DataGridView1.Columns(lIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Next

        Return True
    End Function

    Public Function StartBatch_List_Mass_Properties(ByRef oForm1 As Form1) As Boolean

        'Runs through the selected files and listing mass properties

        'Add the Status column and set the status to pending
        If dtFiles.Columns.Contains("Status") = False Then
            dtFiles.Columns.Add("Status", GetType(String))
        End If

        For Each oRow As DataRow In dtFiles.Rows
            oRow("Status") = "Pending."
        Next

        'Add the Date column and set the status to pending
        If dtFiles.Columns.Contains("Date") = False Then
            dtFiles.Columns.Add("Date", GetType(Date))
        End If

        'Add the mass properties columns
        dtFiles.Columns.Add("Center Of Mass X (m)", GetType(Double))
        ' None of these Adds checks Contains first. Running this batch twice on the same dtFiles
        ' throws DuplicateNameException at the first repeated name.
        dtFiles.Columns.Add("Center Of Mass Y (m)", GetType(Double))
        dtFiles.Columns.Add("Center Of Mass Z (m)", GetType(Double))
        dtFiles.Columns.Add("Volume (m^3)", GetType(Double))
        dtFiles.Columns.Add("Surface area (m^2)", GetType(Double))
        dtFiles.Columns.Add("Mass (kg)", GetType(Double))
        dtFiles.Columns.Add("momXX (kg*m^2)", GetType(Double))
        dtFiles.Columns.Add("momYY (kg*m^2)", GetType(Double))
        dtFiles.Columns.Add("momZZ (kg*m^2)", GetType(Double))
        dtFiles.Columns.Add("momXY (kg*m^2)", GetType(Double))
        dtFiles.Columns.Add("momZX (kg*m^2)", GetType(Double))
        dtFiles.Columns.Add("momYZ (kg*m^2)", GetType(Double))

        Application.DoEvents()

        'Display the result in the datagridview
        Me.SetUserDGV1_BatchResults(oForm1.UserDGV1_BatchResults.DataGridView1)

        'Loop through the files
        For lIndex As Integer = 0 To (dtFiles.Rows.Count - 1)
            If m_oForm1.btnExit.Text = "Exit" Then Exit For

            oForm1.UserDGV1_BatchResults.DataGridView1.FirstDisplayedScrollingRowIndex = IIf((lIndex - oForm1.UserDGV1_BatchResults.DataGridView1.DisplayedRowCount(False)) < 0, 0, 1 + (lIndex - oForm1.UserDGV1_BatchResults.DataGridView1.DisplayedRowCount(False)))

            'Check if file is a part or assembly file type.
            If Path.GetExtension(dtFiles.Rows(lIndex)("Path and File Name").ToString).ToUpper = ".SLDPRT" OrElse Path.GetExtension(dtFiles.Rows(lIndex)("Path and File Name").ToString).ToUpper = ".SLDASM" Then

                If Not oForm1.tabFileSelection.SelectedTab.Text = "Active Document" Then

                    'Open the part
                    If File.Exists(dtFiles.Rows(lIndex)("Path and File Name").ToString) Then
                        dtFiles.Rows(lIndex).Item("Status") = "Opening..."
                        Application.DoEvents()
                        If Not OpenDoc(dtFiles.Rows(lIndex)("Path and File Name").ToString) Then
                            dtFiles.Rows(lIndex)("Status") = "Cannot open file."
                        End If

                    Else
                        dtFiles.Rows(lIndex).Item("Status") = "File not found."
                    End If
                End If


                If CStr(dtFiles.Rows(lIndex)("Status")) = "Pending." Or _
                   CStr(dtFiles.Rows(lIndex)("Status")) = "Opening..." Then

                    'Set the save in settings...
                    dtFiles.Rows(lIndex)("Status") = "Reading..."
                    Application.DoEvents()

                    ' The dtFiles row itself is passed, so the mass values land in the table the
                    ' grid already shows, and no screen table is used. This method writes only the
                    ' failure status, not a success one.
                    If Not List_Mass_Properties(oForm1.chkIncludeMassPropertiesOfHiddenBodies.Checked,
                                                dtFiles.Rows(lIndex)) Then
                        dtFiles.Rows(lIndex)("Status") = "Error!"
                    End If
                    Application.DoEvents()
                End If
            Else
                dtFiles.Rows(lIndex)("Status") = "Not a part or assembly file type."
            End If
            'Set the status date
            dtFiles.Rows(lIndex)("date") = Now
        Next

        Return True

    End Function

    Public Function StartBatch_Export_BOM(ByRef oForm1 As Form1) As Boolean

        'Runs through the selected files and export the bill of material


        'Add the Status column and set the status to pending
        If dtFiles.Columns.Contains("Status") = False Then
            dtFiles.Columns.Add("Status", GetType(String))
        End If

        For Each oRow As DataRow In dtFiles.Rows
            oRow("Status") = "Pending."
        Next

        'Add the Date column and set the status to pending
        If dtFiles.Columns.Contains("Date") = False Then
            dtFiles.Columns.Add("Date", GetType(Date))
        End If

        'Copy the structure of dtFiles. We will use that as a screen friendly datable.
        Dim dtScreen As DataTable = dtFiles.Clone

        Application.DoEvents()

        'Display the result in the datagridview
        Me.SetUserDGV1_BatchResults(oForm1.UserDGV1_BatchResults.DataGridView1)

        'Loop through the files
        For lIndex As Integer = 0 To (dtFiles.Rows.Count - 1)
            If m_oForm1.btnExit.Text = "Exit" Then Exit For

            oForm1.UserDGV1_BatchResults.DataGridView1.FirstDisplayedScrollingRowIndex = IIf((lIndex - oForm1.UserDGV1_BatchResults.DataGridView1.DisplayedRowCount(False)) < 0, 0, 1 + (lIndex - oForm1.UserDGV1_BatchResults.DataGridView1.DisplayedRowCount(False)))

            'Check if file is an assembly or drawing file type.
            If Path.GetExtension(dtFiles.Rows(lIndex)("Path and File Name").ToString).ToUpper = ".SLDASM" OrElse Path.GetExtension(dtFiles.Rows(lIndex)("Path and File Name").ToString).ToUpper = ".SLDDRW" Then

                'Check if file exists.
                If Not oForm1.tabFileSelection.SelectedTab.Text = "Active Document" Then

                    'Open the part
                    If File.Exists(dtFiles.Rows(lIndex)("Path and File Name").ToString) Then
                        dtFiles.Rows(lIndex).Item("Status") = "Opening..."
                        Application.DoEvents()
                        If Not OpenDoc(dtFiles.Rows(lIndex)("Path and File Name").ToString) Then
                            dtFiles.Rows(lIndex)("Status") = "Cannot open file."
                        End If

                    Else
                        dtFiles.Rows(lIndex).Item("Status") = "File not found."
                    End If
                End If

                If CStr(dtFiles.Rows(lIndex)("Status")) = "Pending." Or _
                   CStr(dtFiles.Rows(lIndex)("Status")) = "Opening..." Then

                    'Set the save in settings...
                    dtFiles.Rows(lIndex)("Status") = "Reading..."
                    Application.DoEvents()
                    'Read the BOM data

                    Dim oResult As New Result


                    ' Export_BOM reports exceptions through oResult, and they are logged here with
                    ' LogDataNet's Logger. A logged exception does not by itself mark the row.
                    ' Only a False return sets "Error!".
                    Dim bIsSuccessful As Boolean = Export_BOM(dtFiles.Rows(lIndex),
                                                              dtScreen,
                                                              oResult)

                    'Log any error
                    If oResult.exception IsNot Nothing Then Logger.Error(oResult.exception, "", 0)
                    If Not bIsSuccessful Then dtFiles.Rows(lIndex)("Status") = "Error!"
                    Application.DoEvents()
                End If
            Else
                'Add it to the datatable in the background which wiull be used to populate the datagridview
                dtScreen.Rows.Add(dtFiles.Rows(lIndex)("Path and File Name").ToString, "Not an assembly or drawing file type.", Now)
            End If

            'Set the status date
            dtFiles.Rows(lIndex)("date") = Now
        Next

        'Display the result in the datagridview (use a screen behind the scene datatable, not dtFiles)
        oForm1.UserDGV1_BatchResults.DataGridView1.DataSource = dtScreen


        For lIndex As Integer = 0 To (oForm1.UserDGV1_BatchResults.DataGridView1.Columns.Count - 1)
            'This is needed. Otherwise the DataGridView will set the columns sizes only once when switching between forms.
            oForm1.UserDGV1_BatchResults.DataGridView1.Columns(lIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Next

        Return True
    End Function

    Public Function StartBatch_Generate_BOM(ByRef oForm1 As Form1) As Boolean

        'Runs through the selected files and generate a bill of material


        'Add the Status column and set the status to pending
        If dtFiles.Columns.Contains("Status") = False Then
            dtFiles.Columns.Add("Status", GetType(String))
        End If

        For Each oRow As DataRow In dtFiles.Rows
            oRow("Status") = "Pending."
        Next

        'Add the Date column and set the status to pending
        If dtFiles.Columns.Contains("Date") = False Then
            dtFiles.Columns.Add("Date", GetType(Date))
        End If

        ' None of these Adds checks Contains first, so a second run on the same dtFiles throws
        ' DuplicateNameException. dtScreen must be cloned after them so that it gets these
        ' columns.
        dtFiles.Columns.Add("Level", GetType(String))
        dtFiles.Columns.Add("Part No", GetType(String))
        dtFiles.Columns.Add("Qty", GetType(String))
        dtFiles.Columns.Add("Revision", GetType(String))
        dtFiles.Columns.Add("Description", GetType(String))
        dtFiles.Columns.Add("Config", GetType(String))


        'Copy the structure of dtFiles. We will use that as a screen friendly datable.
        Dim dtScreen As DataTable = dtFiles.Clone

        Application.DoEvents()

        'Display the result in the datagridview
        Me.SetUserDGV1_BatchResults(oForm1.UserDGV1_BatchResults.DataGridView1)

        'Loop through the files
        For lIndex As Integer = 0 To (dtFiles.Rows.Count - 1)
            If m_oForm1.btnExit.Text = "Exit" Then Exit For

            oForm1.UserDGV1_BatchResults.DataGridView1.FirstDisplayedScrollingRowIndex = IIf((lIndex - oForm1.UserDGV1_BatchResults.DataGridView1.DisplayedRowCount(False)) < 0, 0, 1 + (lIndex - oForm1.UserDGV1_BatchResults.DataGridView1.DisplayedRowCount(False)))

            'Check if file is an assembly file type.
            If Path.GetExtension(dtFiles.Rows(lIndex)("Path and File Name").ToString).ToUpper = ".SLDASM" Then

                'Check if file exists.
                If Not oForm1.tabFileSelection.SelectedTab.Text = "Active Document" Then

                    'Open the part
                    If File.Exists(dtFiles.Rows(lIndex)("Path and File Name").ToString) Then
                        dtFiles.Rows(lIndex).Item("Status") = "Opening..."
                        Application.DoEvents()
                        If Not OpenDoc(dtFiles.Rows(lIndex)("Path and File Name").ToString) Then
                            dtFiles.Rows(lIndex)("Status") = "Cannot open file."
                        End If

                    Else
                        dtFiles.Rows(lIndex).Item("Status") = "File not found."
                    End If
                End If

                If CStr(dtFiles.Rows(lIndex)("Status")) = "Pending." Or _
                   CStr(dtFiles.Rows(lIndex)("Status")) = "Opening..." Then

                    'Set the save in settings...
                    dtFiles.Rows(lIndex)("Status") = "Reading..."
                    Application.DoEvents()
                    'Read the BOM data
                    If Not Generate_BOM(oForm1, dtFiles.Rows(lIndex), dtScreen) Then dtFiles.Rows(lIndex)("Status") = "Error!"
                    Application.DoEvents()
                End If
            Else
                'Add it to the datatable in the background which wiull be used to populate the datagridview
                dtScreen.Rows.Add(dtFiles.Rows(lIndex)("Path and File Name").ToString, "Not an assembly file type.", Now, "", "", "")
            End If

            'Set the status date
            dtFiles.Rows(lIndex)("date") = Now
        Next

        Return True
    End Function

    Public Function StartBatch_Visibility(ByRef oForm1 As Form1) As Boolean

        'Runs through the selected files and set visibility on or off


        'Add the Status column and set the status to pending
        If dtFiles.Columns.Contains("Status") = False Then
            dtFiles.Columns.Add("Status", GetType(String))
        End If

        For Each oRow As DataRow In dtFiles.Rows
            oRow("Status") = "Pending."
        Next

        'Add the Date column and set the status to pending
        If dtFiles.Columns.Contains("Date") = False Then
            dtFiles.Columns.Add("Date", GetType(Date))
        End If

        ' None of these Adds checks Contains first, so a second run on the same dtFiles throws
        ' DuplicateNameException.
        dtFiles.Columns.Add("Component <Configuration>", GetType(String))
        dtFiles.Columns.Add("Visibility", GetType(String))

        'Copy the structure of dtFiles. We will use that as a screen friendly datable.
        Dim dtScreen As DataTable = dtFiles.Clone

        'Display the result in the datagridview
        Me.SetUserDGV1_BatchResults(oForm1.UserDGV1_BatchResults.DataGridView1)

        Dim bIsSuccessful As Boolean
        'Loop through the files
        For lIndex As Integer = 0 To (dtFiles.Rows.Count - 1)
            bIsSuccessful = False

            If m_oForm1.btnExit.Text = "Exit" Then Exit For

            oForm1.UserDGV1_BatchResults.DataGridView1.FirstDisplayedScrollingRowIndex = IIf((lIndex - oForm1.UserDGV1_BatchResults.DataGridView1.DisplayedRowCount(False)) < 0, 0, 1 + (lIndex - oForm1.UserDGV1_BatchResults.DataGridView1.DisplayedRowCount(False)))

            'Check if file is an assembly file type.
            If Path.GetExtension(dtFiles.Rows(lIndex)("Path and File Name").ToString).ToUpper = ".SLDASM" Then

                If oForm1.tabFileSelection.SelectedTab.Text <> "Active Document" Then

                    'Open the part
                    If File.Exists(dtFiles.Rows(lIndex)("Path and File Name").ToString) Then
                        dtFiles.Rows(lIndex).Item("Status") = "Opening..."
                        Application.DoEvents()


                        If Not OpenDoc(dtFiles.Rows(lIndex)("Path and File Name").ToString) Then
                            dtFiles.Rows(lIndex)("Status") = "Cannot open file."
                        End If

                    Else
                        dtFiles.Rows(lIndex).Item("Status") = "File not found."
                    End If
                End If

                If CStr(dtFiles.Rows(lIndex)("Status")) = "Pending." Or _
                   CStr(dtFiles.Rows(lIndex)("Status")) = "Opening..." Then

                    'Set the save in settings...
                    dtFiles.Rows(lIndex)("Status") = "Reading..."
                    Application.DoEvents()

                    'Make all components visible or invisible
                    bIsSuccessful = Visibility(oForm1.radVisibility_MakeAllComponentsVisible.Checked,
                                               dtFiles.Rows(lIndex),
                                               dtScreen)
                    ' Only a False return changes the status here. Success is written after the
                    ' date stamp below.
                    If Not bIsSuccessful Then
                        dtFiles.Rows(lIndex)("Status") = "Error!"
                    End If
                    Application.DoEvents()
                End If
            Else
                dtFiles.Rows(lIndex)("Status") = "Not an assembly file type."
                'At it to the screen behind the scene datatable
                dtScreen.Rows.Add(dtFiles.Rows(lIndex)("Path and File Name").ToString, "Not an assembly file type.", Now, "")
            End If

            'Set the status date
            dtFiles.Rows(lIndex)("date") = Now

            ' Save runs only for files this batch opened. Documents taken from the Active Document
            ' or All Open Documents tabs are left for the user to save. "Read OK." overwrites
            ' whatever status the row had.
            If bIsSuccessful Then
                dtFiles.Rows(lIndex)("Status") = "Read OK."

                'Just save the file

                If oForm1.tabFileSelection.SelectedTab.Text <> "Active Document" And oForm1.tabFileSelection.SelectedTab.Text <> "All Open Documents" Then
                    Save()
                End If

            End If
        Next

        'Display the result in the datagridview (use a screen behind the scene datatable, not dtFiles)
        oForm1.UserDGV1_BatchResults.DataGridView1.DataSource = dtScreen


        For lIndex As Integer = 0 To (oForm1.UserDGV1_BatchResults.DataGridView1.Columns.Count - 1)
            'This is needed. Otherwise the DataGridView will set the columns sizes only once when switching between forms.
            oForm1.UserDGV1_BatchResults.DataGridView1.Columns(lIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Next

        Return True
    End Function

    ''' <summary>
    ''' Takes no form argument. Every control it reads comes from the form given to the constructor.
    ''' </summary>
    Public Function StartBatch_Notes() As Boolean

        'Runs through the selected files and listing Notes


        'Add the Status column and set the status to pending
        If dtFiles.Columns.Contains("Status") = False Then
            dtFiles.Columns.Add("Status", GetType(String))
        End If

        Dim bIsSuccessful As Boolean
        For Each oRow As DataRow In dtFiles.Rows
            oRow("Status") = "Pending."
        Next


        'Add the Date column and set the status to pending
        If dtFiles.Columns.Contains("Date") = False Then
            dtFiles.Columns.Add("Date", GetType(Date))
        End If

        'Add columns
        dtFiles.Columns.Add("Name", GetType(String))
        ' None of these Adds checks Contains first, so a second run on the same dtFiles throws
        ' DuplicateNameException.
        dtFiles.Columns.Add("Text", GetType(String))
        dtFiles.Columns.Add("Text Count", GetType(String))
        dtFiles.Columns.Add("Has Balloon", GetType(String))
        dtFiles.Columns.Add("Visible", GetType(String))
        dtFiles.Columns.Add("Angle", GetType(String))

        'Copy the structure of dtFiles. We will use that as a screen friendly datable.
        Dim dtScreen As DataTable = dtFiles.Clone

        'Display the result in the datagridview
        Me.SetUserDGV1_BatchResults(m_oForm1.UserDGV1_BatchResults.DataGridView1)

        'Loop through the files
        For lIndex As Integer = 0 To (dtFiles.Rows.Count - 1)
            bIsSuccessful = False

            If m_oForm1.btnExit.Text = "Exit" Then Exit For

            m_oForm1.UserDGV1_BatchResults.DataGridView1.FirstDisplayedScrollingRowIndex = IIf((lIndex - m_oForm1.UserDGV1_BatchResults.DataGridView1.DisplayedRowCount(False)) < 0, 0, 1 + (lIndex - m_oForm1.UserDGV1_BatchResults.DataGridView1.DisplayedRowCount(False)))

            'Check if file is a drawing file type.
            If Path.GetExtension(dtFiles.Rows(lIndex)("Path and File Name").ToString).ToUpper = ".SLDDRW" Then

                If m_oForm1.tabFileSelection.SelectedTab.Text <> "Active Document" Then

                    'Open the drawing
                    If File.Exists(dtFiles.Rows(lIndex)("Path and File Name").ToString) Then
                        dtFiles.Rows(lIndex).Item("Status") = "Opening..."
                        Application.DoEvents()


                        If Not OpenDoc(dtFiles.Rows(lIndex)("Path and File Name").ToString) Then
                            dtFiles.Rows(lIndex)("Status") = "Cannot open file."
                        End If

                    Else
                        dtFiles.Rows(lIndex).Item("Status") = "File not found."
                    End If
                End If

                If CStr(dtFiles.Rows(lIndex)("Status")) = "Pending." Or _
                   CStr(dtFiles.Rows(lIndex)("Status")) = "Opening..." Then

                    'Set the save in settings...
                    dtFiles.Rows(lIndex)("Status") = "Reading..."
                    Application.DoEvents()

                    'List the notes
                    bIsSuccessful = Me.List_Notes(m_oForm1.radVisibility_MakeAllComponentsVisible.Checked,
                                                 dtFiles.Rows(lIndex),
                                                 dtScreen)

                    If Not bIsSuccessful Then
                        dtFiles.Rows(lIndex)("Status") = "Error!"
                    End If
                    Application.DoEvents()
                End If
            Else
                dtFiles.Rows(lIndex)("Status") = "Not a drawing file type."
                'At it to the screen behind the scene datatable
                dtScreen.Rows.Add(dtFiles.Rows(lIndex)("Path and File Name").ToString, "Not a drawing file type.", Now, "")
            End If

            'Set the status date
            dtFiles.Rows(lIndex)("date") = Now


            If bIsSuccessful Then
                dtFiles.Rows(lIndex)("Status") = "Read OK."
            End If

        Next

        'Display the result in the datagridview (use a screen behind the scene datatable, not dtFiles)
        m_oForm1.UserDGV1_BatchResults.DataGridView1.DataSource = dtScreen

        For lIndex As Integer = 0 To (m_oForm1.UserDGV1_BatchResults.DataGridView1.Columns.Count - 1)
            'This is needed. Otherwise the DataGridView will set the columns sizes only once when switching between forms.
            m_oForm1.UserDGV1_BatchResults.DataGridView1.Columns(lIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Next

        Return True
    End Function

    ''' <summary>
    ''' GenerateAssembly runs once for each .SLDASM row, each time with the whole Excel table and
    ''' the same start row. Nothing here opens or closes a document. Assembly rows keep "Pending."
    ''' as their status. CInt throws if the start-row box is not a number.
    ''' </summary>
    Public Function StartBatch_GenerateAssembly(ByRef oForm1 As Form1, ByRef dtPartDataFromExcel As DataTable) As Boolean

        'Runs through the selected files and generates assemblies


        'Add the Status column and set the status to pending
        If dtFiles.Columns.Contains("Status") = False Then
            dtFiles.Columns.Add("Status", GetType(String))
        End If

        For Each oRow As DataRow In dtFiles.Rows
            oRow("Status") = "Pending."
        Next

        'Add the Date column and set the status to pending
        If dtFiles.Columns.Contains("Date") = False Then
            dtFiles.Columns.Add("Date", GetType(Date))
        End If
        'Add Old Text and New Text columns

        If dtFiles.Columns.Contains("Old Text") = False Then
            dtFiles.Columns.Add("Old Text", GetType(String))
        End If
        If dtFiles.Columns.Contains("New Text") = False Then
            dtFiles.Columns.Add("New Text", GetType(String))
        End If

        'Copy the structure of dtFiles. We will use that to display it in the datagridview.
        Dim dtScreen As DataTable = dtFiles.Clone

        Application.DoEvents()

        'Display the result in the datagridview
        Me.SetUserDGV1_BatchResults(oForm1.UserDGV1_BatchResults.DataGridView1)

        'Loop through the files
        For lIndex As Integer = 0 To (dtFiles.Rows.Count - 1)
            If m_oForm1.btnExit.Text = "Exit" Then Exit For

            oForm1.UserDGV1_BatchResults.DataGridView1.FirstDisplayedScrollingRowIndex = IIf((lIndex - oForm1.UserDGV1_BatchResults.DataGridView1.DisplayedRowCount(False)) < 0, 0, 1 + (lIndex - oForm1.UserDGV1_BatchResults.DataGridView1.DisplayedRowCount(False)))

            'Check if file is an assembly file type.
            If Path.GetExtension(dtFiles.Rows(lIndex)("Path and File Name").ToString).ToUpper = ".SLDASM" Then

                'Here, there is nothing to do in SolidWorks and in one single loop. We are just creating and assembly file in the interop.

                GenerateAssembly(dtScreen,
                                dtPartDataFromExcel,
                                CInt(oForm1.txtGenerate_Assembly__StartAtRow.Text))

            Else
                dtFiles.Rows(lIndex)("Status") = "Not an assembly file type."
                'At it to the screen behind the scene datatable
                dtScreen.Rows.Add(dtFiles.Rows(lIndex)("Path and File Name").ToString, "Not an assembly file type.", Now, "", "")
            End If

            'Set the status date
            dtFiles.Rows(lIndex)("date") = Now
        Next

        'Display the result in the datagridview (use a screen behind the scene datatable, not dtFiles)
        oForm1.UserDGV1_BatchResults.DataGridView1.DataSource = dtScreen

        For lIndex As Integer = 0 To (oForm1.UserDGV1_BatchResults.DataGridView1.Columns.Count - 1)
            'This is needed. Otherwise the DataGridView will set the columns sizes only once when switching between forms.
            oForm1.UserDGV1_BatchResults.DataGridView1.Columns(lIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Next
        ' Fill must come after the AllCells loop or be overwritten by it. Indexes 3 and 4 are Old
        ' Text and New Text, given the column order of dtScreen.
        oForm1.UserDGV1_BatchResults.DataGridView1.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        oForm1.UserDGV1_BatchResults.DataGridView1.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        Return True
    End Function

    ''' <summary>
    ''' Columns 0 to 2 are sized here, so the table needs at least three columns, or Columns(2)
    ''' throws. The table gets them once Status and Date are added after the path column. Each call
    ''' rebinds, so columns added since the last binding appear.
    ''' </summary>
    Private Sub SetUserDGV1_BatchResults(ByRef dgv As DataGridView)

        dgv.DataSource = dtFiles
        dgv.AllowUserToAddRows = False
        dgv.AutoGenerateColumns = True
        dgv.BackgroundColor = System.Drawing.Color.White
        dgv.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgv.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgv.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells

    End Sub


#End Region

End Class
