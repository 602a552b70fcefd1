Imports System.IO
Imports LogDataNet

Partial Public Class Form1

    ''' <summary>
    ''' Reads the document list of the Load List from Excel source. Nothing when it cannot.
    ''' </summary>
    Private Function ReadCellsFromExcelFile() As DataTable
        Return ReadCellsFromExcelFile(txtReadDataFromFile.Text, txtReadSheetNumber.Text, txtReadLookUpColumn.Text, txtReadStartAtRow.Text,
                                      If(optUseFolderLoadList.Checked, txtUseFolderListTab.Text, ""), optDuplicatesYes.Checked)
    End Function

    ''' <summary>
    ''' Reads the column of the workbook's sheet from the start row to its first empty cell into a
    ''' "Path and File Name" table: each cell a full path, or a name joined to sFolder when that is
    ''' given; a name listed before is left out unless bDuplicates. Nothing, after a message, when
    ''' the workbook or the sheet cannot be had. The workbook stays open in m_cExcel.
    ''' </summary>
    Private Function ReadCellsFromExcelFile(ByVal sExcelFile As String, ByVal sSheetNumber As String, ByVal sColumn As String, ByVal sStartAtRow As String, ByVal sFolder As String, ByVal bDuplicates As Boolean) As DataTable
        If m_cExcel.ConnectToExcel(True, True, True, True) <> 1 Then
            MsgBox("Excel is not running! Open an Excel file and try again.")
            Return Nothing
        End If

        If Not m_cExcel.OpenWorkbook(sExcelFile) Then
            MsgBox("Cannot open the Excel file " & sExcelFile & "!")
            Return Nothing
        End If

        If Not m_cExcel.GetSheet(CShort(sSheetNumber), "") Then
            MsgBox("Specified sheet number not found! Check the Excel file and try again.")
            Return Nothing
        End If

        Dim sData() As String = Nothing
        m_cExcel.ReadColumn(sColumn, sData, CShort(sStartAtRow), 0)

        Dim dt As New DataTable
        dt.Columns.Add("Path and File Name", GetType(String))
        For i As Integer = 1 To UBound(sData)
            If bDuplicates Or Array.IndexOf(sData, sData(i)) = i Then dt.Rows.Add(If(sFolder = "", sData(i), Path.Combine(sFolder, sData(i))))
        Next
        Return dt
    End Function

    ''' <summary>
    ''' Marks each listed cell of the workbook with the outcome of its file, then saves it: green
    ''' when the file was found, red when not, counted in m_lFilesFound and m_lFilesNotFound. The
    ''' cells are read again with their duplicates, so list row i is sheet row "Start at Row" + i.
    ''' </summary>
    Private Sub MarkCellsInExcelFile(ByVal dtFiles As DataTable)
        Dim dtCells As DataTable = ReadCellsFromExcelFile(txtReadDataFromFile.Text, txtReadSheetNumber.Text, txtReadLookUpColumn.Text, txtReadStartAtRow.Text,
                                                          If(optUseFolderLoadList.Checked, txtUseFolderListTab.Text, ""), True)
        If dtCells Is Nothing Then Exit Sub

        For i As Integer = 0 To dtCells.Rows.Count - 1
            Dim bFound As Boolean = File.Exists(dtCells.Rows(i)("Path and File Name").ToString)
            If bFound Then m_lFilesFound += 1 Else m_lFilesNotFound += 1
            m_cExcel.MarkCell(txtReadLookUpColumn.Text, CInt(txtReadStartAtRow.Text) + i, bFound)
        Next
        m_cExcel.SaveWorkbook()
    End Sub

    ''' <summary>
    ''' Load List from Excel Auto: takes the next Excel file of the watched folder (not the one taken
    ''' last, which stays when it cannot be moved), reads its list, makes sure SolidWorks runs when
    ''' the action needs it, runs the action and moves the Excel file into the move-to folder.
    ''' SolidWorks is restarted once it has had m_iLoad_List_from_Excel_Auto__Restart_SW_After
    ''' documents. The timer rests while a file is processed; after a Cancel it stays off.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        Static iDocumentsSinceSWStart As Integer
        Timer1.Stop()

        Dim sExcelFile As String = Directory.GetFiles(txtLoad_List_from_Excel_Auto__Select_Folder.Text, "*.xls*") _
            .FirstOrDefault(Function(s) s <> m_sLoad_List_from_Excel_Auto__Previous_Excel_File)
        If sExcelFile IsNot Nothing Then
            m_sLoad_List_from_Excel_Auto__Previous_Excel_File = sExcelFile
            Dim dt As DataTable = ReadCellsFromExcelFile(sExcelFile, txtLoad_List_from_Excel_Auto__ReadSheetNumber.Text, txtLoad_List_from_Excel_Auto__ReadLookUpColumn.Text,
                                                         txtLoad_List_from_Excel_Auto__ReadStartAtRow.Text, "", radLoad_List_from_Excel_Auto__Duplicates.Checked)
            If dt IsNot Nothing Then
                m_cExcel.CloseWorkbook()

                If tabAction.SelectedTab.Text <> "Zip" Then
                    If iDocumentsSinceSWStart >= m_iLoad_List_from_Excel_Auto__Restart_SW_After AndAlso m_cBatch.Get_SW(m_iYearVersion) Then
                        m_cBatch.ExitApp()
                        iDocumentsSinceSWStart = 0
                    End If
                    If Not m_cBatch.Get_SW(m_iYearVersion) Then m_cBatch.CreateSW(m_iYearVersion)
                    iDocumentsSinceSWStart += dt.Rows.Count
                End If

                m_cBatch.dtFiles = dt
                Select Case tabAction.SelectedTab.Text
                    Case "Print" : m_cBatch.StartBatchPrint(Me)
                    Case "Convert" : m_cBatch.StartBatchConvert(Me)
                    Case "Zip" : m_cBatch.StartBatchZip(Me)
                    Case "Replace Text"
                        Dim sFindText() As String = {"", txtFindText.Text}
                        Dim sReplaceText() As String = {"", txtReplaceText.Text}
                        ' The pairs' workbook was found open when Start was pressed.
                        If Not radReplace_Text__1Pair.Checked AndAlso m_cExcel.ConnectToExcel(True, True, True, True) = 1 _
                            AndAlso m_cExcel.GetWorkbookAndActiveSheet(txtReplace_Text__Select_Source_ExcelFile.Text) _
                            AndAlso m_cExcel.GetSheet(CShort(txtReplace_Text__SheetNumber.Text), "") Then
                            m_cExcel.ReadColumn(txtReplace_Text__FindTextColumn.Text, sFindText, CShort(txtReplace_Text__StartAtRow.Text), 0)
                            m_cExcel.ReadColumn(txtReplace_Text__ReplaceTextColumn.Text, sReplaceText, CShort(txtReplace_Text__StartAtRow.Text), 0)
                        End If
                        m_cBatch.StartBatch_ReplaceText(Me, sFindText, sReplaceText)
                    Case "Export Flat Pattern" : m_cBatch.StartBatch_ExportFlatPattern(Me)
                    Case "Save Config. As Files" : m_cBatch.StartBatch_SaveConfigurationsAsFiles(Me)
                    Case "Save Config. As Drawings" : m_cBatch.StartBatch_SaveConfigurationsAsDrawings(Me)
                    Case "View" : m_cBatch.StartBatch_SaveViewToImageFile(Me)
                    Case "List Dependents" : m_cBatch.StartBatch_ListDependents(Me)
                    Case "List Mass Properties" : m_cBatch.StartBatch_List_Mass_Properties(Me)
                    Case "Export BOM" : m_cBatch.StartBatch_Export_BOM(Me)
                    Case "BOM" : m_cBatch.StartBatch_Generate_BOM(Me)
                    Case "Visibility" : m_cBatch.StartBatch_Visibility(Me)
                    Case "Notes" : m_cBatch.StartBatch_Notes()
                End Select

                Try
                    File.Move(sExcelFile, Path.Combine(txtLoad_List_from_Excel_Auto__Move_Excel_After.Text, Path.GetFileName(sExcelFile)))
                Catch ex As Exception
                    Logger.Error(ex, "", 0)
                End Try
            End If
        End If

        ' A Cancel pressed during the batch found the timer at rest: the window is given back here.
        If btnExit.Text = "Cancel" Then
            Timer1.Start()
        Else
            ResetInterface()
            EnableInterface()
        End If
    End Sub

End Class
