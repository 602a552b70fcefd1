' Exports the active document to PDF (optionally 3D), to the .sldlfp format and to STEP, and
' reports the current STEP protocol setting. Each export builds its target path from
' GetActiveDocumentFullName by swapping the extension. When a folder option is set, it joins the
' conversion folder and the file name by plain string concatenation, so that folder text must
' already end with a separator. For drawings, the PDF export picks sheets on the export data
' object before calling SaveAs. The save calls go through m_swModelDoc, and the export data comes
' from m_swApp.
Imports System.IO
Imports System.Runtime.InteropServices
Imports BatchPrintSW.SwConst

Partial Public Class SW_LateBind


#Region "Save As"
    ''' <summary>
    ''' Sheet flags are checked in order: active, all, then specified. If a drawing has none of them
    ''' set, SetSheets is never called and the export data keeps its own sheet defaults.
    ''' </summary>
    Public Function SaveToPDF3D(radActiveSheet As Boolean, radAllSheets As Boolean, radSpecifySheetNumber As Boolean, txtSpecifySheetNumber As String, chkConvert_SaveSheetsToIndividualPDF As Boolean, radUseFolderConvertion As Boolean, bUseFolder As Boolean, sConvertedFileLocation As String, bExportAs3D As Boolean) As Boolean

        Dim exportSetting As Object
        ' In the drawing branch this one export data object carries both the 3D flag and the sheet
        ' selection into every SaveAs call below.
        exportSetting = Me.m_swApp.GetExportFileData(swExportDataFileType_e.swExportPdfData)
        exportSetting.ExportAs3D = bExportAs3D
        Dim fileType As String
        fileType = ".pdf"

        Dim swDoc As Object
        Dim sFilePath As String
        Dim ErrorSaveAs As Integer
        Dim WarningSaveAs As Integer
        Dim SaveAsOK As Boolean
        Dim v_sheetName() As Object
        Dim oSheet As Object


        sFilePath = Me.GetActiveDocumentFullName()
        Dim sExt As String = System.IO.Path.GetExtension(sFilePath)

        ' ToUpper makes the match case-insensitive. Any other extension, such as a part or
        ' assembly, goes to the Else branch and exports as a whole document.
        If sExt.ToUpper = ".SLDDRW" Then
            'DRAWING
            If radActiveSheet Then
                'Only Active Sheet
                'Get active sheet name
                Dim v_activeSheet As Object = New String() {m_swModelDoc.GetCurrentSheet.GetName()}
                '' Export active sheet
                Dim status As Boolean = exportSetting.SetSheets(swExportDataSheetsToExport_e.swExportData_ExportCurrentSheet, v_activeSheet)


            ElseIf radAllSheets Then
                swDoc = Me.m_swModelDoc
                Dim v_sheetNames
                v_sheetNames = swDoc.GetSheetNames()
                '' Get number of sheets at last index
                Dim sheetCount As Integer
                ' UBound returns the last index, not a count. A drawing with three sheets gives
                ' sheetCount 2, and ReDim v_sheetName(2) holds three entries.
                sheetCount = UBound(v_sheetNames)

                'Iterate through all sheets and save into array
                ReDim v_sheetName(sheetCount)

                If Not chkConvert_SaveSheetsToIndividualPDF Then
                    '' Store sheet names in array
                    Dim iSheet As Integer
                    For iSheet = 0 To sheetCount
                        ' Each sheet is activated before its name is read, so the last sheet stays
                        ' active after the loop.
                        Dim status As Boolean = swDoc.ActivateSheet(v_sheetNames(iSheet))
                        oSheet = swDoc.GetCurrentSheet()
                        v_sheetName(iSheet) = oSheet.GetName()
                    Next

                    ' Export all sheets
                    Dim status1 As Boolean = exportSetting.SetSheets(swExportDataSheetsToExport_e.swExportData_ExportSpecifiedSheets, v_sheetName)
                Else

                    '*******SHEETS
                    If radUseFolderConvertion Then
                        ' This path uses radUseFolderConvertion rather than bUseFolder, and the
                        ' function exits below before bUseFolder is ever read.
                        sFilePath = sConvertedFileLocation & System.IO.Path.GetFileName(sFilePath)
                    End If
                    ' sFilePath becomes folder plus base name with no extension, e.g.
                    ' C:\out\Plate.SLDDRW gives C:\out\Plate, then C:\out\Plate_Sheet1.pdf per
                    ' sheet.
                    sFilePath = clsUtil.Path_FixTrailingSeparator(System.IO.Path.GetDirectoryName(sFilePath), "") & System.IO.Path.GetFileNameWithoutExtension(sFilePath)

                    '' Store sheet names in array
                    Dim iSheet As Integer
                    For iSheet = 0 To sheetCount
                        Dim status As Boolean = swDoc.ActivateSheet(v_sheetNames(iSheet))
                        oSheet = swDoc.GetCurrentSheet()
                        v_sheetName(iSheet) = oSheet


                        Dim v_activeSheet(0) As String
                        v_activeSheet(0) = m_swModelDoc.GetCurrentSheet.GetName()
                        Dim v_sheetToExport As Object = v_activeSheet
                        '' Export active sheet
                        Dim status2 As Boolean = exportSetting.SetSheets(swExportDataSheetsToExport_e.swExportData_ExportCurrentSheet, v_sheetToExport)
                        ' Each pass activates one sheet, limits the export to it and writes a
                        ' separate file, so a sheet named Sheet2 becomes C:\out\Plate_Sheet2.pdf.
                        ' The SaveAs results are not checked, and the function returns True after
                        ' the loop whatever they were.
                        m_swModelDoc.Extension.SaveAs(sFilePath & "_" & v_activeSheet(0) & fileType, swSaveAsVersion_e.swSaveAsCurrentVersion, swConst.swSaveAsOptions_e.swSaveAsOptions_Silent, exportSetting, ErrorSaveAs, WarningSaveAs)

                    Next
                    '*********

                    SaveToPDF3D = True
                    Exit Function
                End If


            ElseIf radSpecifySheetNumber Then
                Dim v_sheetNames

                '' Activate sheet for export
                swDoc = Me.m_swModelDoc
                v_sheetNames = swDoc.GetSheetNames()
                '' Get number of sheets at last index
                Dim sheetCount As Integer
                sheetCount = UBound(v_sheetNames)

                '' Iterate through all sheets and save into array
                ReDim v_sheetName(sheetCount)

                '' Activate the requested sheet
                Dim iSheet As Integer
                For iSheet = 0 To sheetCount
                    ' The text is a 1-based sheet number, so "2" activates index 1. CInt throws on
                    ' non-numeric text. A number outside 1 to sheetCount+1 activates nothing, and
                    ' the sheet already active gets exported.
                    If iSheet = CInt(txtSpecifySheetNumber) - 1 Then
                        Dim status As Boolean = swDoc.ActivateSheet(v_sheetNames(iSheet))
                        Exit For
                    End If
                Next

                'Get sheet name
                Dim v_activeSheet As Object = New String() {m_swModelDoc.GetCurrentSheet.GetName()}
                '' Export active sheet
                Dim status2 As Boolean = exportSetting.SetSheets(swExportDataSheetsToExport_e.swExportData_ExportCurrentSheet, v_activeSheet)
            End If

            ' The extension is replaced before the folder join, so only the file name with .pdf is
            ' appended to sConvertedFileLocation.
            sFilePath = System.IO.Path.ChangeExtension(sFilePath, fileType)
            If bUseFolder Then
                sFilePath = sConvertedFileLocation & System.IO.Path.GetFileName(sFilePath)
            End If
            SaveAsOK = m_swModelDoc.Extension.SaveAs(sFilePath, swSaveAsVersion_e.swSaveAsCurrentVersion, swConst.swSaveAsOptions_e.swSaveAsOptions_Silent, exportSetting, ErrorSaveAs, WarningSaveAs)
            ' If the first save reports failure, the same file is retried with the 3D flag
            ' inverted.
            If Not SaveAsOK Then
                exportSetting.ExportAs3D = Not bExportAs3D
                SaveAsOK = m_swModelDoc.Extension.SaveAs(sFilePath, swSaveAsVersion_e.swSaveAsCurrentVersion, swConst.swSaveAsOptions_e.swSaveAsOptions_Silent, exportSetting, ErrorSaveAs, WarningSaveAs)
            End If

            ' This check on disk covers a save that reported success but wrote nothing. The flag
            ' is set to Not bExportAs3D again, so this attempt uses the same setting as the retry
            ' above.
            If Not File.Exists(sFilePath) Then
                exportSetting.ExportAs3D = Not bExportAs3D

                SaveAsOK = m_swModelDoc.Extension.SaveAs(sFilePath, swSaveAsVersion_e.swSaveAsCurrentVersion, swConst.swSaveAsOptions_e.swSaveAsOptions_Silent, exportSetting, ErrorSaveAs, WarningSaveAs)

            End If

            ' The result is the outcome of the last SaveAs call made, not whether the file exists.
            SaveToPDF3D = SaveAsOK

        Else '(*Routine not in Assembly)
            sFilePath = Path.ChangeExtension(sFilePath, fileType)

            If bUseFolder Then
                sFilePath = sConvertedFileLocation & System.IO.Path.GetFileName(sFilePath)
            End If

            ' A fresh export data object is used here, so no sheet selection applies and only the
            ' 3D flag is set.
            exportSetting = Me.m_swApp.GetExportFileData(swExportDataFileType_e.swExportPdfData)
            exportSetting.ExportAs3D = bExportAs3D
            SaveAsOK = m_swModelDoc.Extension.SaveAs(sFilePath, swSaveAsVersion_e.swSaveAsCurrentVersion, swConst.swSaveAsOptions_e.swSaveAsOptions_Silent, exportSetting, ErrorSaveAs, WarningSaveAs)
            SaveToPDF3D = SaveAsOK
        End If

    End Function

    Public Function SaveToPDF3DOLD(oForm1 As Form1, bUseFolder As Boolean, sConvertedFileLocation As String, bExportAs3D As Boolean) As Boolean
        Dim sExt As String = ""

        Return sExt

    End Function

    ''' <summary>
    ''' Wraps each element in a DispatchWrapper so COM calls receive the elements as IDispatch
    ''' references. An empty array gives GetUpperBound(0) = -1, ReDim result(-1) makes an empty
    ''' array, and the loop body never runs.
    ''' </summary>
    Public Function ObjectArrayToDispatchWrapperArray(Objects As Object()) As DispatchWrapper()
        Dim High As Integer
        Dim result As DispatchWrapper()
        Dim index As Integer
        High = Objects.GetUpperBound(0)
        ReDim result(High)
        For index = 0 To High
            result(index) = New DispatchWrapper(Objects(index))
        Next
        ObjectArrayToDispatchWrapperArray = result
    End Function

    ''' <summary>
    ''' The new extension decides the export format. Passing the current version and no options
    ''' keeps defaults, and the file goes beside the source.
    ''' </summary>
    Public Function SaveToSLDLFP() As Boolean

        Dim sdocType As String
        sdocType = ".sldlfp"

        Dim sFilePath As String

        Dim errors As Integer
        Dim warnings As Integer

        sFilePath = Me.GetActiveDocumentFullName()
        sFilePath = System.IO.Path.ChangeExtension(sFilePath, sdocType)
        ' The errors and warnings codes filled in by SaveAs4 are discarded, so a caller sees only
        ' the Boolean.
        SaveToSLDLFP = m_swModelDoc.SaveAs4(sFilePath, swSaveAsVersion_e.swSaveAsCurrentVersion, 0, errors, warnings)

    End Function

    ''' <summary>
    ''' The parameters have no declared type, so they arrive as Object. bUseFolder = True and the +
    ''' join are therefore resolved at run time.
    ''' </summary>
    Public Function SaveToSLDLFP(bUseFolder, sConvertedFileLocation) As Boolean

        Dim sdocType As String
        sdocType = ".sldlfp"

        Dim sFilePath As String

        Dim errors As Integer
        Dim warnings As Integer

        sFilePath = Me.GetActiveDocumentFullName()
        sFilePath = System.IO.Path.ChangeExtension(sFilePath, sdocType)

        If bUseFolder = True Then
            ' The extension is already swapped, so for example C:\out\ plus Plate.sldlfp gives
            ' C:\out\Plate.sldlfp.
            sFilePath = sConvertedFileLocation + System.IO.Path.GetFileName(sFilePath)
        End If

        SaveToSLDLFP = m_swModelDoc.SaveAs4(sFilePath, swSaveAsVersion_e.swSaveAsCurrentVersion, 0, errors, warnings)

    End Function

    ''' <summary>
    ''' Reading this property can connect to the application or start it. Get_SW is tried first,
    ''' then CreateSW after DoEvents. If both fail, a message box is shown and an empty string is
    ''' returned.
    ''' </summary>
    Public ReadOnly Property GetSTEP_Settings() As String
        Get
            Dim sResult As String = String.Empty

            'Read current settings
            If Not Get_SW(True) Then
                Application.DoEvents()
                If Not CreateSW(True) Then
                    MsgBox("Cannot connect to SolidWorks!" & vbCrLf & "Verify that it is installed and that enough memory is available.", MsgBoxStyle.OkOnly)
                    Return sResult
                End If
            End If

            If Not m_swApp Is Nothing Then
                Try
                    ' Any exception while reading the preference is swallowed, which leaves only
                    ' this heading and the footer. A stored value of 214 would read "STEP AP214
                    ' format".
                    sResult = "Current STEP Settings:"

                    sResult += "" & vbCrLf & "STEP version number = STEP AP" & m_swApp.GetUserPreferenceIntegerValue(swConst.swUserPreferenceIntegerValue_e.swStepAP).ToString & " format"
                Catch ex As Exception
                End Try

                ' The footer is added whenever m_swApp exists, even if the preference read failed.
                sResult += vbCrLf & vbCrLf & "Use SolidWorks to change this setting."
            End If

            Return sResult
        End Get
    End Property

    Public Function SaveToSTEP() As Boolean

        Dim sdocType As String
        sdocType = ".step"

        Dim sFilePath As String

        Dim errors As Integer
        Dim warnings As Integer

        sFilePath = Me.GetActiveDocumentFullName()
        sFilePath = System.IO.Path.ChangeExtension(sFilePath, sdocType)
        ' The .step extension passed to SaveAs4 selects the STEP format, and options 0 leaves the
        ' export at the application's current STEP settings, the ones the property above reports.
        SaveToSTEP = m_swModelDoc.SaveAs4(sFilePath, swSaveAsVersion_e.swSaveAsCurrentVersion, 0, errors, warnings)

    End Function

    Public Function SaveToSTEP(bUseFolder, sConvertedFileLocation) As Boolean

        Dim sdocType As String
        sdocType = ".step"

        Dim sFilePath As String

        Dim errors As Integer
        Dim warnings As Integer

        sFilePath = Me.GetActiveDocumentFullName()
        sFilePath = System.IO.Path.ChangeExtension(sFilePath, sdocType)

        If bUseFolder = True Then
            ' The same concatenation rule applies here: the folder text must end with a separator,
            ' or it merges with the file name.
            sFilePath = sConvertedFileLocation + System.IO.Path.GetFileName(sFilePath)
        End If

        SaveToSTEP = m_swModelDoc.SaveAs4(sFilePath, swSaveAsVersion_e.swSaveAsCurrentVersion, 0, errors, warnings)

    End Function
#End Region

End Class
