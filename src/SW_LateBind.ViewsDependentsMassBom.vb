' Drives a SolidWorks document through late-bound calls on m_swModelDoc and m_swApp to save named
' views as JPEG or TIF images, list a file's dependencies, write mass properties into a DataRow
' and copy BOM table annotations into a results DataTable. Every method except the dependency
' lookups works on whatever document m_swModelDoc holds, so the caller must open and activate the
' target model first. Results go into caller-supplied DataTables or rows, with fixed leading
' columns for path, status and time. Errors are caught inside each method, which then returns
' False; most log the message, while Export_BOM stores the exception in its Result.
Imports System.IO
Imports System.Runtime.InteropServices

Imports LogDataNet


Partial Public Class SW_LateBind
#Region "Member Variables"
#End Region

#Region "Exel"

#Region " Part/Assembly/Drawing"

    ''' <summary>
    ''' Shows each flagged standard view in turn and saves it through PrepareToSaveAs, adding a
    ''' suffix such as "_Iso" or "_Front" to the base name. A failed save only clears bRet, so the
    ''' remaining views are still attempted. If no view is flagged, nothing is saved and the result
    ''' is True.
    ''' </summary>
    Public Function SaveViewToImageFile(ByVal chkForceRebuild As Boolean, ByVal chkIso As Boolean, ByVal chkFront As Boolean, ByVal chkTop As Boolean, ByVal chkBottom As Boolean, ByVal chkLeft As Boolean, ByVal chkRight As Boolean, ByVal chkBack As Boolean, ByVal chkView_JPEG As Boolean, ByVal chkView_TIF As Boolean, ByVal sNewPathAndFileNameNoEXT As String) As Boolean
        Try
            Dim bRet As Boolean = True
            ' A plain rebuild always runs before any view is shown, and the heavier ForceRebuild
            ' runs only when the caller asks for it.
            m_swModelDoc.EditRebuild3()
            If chkForceRebuild Then
                ForceRebuild()
            End If

            If chkIso Then
                m_swModelDoc.ShowNamedView2("*Isometric", -1)
                If PrepareToSaveAs(chkView_JPEG, chkView_TIF, sNewPathAndFileNameNoEXT & "_Iso") = False Then
                    bRet = False
                End If
            End If

            If chkFront Then
                m_swModelDoc.ShowNamedView2("*Front", -1)
                If PrepareToSaveAs(chkView_JPEG, chkView_TIF, sNewPathAndFileNameNoEXT & "_Front") = False Then
                    bRet = False
                End If
            End If

            If chkTop Then
                m_swModelDoc.ShowNamedView2("*Top", -1)
                If PrepareToSaveAs(chkView_JPEG, chkView_TIF, sNewPathAndFileNameNoEXT & "_Top") = False Then
                    bRet = False
                End If
            End If

            If chkBottom Then
                m_swModelDoc.ShowNamedView2("*Bottom", -1)
                If PrepareToSaveAs(chkView_JPEG, chkView_TIF, sNewPathAndFileNameNoEXT & "_Bottom") = False Then
                    bRet = False
                End If
            End If

            If chkLeft Then
                m_swModelDoc.ShowNamedView2("*Left", -1)
                If PrepareToSaveAs(chkView_JPEG, chkView_TIF, sNewPathAndFileNameNoEXT & "_Left") = False Then
                    bRet = False
                End If
            End If

            If chkRight Then
                m_swModelDoc.ShowNamedView2("*Right", -1)
                If PrepareToSaveAs(chkView_JPEG, chkView_TIF, sNewPathAndFileNameNoEXT & "_Right") = False Then
                    bRet = False
                End If
            End If

            If chkBack Then
                m_swModelDoc.ShowNamedView2("*Back", -1)
                If PrepareToSaveAs(chkView_JPEG, chkView_TIF, sNewPathAndFileNameNoEXT & "_Back") = False Then
                    bRet = False
                End If
            End If

            SaveViewToImageFile = bRet
        Catch ex As Exception
            ' Only the message text is logged, and the caller sees just False with no partial
            ' results, even when some views were already saved.
            BatchPrintSW.Base.clsLogToFile.WriteToErrorLog(BatchPrintSW.Base.clsLogToFile.Title.Exception, ex.Message, "")
            SaveViewToImageFile = False
        End Try
    End Function

    Public Function SaveViewToImageFileOLD(ByVal oForm1 As Form1, ByVal sNewPathAndFileNameNoEXT As String) As Boolean

        SaveViewToImageFileOLD = True
    End Function

    ''' <summary>
    ''' Saves the view currently shown on m_swModelDoc, so callers must call ShowNamedView2 first.
    ''' With both format flags False, nothing is written and the result is True.
    ''' </summary>
    Private Function PrepareToSaveAs(ByVal chkView_JPEG As Boolean, ByVal chkView_TIF As Boolean, ByVal sNewPathAndFileNameNoEXT As String) As Boolean
        Dim sNewPathAndFileName As String
        Dim bRet As Boolean = True

        ' Zooming here, after the view change, frames the model in each orientation before its
        ' image is taken.
        m_swModelDoc.ViewZoomtofit2()

        If chkView_JPEG = True Then
            ' The file name is worked out separately for each extension, so the JPEG and TIF of
            ' one view each get their own result from Find_Unique_FileName.
            sNewPathAndFileName = clsUtil.Find_Unique_FileName(sNewPathAndFileNameNoEXT, ".jpg")
            If SaveAs(m_swModelDoc, sNewPathAndFileName, ".jpg") = False Then
                bRet = False
            End If
        End If

        ' A JPEG failure has already cleared bRet but does not stop the TIF attempt, so the result
        ' is True only if every requested format saved.
        If chkView_TIF = True Then
            sNewPathAndFileName = clsUtil.Find_Unique_FileName(sNewPathAndFileNameNoEXT, ".tif")
            If SaveAs(m_swModelDoc, sNewPathAndFileName, ".tif") = False Then
                bRet = False
            End If
        End If

        PrepareToSaveAs = bRet

    End Function

    Private Function PrepareToSaveAsOLD(ByVal oForm1 As Form1, ByVal sNewPathAndFileNameNoEXT As String) As Boolean

        PrepareToSaveAsOLD = True
    End Function

    ''' <summary>
    ''' Adds one row per dependency to dtFiles_Results in the form path, "Read OK.", time, then the
    ''' three entries returned for that dependency. The traverse flag is passed through unchanged,
    ''' so the caller decides whether nested references are listed.
    ''' </summary>
    Public Function ListDependents(ByVal chkListDependents_Traverseflag As Boolean, ByVal sPathAndFileName As String, ByRef dtFiles_Results As DataTable) As Boolean
        Try
            Dim vDependencies
            Dim i As Long

            'IMPORTANT NOTE: as of SOLIDWORKS 2008 SP02 GetDocumentDependencies
            'does not work and sometimes hangs up (if specifying .sldasm as with CUBE EXPLORER).
            'so instead, call GetDocumentDependencies2 with the following, top level parameters:
            'Pathname
            'Traverse tree
            'Return path
            'Top level only (supported only in 2014 and higher.) 
            vDependencies = m_swApp.GetDocumentDependencies2(sPathAndFileName, chkListDependents_Traverseflag, True, True)
            ' A file with no dependencies still counts as success and gets a single "No
            ' dependencies" row, so each file read shows up in the results.
            If vDependencies Is Nothing Then
                dtFiles_Results.Rows.Add(sPathAndFileName, "Read OK.", Now(), "No dependencies", "", "")
                Return True
            End If

            ' Each dependency takes three consecutive entries in vDependencies. The end value is a Double that
            ' VB rounds to Long, so for 6 entries UBound is 5, (5 - 1) / 3 = 1.33 rounds to 1, and
            ' i runs 0..1, reading indices 0..5.
            For i = 0 To (UBound(vDependencies) - 1) / 3
                ' With only 3 entries, UBound is 2, (2 - 1) / 3 = 0.33 rounds to 0, and the single
                ' iteration reads indices 0, 1 and 2.
                dtFiles_Results.Rows.Add(sPathAndFileName, "Read OK.", Now(), vDependencies(3 * i), vDependencies(3 * i + 1), vDependencies(3 * i + 2))
            Next
            Return True
        Catch ex As Exception
            BatchPrintSW.Base.clsLogToFile.WriteToErrorLog(BatchPrintSW.Base.clsLogToFile.Title.Exception, ex.Message, "")
            Return False
        End Try
    End Function

    Public Function ListDependentsOLD(ByVal oForm1 As Form1, ByVal sPathAndFileName As String, ByRef dtFiles_Results As DataTable) As Boolean

        ListDependentsOLD = True
    End Function

    ''' <summary>
    ''' Reads mass properties of the open model into named columns of drFile, which must already
    ''' exist in its table, and records the calculation status.
    ''' </summary>
    Public Function List_Mass_Properties(ByVal chkIncludeMassPropertiesOfHiddenBodies As Boolean, ByRef drFile As DataRow) As Boolean
        Try
            Dim objExt As Object
            Dim arrRet
            Dim nCalcStatus As Integer

            objExt = m_swModelDoc.Extension
            ' This is set before GetMassProperties so that the calculation below honours the
            ' caller's choice about hidden bodies.
            objExt.IncludeMassPropertiesOfHiddenBodies() = chkIncludeMassPropertiesOfHiddenBodies

            arrRet = objExt.GetMassProperties(1, nCalcStatus)

            ' SldWorks API help from Dassault Systems asking us to check for nothing, or null here.
            If Not (arrRet Is Nothing) Then
                ' The returned array is read by fixed position: indices 0 to 2 are the centre of
                ' mass, 3 volume, 4 surface area, 5 mass and 6 to 11 the moments, as the column
                ' names state.
                drFile("Center Of Mass X (m)") = arrRet(0)
                drFile("Center Of Mass Y (m)") = arrRet(1)
                drFile("Center Of Mass Z (m)") = arrRet(2)
                drFile("Volume (m^3)") = arrRet(3)
                drFile("Surface area (m^2)") = arrRet(4)
                drFile("Mass (kg)") = arrRet(5)
                drFile("momXX (kg*m^2)") = arrRet(6)
                drFile("momYY (kg*m^2)") = arrRet(7)
                drFile("momZZ (kg*m^2)") = arrRet(8)
                drFile("momXY (kg*m^2)") = arrRet(9)
                drFile("momZX (kg*m^2)") = arrRet(10)
                drFile("momYZ (kg*m^2)") = arrRet(11)
            End If

            ' Any status other than 0, 1 or 2 leaves the Status column as it was. A null array
            ' with status 0 still writes "OK." without filling the property columns.
            If nCalcStatus = 0 Then
                drFile("Status") = "OK."
            ElseIf nCalcStatus = 1 Then
                drFile("Status") = "Calc. failed for an unknown reason."
            ElseIf nCalcStatus = 2 Then
                drFile("Status") = "No body in the model"
            End If

            ' True means only that no exception was thrown; the calculation outcome is reported
            ' through the Status column.
            Return True
        Catch ex As Exception
            BatchPrintSW.Base.clsLogToFile.WriteToErrorLog(BatchPrintSW.Base.clsLogToFile.Title.Exception, ex.Message, "")
            Return False
        End Try
    End Function

    Public Function List_Mass_PropertiesOLD(ByRef drFile As DataRow) As Boolean

        List_Mass_PropertiesOLD = True
    End Function

    ''' <summary>
    ''' Finds BOM features in the open document and copies the first table annotation of each into
    ''' dtFiles_Results. The extension test uses ToUpper, so ".sldasm" and ".SLDASM" are treated
    ''' alike. Exceptions are passed back through cResult.exception instead of being logged.
    ''' </summary>
    Public Function Export_BOM(ByRef drFile As DataRow, ByRef dtFiles_Results As DataTable, ByRef cResult As Result) As Boolean
        Try
            Dim numBOMS As Long = 0

            Dim nFeaturesToScan As Integer
            Dim objFeature As Object
            Dim objSubFeature As Object
            Dim objAnn As Object

            If Path.GetExtension(drFile("Path and File Name").ToString).ToUpper = ".SLDASM" Then
                nFeaturesToScan = 3
            ElseIf Path.GetExtension(drFile("Path and File Name").ToString).ToUpper = ".SLDDRW" Then
                nFeaturesToScan = 6
            End If

            ' Top-level features are walked with GetNextFeature, one step per loop pass. When the
            ' chain ends early, the remaining passes do nothing.
            objFeature = m_swModelDoc.FirstFeature
            ' Only the first nFeaturesToScan top-level features are visited: 3 for assemblies, 6 for
            ' drawings. Any other extension leaves nFeaturesToScan at 0, so the loop is skipped and a "No
            ' BOM." row is written.
            For i As Integer = 1 To nFeaturesToScan
                If Not objFeature Is Nothing Then
                    If Path.GetExtension(drFile("Path and File Name").ToString).ToUpper = ".SLDASM" Then
                        ' In an assembly the BOM is looked for among the sub-features of each
                        ' scanned top-level feature, not in the top-level features themselves.
                        If Not objFeature.GetFirstSubFeature Is Nothing Then
                            objSubFeature = objFeature.GetFirstSubFeature
                            While Not objSubFeature Is Nothing
                                If objSubFeature.GetTypeName = "BomFeat" Then
                                    ' Only annotation index 0 of each BOM feature is exported, so
                                    ' a BOM feature holding several tables gives one table's rows.
                                    objAnn = objSubFeature.GetSpecificFeature2.GetTableAnnotations()(0)
                                    numBOMS = numBOMS + 1
                                    Add_TableAnnotation_To_DataTable(drFile, objAnn, dtFiles_Results)
                                End If
                                objSubFeature = objSubFeature.GetNextSubFeature
                            End While
                        End If
                    Else
                        ' For a drawing the top-level features are checked directly, without
                        ' looking at their sub-features.
                        If objFeature.GetTypeName = "BomFeat" Then
                            objAnn = objFeature.GetSpecificFeature2.GetTableAnnotations()(0)
                            numBOMS = numBOMS + 1
                            Add_TableAnnotation_To_DataTable(drFile, objAnn, dtFiles_Results)
                        End If
                    End If
                    objFeature = objFeature.GetNextFeature
                End If
            Next


            ' A file with no BOM still gets one row holding its path, "No BOM." and the time, and
            ' its table columns stay empty.
            If numBOMS = 0 Then
                Dim drAdd As DataRow

                drAdd = dtFiles_Results.Rows.Add
                drAdd.Item(0) = drFile("Path and File Name").ToString
                drAdd.Item(1) = "No BOM."
                drAdd.Item(2) = Now()
            End If

            Return True
        Catch ex As Exception
            ' The caller must read cResult to learn why False was returned, as nothing is written
            ' to a log here.
            cResult.exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Performs the same feature scan and BOM export as Export_BOM, but reports errors through
    ''' Logger.Error and takes no Result argument.
    ''' </summary>
    Public Function Export_BOMold(ByRef drFile As DataRow, ByRef dtFiles_Results As DataTable) As Boolean
        Try
            Dim numBOMS As Long = 0

            Dim nFeaturesToScan As Integer
            Dim objFeature As Object
            Dim objSubFeature As Object
            Dim objAnn As Object

            If Path.GetExtension(drFile("Path and File Name").ToString).ToUpper = ".SLDASM" Then
                nFeaturesToScan = 3
            ElseIf Path.GetExtension(drFile("Path and File Name").ToString).ToUpper = ".SLDDRW" Then
                nFeaturesToScan = 6
            End If

            objFeature = m_swModelDoc.FirstFeature
            For i As Integer = 1 To nFeaturesToScan
                If Not objFeature Is Nothing Then
                    If Path.GetExtension(drFile("Path and File Name").ToString).ToUpper = ".SLDASM" Then
                        If Not objFeature.GetFirstSubFeature Is Nothing Then
                            objSubFeature = objFeature.GetFirstSubFeature
                            While Not objSubFeature Is Nothing
                                If objSubFeature.GetTypeName = "BomFeat" Then
                                    objAnn = objSubFeature.GetSpecificFeature2.GetTableAnnotations()(0)
                                    numBOMS = numBOMS + 1
                                    Add_TableAnnotation_To_DataTable(drFile, objAnn, dtFiles_Results)
                                End If
                                objSubFeature = objSubFeature.GetNextSubFeature
                            End While
                        End If
                    Else
                        If objFeature.GetTypeName = "BomFeat" Then
                            objAnn = objFeature.GetSpecificFeature2.GetTableAnnotations()(0)
                            numBOMS = numBOMS + 1
                            Add_TableAnnotation_To_DataTable(drFile, objAnn, dtFiles_Results)
                        End If
                    End If
                    objFeature = objFeature.GetNextFeature
                End If
            Next


            If numBOMS = 0 Then
                Dim drAdd As DataRow

                drAdd = dtFiles_Results.Rows.Add
                drAdd.Item(0) = drFile("Path and File Name").ToString
                drAdd.Item(1) = "No BOM."
                drAdd.Item(2) = Now()
            End If

            Return True
        Catch ex As Exception
            Logger.Error(ex, "", 0)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Appends every row of a table annotation to dtFiles_Results. Columns 0 to 2 hold path, status
    ''' and time, and table column ii goes to DataTable column ii + 3. The DataTable is widened as
    ''' needed so that it fits the widest table seen so far.
    ''' </summary>
    Private Sub Add_TableAnnotation_To_DataTable(ByVal drFile As DataRow, ByVal swTableAnn As Object, ByVal dtFiles_Results As DataTable)
        ' Exactly three columns means no table has been added yet. A first table with 4 columns
        ' adds columns named "1" to "4", giving 7 in total.
        If dtFiles_Results.Columns.Count = 3 Then
            For c As Integer = 1 To swTableAnn.ColumnCount
                dtFiles_Results.Columns.Add(c.ToString, GetType(System.String))
            Next
        End If

        'Padding of columns. Go in if this table has more columns than ones already encountered. This happens when processing 2nd table with more columns than existing.
        If dtFiles_Results.Columns.Count < swTableAnn.ColumnCount + 3 Then
            ' A later 6-column table against 7 columns gives 7 < 9, so c runs from 8 to 9 and adds
            ' columns "5" and "6". A narrower table adds nothing and leaves its extra cells empty.
            For c As Integer = dtFiles_Results.Columns.Count + 1 To swTableAnn.ColumnCount + 3
                dtFiles_Results.Columns.Add((c - 3).ToString, GetType(System.String))
            Next
        End If


        'To handle merged cells, as taken care of by COM API (VBA) automatically, using SolidWorks.Interop.sldworks namespace, 
        Dim nMaxRow As Integer = swTableAnn.RowCount - 1
        ' Rows start at 0, so the table's header rows are copied along with the data rows.
        Dim drAdd As DataRow

        For i As Integer = 0 To nMaxRow Step 1
            drAdd = dtFiles_Results.Rows.Add

            For ii As Integer = 0 To swTableAnn.ColumnCount - 1 Step 1
                ' Path, status and time are filled only on a table's first row; the rows after it
                ' leave these three columns empty.
                If i = 0 Then 'i=0 condition is checked each loop, oh well. Never mind for now. 
                    drAdd(0) = drFile("Path and File Name").ToString
                    drAdd(1) = "Read OK."
                    drAdd(2) = Now()
                End If
                ' Text is read cell by cell for the current row and column, and its value is
                ' stored as the string column's content.
                drAdd(ii + 3) = swTableAnn.Text(i, ii) 'To handle merged cells, as taken automatic care of by COM API (VBA), using SolidWorks.Interop.sldworks namespace, 
            Next
        Next
    End Sub

    ''' <summary>
    ''' Builds a pending selection list: each row starts with a Boolean, then the file path,
    ''' "Pending." and two further values. The traverse flag is read directly from the form's
    ''' checkbox.
    ''' </summary>
    Public Function FileSelection_List_Dependents(ByRef oForm1 As Form1, ByVal sPathAndFileName As String, ByRef dtFiles_Results As DataTable) As Boolean
        Try
            Dim vDependencies
            Dim i As Long

            'IMPORTANT NOTE: as of SOLIDWORKS 2008 SP02 GetDocumentDependencies
            'does not work and sometimes hangs up (if specifying .sldasm as with CUBE EXPLORER).
            'so instead, call GetDocumentDependencies2 with the following, top level parameters:
            'Pathname
            'Traverse tree
            'Return path
            'Top level only (supported only in 2014 and higher.) 
            With oForm1.chkListDependents_Traverseflag
                ' The two True arguments match the return-path and top-level-only settings named
                ' in the comment above.
                vDependencies = m_swApp.GetDocumentDependencies2(sPathAndFileName, .Checked, True, True)
            End With
            ' This row's Boolean is False, while every row added below has True.
            If vDependencies Is Nothing Then
                dtFiles_Results.Rows.Add(False, sPathAndFileName, "Pending.", "No dependencies", "")
                Return True
            End If

            ' A row for the document itself comes before its dependencies. It takes its title from
            ' m_swModelDoc while using sPathAndFileName for the path, so the open model should be
            ' the file being listed.
            dtFiles_Results.Rows.Add(True, sPathAndFileName, "Pending.", m_swModelDoc.GetTitle, sPathAndFileName)
            ' Only the first two of each three entries are kept. With 9 entries, UBound is 8, (8 -
            ' 1) / 3 = 2.33 rounds to 2, and i runs 0 to 2.
            For i = 0 To (UBound(vDependencies) - 1) / 3
                dtFiles_Results.Rows.Add(True, sPathAndFileName, "Pending.", vDependencies(3 * i), vDependencies(3 * i + 1))
            Next
            Return True
        Catch ex As Exception
            BatchPrintSW.Base.clsLogToFile.WriteToErrorLog(BatchPrintSW.Base.clsLogToFile.Title.Exception, ex.Message, "")
            Return False
        End Try
    End Function

#End Region

#End Region

End Class
