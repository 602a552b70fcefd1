Imports System.IO
Imports Microsoft.Win32
Imports BatchPrintSW.clsMainFormSettings


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Form1

    ''' <summary>
    ''' As a Friend Const, this value is fixed at compile time and visible only within this
    ''' assembly. Every use in the assembly compiles in the literal 2022.
    ''' </summary>
    Friend Const m_iYearVersion As Integer = 2022


    ''' <summary>
    ''' Fields declared with Dim at class level are Private and start as Nothing. These helper
    ''' objects must be created before first use, or the first member access throws a
    ''' NullReferenceException.
    ''' </summary>
    Dim m_cExcel As clsExcel
    Dim m_cMainFormSettings As clsMainFormSettings

    Dim m_cBatch As clsBatch

    ''' <summary>
    ''' Both counters are 32-bit Integers, so neither can exceed 2,147,483,647. With Visual Basic's
    ''' default overflow checking, one more increment past that limit throws an OverflowException
    ''' rather than wrapping.
    ''' </summary>
    Dim m_lFilesFound As Integer
    Dim m_lFilesNotFound As Integer

    ''' <summary>
    ''' Both printing fields start as Nothing. Any code that reads paper or printer details must run
    ''' after they have been assigned.
    ''' </summary>
    Dim m_oPaperSize As Drawing.Printing.PaperSize
    Dim m_oPrinterSettings As Drawing.Printing.PrinterSettings

    ''' <summary>
    ''' This array is declared without bounds, so it is Nothing until it is assigned or ReDim'd.
    ''' Calling UBound, Length or For Each on it before then throws, so code that may run before a
    ''' file list exists must test it for Nothing first.
    ''' </summary>
    Dim m_sAllFileNames() As String
    ''' <summary>
    ''' This starts as Nothing. Concatenation with &amp; treats Nothing as an empty string, but
    ''' member calls such as .Length or .Trim on it throw until a value is assigned.
    ''' </summary>
    Dim m_sSplicedFileName As String

    ''' <summary>
    ''' Because these fields are declared WithEvents, any Handles clauses on them are attached when
    ''' an instance is assigned and detached from the previous instance when it is replaced or set
    ''' to Nothing. Assigning a new object is therefore enough to redirect the events, and no
    ''' RemoveHandler is needed.
    ''' </summary>
    Private WithEvents m_cDGV_to_XLS As clsDGV_to_XLS
    ''' <summary>
    ''' The same WithEvents rule applies here: a newly assigned instance takes over the Handles
    ''' clauses, and the old instance stops raising events into this form.
    ''' </summary>
    Private WithEvents m_cIonicZip As clsIonicZip


    Dim m_sPartsFromArg As String


    ''' <summary>
    ''' This is a compile-time constant, so it cannot be changed while the program runs. A different
    ''' count requires a rebuild, and every use in the assembly picks up the new value at that time.
    ''' </summary>
    Private Const m_iLoad_List_from_Excel_Auto__Restart_SW_After As Integer = 50
    ''' <summary>
    ''' This field stays Nothing until the first file is recorded. In Visual Basic, comparing it
    ''' with = treats Nothing and "" as equal, so an empty path and the unset state are
    ''' indistinguishable unless String.IsNullOrEmpty or Is Nothing is used deliberately.
    ''' </summary>
    Dim m_sLoad_List_from_Excel_Auto__Previous_Excel_File As String

    ''' <summary>
    ''' This container starts as Nothing and only holds whatever components are added to it.
    ''' Disposing it disposes those components, not the controls declared below.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Creates the batch and Excel helpers and gives the grids and boxes their starting state.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        m_cBatch = New clsBatch(Me)
        m_cExcel = New clsExcel

        ' Both file lists hold one column, read by the batch as "Path and File Name".
        UserDGV_DragDrop.DataGridView1.Columns.Add("Path and File Name", "Path and File Name")
        UserDGV1_SearchFolders.DataGridView1.Columns.Add("Path and File Name", "Path and File Name")
        UserDGV_DragDrop.DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        UserDGV1_SearchFolders.DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        UserDGV_DragDrop.AllowDrop = True
        FillPlotDevices()

        ResetInterface()
        tabAction_Changed(Nothing, Nothing)
        chkScaleToFit_CheckedChanged(Nothing, Nothing)
        chkConvert_ToPDF_CheckedChanged(Nothing, Nothing)
        chkExport_ToDWG_CheckedChanged(Nothing, Nothing)
        chkUseSizeSavedInDoc_CheckedChanged(Nothing, Nothing)
        optUseFolderLoadList_CheckedChanged(Nothing, Nothing)
        radReplace_Text__1Pair_CheckedChanged(Nothing, Nothing)
        radUseInitialFileLocationConvertion_CheckedChanged(Nothing, Nothing)
        FillBarCodeTypes()
    End Sub

    ''' <summary>
    ''' Puts the cursor, the status strip and the Exit button back to their idle state.
    ''' </summary>
    Friend Sub ResetInterface()
        Me.Cursor = Cursors.Default
        ToolStripStatusLabel1.Text = "Ready"
        ToolStripStatusLabel1.ForeColor = SystemColors.ControlText
        ToolStripStatusLabel1.BackColor = SystemColors.Control
        btnExit.Text = "Exit"
    End Sub

    ''' <summary>
    ''' Locks the choices while a batch runs.
    ''' </summary>
    Friend Sub DisableInterface()
        SetInterfaceEnabled(False)
    End Sub

    Friend Sub EnableInterface()
        SetInterfaceEnabled(True)
        tabAction_Changed(Nothing, Nothing)
    End Sub

    Private Sub SetInterfaceEnabled(ByVal bEnabled As Boolean)
        tabFileSelection.Enabled = bEnabled
        tabAction.Enabled = bEnabled
        grpSheetOptions.Enabled = bEnabled
        btnStartBatch.Enabled = bEnabled
        btnExit.Enabled = bEnabled
        btnOptions.Enabled = bEnabled
        btnr.Enabled = bEnabled
    End Sub

    ''' <summary>
    ''' The sheet options belong to the actions that work on drawing sheets.
    ''' </summary>
    Private Sub tabAction_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles tabAction.SelectedIndexChanged
        Select Case tabAction.SelectedTab.Text
            Case "Print", "Convert", "Replace Text"
                grpSheetOptions.Enabled = True
            Case Else
                grpSheetOptions.Enabled = False
        End Select
    End Sub

    Private Sub chkScaleToFit_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkScaleToFit.CheckedChanged
        txtScale.Enabled = Not chkScaleToFit.Checked
    End Sub

    Private Sub chkConvert_ToPDF_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkConvert_ToPDF.CheckedChanged
        chkConvert_Enable_3D_PDF.Enabled = chkConvert_ToPDF.Checked
        chkConvert_SaveSheetsToIndividualPDF.Enabled = chkConvert_ToPDF.Checked
    End Sub

    Private Sub chkExport_ToDWG_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkExport_ToDWG.CheckedChanged
        chkExport_ToDWG_Scale1To1.Enabled = chkExport_ToDWG.Checked
    End Sub

    ''' <summary>
    ''' A size saved in the document replaces the chosen media size.
    ''' </summary>
    Private Sub chkUseSizeSavedInDoc_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkUseSizeSavedInDoc.CheckedChanged
        lstMediaSizes.Enabled = Not chkUseSizeSavedInDoc.Checked
    End Sub

    Private Sub optUseFolderLoadList_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optUseFolderLoadList.CheckedChanged
        txtUseFolderListTab.Enabled = optUseFolderLoadList.Checked
        btnSelectFolderListTab.Enabled = optUseFolderLoadList.Checked
    End Sub

    ''' <summary>
    ''' One pair comes from its two boxes; several pairs come from an Excel file.
    ''' </summary>
    Private Sub radReplace_Text__1Pair_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radReplace_Text__1Pair.CheckedChanged
        grpReplace_Text__1Pair.Enabled = radReplace_Text__1Pair.Checked
        grpReplace_Text__Multiple_Pairs.Enabled = Not radReplace_Text__1Pair.Checked
    End Sub

    ''' <summary>
    ''' Replace changes and saves the documents, so its caption turns red as a warning.
    ''' </summary>
    Private Sub radReplace_Text__Replace_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radReplace_Text__Replace.CheckedChanged
        radReplace_Text__Replace.ForeColor = If(radReplace_Text__Replace.Checked, Color.Red, SystemColors.ControlText)
    End Sub

    Private Sub radUseInitialFileLocationConvertion_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radUseInitialFileLocationConvertion.CheckedChanged
        txtConvertedFileLocation.Enabled = Not radUseInitialFileLocationConvertion.Checked
        btnSelectConvertedFileLocation.Enabled = Not radUseInitialFileLocationConvertion.Checked
    End Sub

    ''' <summary>
    ''' Lets the user pick a folder, starting at the one in the box, and puts it into the box with
    ''' a trailing separator. False when the user cancels.
    ''' </summary>
    Private Function PickFolder(ByVal txt As TextBox) As Boolean
        FolderBrowserDialog1.SelectedPath = txt.Text
        If FolderBrowserDialog1.ShowDialog() <> DialogResult.OK Then Return False
        txt.Text = clsUtil.Path_FixTrailingSeparator(FolderBrowserDialog1.SelectedPath, "")
        Return True
    End Function

    ''' <summary>
    ''' Lets the user pick an Excel file into the box.
    ''' </summary>
    Private Sub PickExcelFile(ByVal txt As TextBox)
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.Filter = "Excel Files (*.xlsx;*.xls)|*.xlsx;*.xls;*.XLSX;*.XLS|All Files (*.*)|*.*"
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then txt.Text = OpenFileDialog1.FileName
    End Sub

    Private Sub btnSelectConvertedFileLocation_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelectConvertedFileLocation.Click
        PickFolder(txtConvertedFileLocation)
    End Sub

    Private Sub btnSelectZipFileLocation_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelectZipFileLocation.Click
        PickFolder(txtZipFileLocation)
    End Sub

    Private Sub btnExportFlatPatternUseFolder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExportFlatPatternUseFolder.Click
        PickFolder(txtExportFlatPatternUseFolder)
    End Sub

    Private Sub btnSaveConfig_UseFolder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveConfig_UseFolder.Click
        PickFolder(txtSaveConfig_UseFolder)
    End Sub

    Private Sub btnSaveConfigAsDrawings_UseFolder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveConfigAsDrawings_UseFolder.Click
        PickFolder(txtSaveConfigAsDrawings_UseFolder)
    End Sub

    Private Sub btnView_UseFolder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnView_UseFolder.Click
        PickFolder(txtView_UseFolder)
    End Sub

    Private Sub btnLoad_List_from_Excel_Auto__Select_Folder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLoad_List_from_Excel_Auto__Select_Folder.Click
        PickFolder(txtLoad_List_from_Excel_Auto__Select_Folder)
    End Sub

    Private Sub btnLoad_List_from_Excel_Auto__Select_Folder_Move_Excel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLoad_List_from_Excel_Auto__Select_Folder_Move_Excel.Click
        PickFolder(txtLoad_List_from_Excel_Auto__Move_Excel_After)
    End Sub

    Private Sub btnSelectFolderListTab_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelectFolderListTab.Click
        PickFolder(txtUseFolderListTab)
    End Sub

    Private Sub btnSelectExcelFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelectExcelFile.Click
        PickExcelFile(txtReadDataFromFile)
    End Sub

    Private Sub btnReplace_Text__Select_Source_ExcelFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReplace_Text__Select_Source_ExcelFile.Click
        PickExcelFile(txtReplace_Text__Select_Source_ExcelFile)
    End Sub

    Private Sub btnGenerate_Assembly__Select_Source_ExcelFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnGenerate_Assembly__Select_Source_ExcelFile.Click
        PickExcelFile(txtGenerate_Assembly__Select_Source_ExcelFile)
    End Sub

    ''' <summary>
    ''' Picks a folder and lists its SolidWorks documents, with its subfolders' when asked.
    ''' </summary>
    Private Sub btnSelectFolderSearchFoldersTab_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelectFolderSearchFoldersTab.Click
        If Not PickFolder(txtSelectFolderSearchFoldersTab) Then Exit Sub

        Me.Cursor = Cursors.WaitCursor
        Dim sFiles() As String = Directory.GetFiles(txtSelectFolderSearchFoldersTab.Text, "*",
            If(chkUseSubFolders.Checked, SearchOption.AllDirectories, SearchOption.TopDirectoryOnly))
        Array.Sort(sFiles)
        UserDGV1_SearchFolders.DataGridView1.Rows.Clear()
        For Each sFile As String In sFiles
            Select Case Path.GetExtension(sFile).ToUpper
                Case ".SLDPRT", ".SLDASM", ".SLDDRW"
                    UserDGV1_SearchFolders.DataGridView1.Rows.Add(sFile)
            End Select
        Next
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Adds the files to the Drag and Drop list.
    ''' </summary>
    Private Sub AddToDragDropList(ByVal sFiles As IEnumerable(Of String))
        For Each sFile As String In sFiles
            UserDGV_DragDrop.DataGridView1.Rows.Add(sFile)
        Next
    End Sub

    Private Sub UserDGV_DragDrop_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles UserDGV_DragDrop.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub UserDGV_DragDrop_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles UserDGV_DragDrop.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then AddToDragDropList(CType(e.Data.GetData(DataFormats.FileDrop), String()))
    End Sub

    Private Sub btnSelectFiles_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelectFiles.Click
        OpenFileDialog1.Multiselect = True
        OpenFileDialog1.Filter = "SolidWorks Files (*.sldprt;*.sldasm;*.slddrw)|*.sldprt;*.sldasm;*.slddrw;*.SLDPRT;*.SLDASM;*.SLDDRW|All Files (*.*)|*.*"
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then AddToDragDropList(OpenFileDialog1.FileNames)
    End Sub

    ''' <summary>
    ''' Adds the paths held as text in the clipboard, one per line.
    ''' </summary>
    Private Sub btnPaste_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPaste.Click
        AddToDragDropList(From sLine In Clipboard.GetText.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                          Where sLine.Trim <> "" Select sLine.Trim.Trim(""""c))
    End Sub

    ''' <summary>
    ''' Closes the program; while a batch runs (caption "Cancel") it only sets the caption back, and
    ''' the batch stops before its next file. A watched folder stops being watched at once.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExit.Click
        If btnExit.Text = "Cancel" Then
            btnExit.Text = "Exit"
            If Timer1.Enabled Then
                Timer1.Stop()
                ResetInterface()
                EnableInterface()
            End If
        Else
            Close()
        End If
    End Sub

    ''' <summary>
    ''' Shows or hides the options: files before SolidWorks restarts, and its path.
    ''' </summary>
    Private Sub btnOptions_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOptions.Click
        txtFileCountBeforeRestartSW.Parent.Visible = Not txtFileCountBeforeRestartSW.Parent.Visible
    End Sub

    ''' <summary>
    ''' The register button: shows the days left of the trial.
    ''' </summary>
    Private Sub btnr_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnr.Click
        t.InregClickuri()
        Dim r As New tfr()
        r.ShowDialog()
    End Sub

    Private Sub Image1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Image1.Click
        MsgBox(Application.ProductName & " " & Application.ProductVersion & " for SolidWorks " & m_iYearVersion.ToString)
    End Sub

    ''' <summary>
    ''' A click on a tip panel, on its picture or on its Hide label hides the panel.
    ''' </summary>
    Private Sub TableLayoutPanel1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TableLayoutPanel1.Click, PictureBox1.Click, lblHide1.Click
        TableLayoutPanel1.Visible = False
    End Sub

    Private Sub TableLayoutPanel2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TableLayoutPanel2.Click, PictureBox2.Click, lblHide2.Click
        TableLayoutPanel2.Visible = False
    End Sub

    Private Sub TableLayoutPanel3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TableLayoutPanel3.Click, PictureBox3.Click, lblHide3.Click
        TableLayoutPanel3.Visible = False
    End Sub

End Class
