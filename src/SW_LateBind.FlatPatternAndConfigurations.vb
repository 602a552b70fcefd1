' Drives the open SolidWorks document held in m_swModelDoc through its configurations to write
' derived files. The configuration-driven methods show one configuration at a time and may call
' ForceRebuild. They then export a flat pattern, save the model as a separate part, or point a
' companion drawing's views at that configuration and save the drawing under a per-configuration
' name. Saving configurations as part files takes two passes: base names saved in the first pass
' are collected in a list and reopened in the second for DeleteConfig, design-table removal and
' format exports. DoReplaceString is a standalone text helper that records its substitutions as
' rows in a results DataTable. SaveConfigurationsAsFiles and SaveConfigurationsAsDrawings catch
' exceptions, write them to the error log and report failure through their return values.
Imports System.IO
Imports BatchPrintSW.Base

Partial Public Class SW_LateBind
    ' Assign your SolidWorks.application object to this variable

    Private Function DoReplaceString(ByRef dtResults As DataTable, ByRef sTextNew As String, ByVal sLookupData As String, ByVal sReplaceData As String, ByVal bCaseSensitive As Boolean, ByVal sPreviewOrReplace As String) As Integer
        ' Replaces sLookupData in sTextNew, which is ByRef so the caller receives the edited text.
        ' It adds a row of path, status, time, old text and new text to dtResults, then returns 1
        ' when the lookup was found and 0 otherwise. The status is "Replaced." only when
        ' sPreviewOrReplace is exactly "Replace"; any other value gives "Read OK.". A non-empty
        ' lookup that is not found adds no row.
        Dim sTextOld As String
        Dim lReplaceCount As Integer
        ' Snapshot of the text before substitution, stored beside the new text in the result row.
        sTextOld = sTextNew
        ' Case-insensitive path, where InStr and Replace use vbTextCompare. For example, "Part-A"
        ' with lookup "a" and replacement "B" becomes "PBrt-B", because both the lowercase and the
        ' uppercase a match.
        If Not bCaseSensitive Then
            If sLookupData <> String.Empty Then
                ' Replace <text> in file
                If InStr(1, sTextNew, sLookupData, vbTextCompare) > 0 And sLookupData <> "" Then
                    If InStr(1, sTextNew, "<", vbTextCompare) > 0 And InStr(1, sTextNew, ">", vbTextCompare) > 0 Then
                        sTextNew = Replace(sTextNew, sLookupData, sReplaceData, 1, -1, vbTextCompare)
                    Else
                        sTextNew = Replace(sTextNew, sLookupData, sReplaceData, 1, -1, vbTextCompare)
                    End If
                    If (sPreviewOrReplace = "Replace") Then
                        dtResults.Rows.Add(m_swModelDoc.GetPathName, "Replaced.", Now, sTextOld, sTextNew)
                    Else
                        dtResults.Rows.Add(m_swModelDoc.GetPathName, "Read OK.", Now, sTextOld, sTextNew)
                    End If
                    ' A count of 1 means at least one occurrence was replaced, not how many;
                    ' Replace with a count of -1 substitutes every occurrence.
                    lReplaceCount = 1
                Else
                    lReplaceCount = 0
                End If
            Else
                ' Empty lookup: nothing is replaced and old and new text are equal, but the call
                ' still leaves a row in the results and returns 0.
                If (sPreviewOrReplace = "Replace") Then
                    dtResults.Rows.Add(m_swModelDoc.GetPathName, "Replaced.", Now, sTextOld, sTextNew)
                Else
                    dtResults.Rows.Add(m_swModelDoc.GetPathName, "Read OK.", Now, sTextOld, sTextNew)
                End If
                lReplaceCount = 0
            End If
        Else
            ' Case-sensitive path using vbBinaryCompare for the search and replace, so the same
            ' "Part-A" example gives "PBrt-A"; a lookup of "x" finds nothing, adds no row and
            ' returns 0.
            If sLookupData <> String.Empty Then
                ' Replace <text> in file
                If InStr(1, sTextNew, sLookupData, vbBinaryCompare) > 0 And sLookupData <> "" Then
                    If InStr(1, sTextNew, "<", vbTextCompare) > 0 And InStr(1, sTextNew, ">", vbTextCompare) > 0 Then
                        sTextNew = Replace(sTextNew, sLookupData, sReplaceData, 1, -1, vbBinaryCompare)
                    Else
                        sTextNew = Replace(sTextNew, sLookupData, sReplaceData, 1, -1, vbBinaryCompare)
                    End If
                    If (sPreviewOrReplace = "Replace") Then
                        dtResults.Rows.Add(m_swModelDoc.GetPathName, "Replaced.", Now, sTextOld, sTextNew)
                    Else
                        dtResults.Rows.Add(m_swModelDoc.GetPathName, "Read OK.", Now, sTextOld, sTextNew)
                    End If
                    lReplaceCount = 1
                Else
                    lReplaceCount = 0
                End If
            Else
                If (sPreviewOrReplace = "Replace") Then
                    dtResults.Rows.Add(m_swModelDoc.GetPathName, "Replaced.", Now, sTextOld, sTextNew)
                Else
                    dtResults.Rows.Add(m_swModelDoc.GetPathName, "Read OK.", Now, sTextOld, sTextNew)
                End If
                lReplaceCount = 0
            End If
        End If
        Return lReplaceCount
    End Function

    ''' <summary>
    ''' For each configuration, shows it, optionally rebuilds, builds an output base name and
    ''' exports the flat pattern as DWG and/or DXF, passing chkRemoveBendLines through. Example:
    ''' base "C:\out\Bracket", configuration "Default", both suffix options on and a sheet-metal
    ''' thickness of 0.002 give "C:\out\Bracket - Default - 2mm.dxf". When the document returns no
    ''' configuration names, it is handled through its sheets instead.
    ''' </summary>
    Public Function ExportFlatPatternView(chkForceRebuild As Boolean, sNewPathAndFileNameNoEXT As String, bDWG As Boolean, bDXF As Boolean, ByRef chkConfigNameSufix As Boolean, chkAddSheetmetalThicknessSufix As Boolean, chkRemoveBendLines As Boolean) As Boolean
        Dim aConfArray As Object
        Dim iConfCount As Integer
        Dim sConfName As String
        Dim sSavePath As String = ""
        Dim swFeat As Object
        Dim bRet As Boolean

        aConfArray = m_swModelDoc.GetConfigurationNames
        If Not aConfArray Is Nothing Then
            For iConfCount = 0 To UBound(aConfArray)
                sConfName = aConfArray(iConfCount)
                bRet = m_swModelDoc.ShowConfiguration2(sConfName)
                If (chkForceRebuild = True) Then
                    ForceRebuild()
                End If
                ' Setup new filename path
                If (chkConfigNameSufix = True) Then
                    sSavePath = sNewPathAndFileNameNoEXT & " - " & sConfName
                Else
                    sSavePath = sNewPathAndFileNameNoEXT
                End If

                If chkAddSheetmetalThicknessSufix = True Then
                    'Is this a sheetmetal part?
                    swFeat = m_swModelDoc.FirstFeature

                    ' Walks the feature list from the first feature and stops at the first one
                    ' whose type name is "SheetMetal"; if none is found the name gets no thickness
                    ' suffix. Multiplying by 1000 turns the API's metre value into millimetres.
                    While (Not swFeat Is Nothing)
                        If swFeat.GetTypeName = "SheetMetal" Then
                            ' This part has a sheetmetal feature
                            sSavePath &= " - " & (swFeat.GetDefinition.Thickness * 1000).ToString() & "mm"
                            Exit While
                        End If
                        swFeat = swFeat.GetNextFeature
                    End While
                End If

                ' Save File
                If bDWG = True Then
                    ' DWG and DXF share one base name and differ only in extension; with the
                    ' configuration suffix off, every configuration writes to the same names.
                    m_swModelDoc.ExportFlatPatternView(sSavePath & ".dwg", chkRemoveBendLines)
                End If
                If bDXF = True Then
                    m_swModelDoc.ExportFlatPatternView(sSavePath & ".dxf", chkRemoveBendLines)
                End If
            Next
        Else
            ' Sheet branch: only the first sheet and, when there are at least two, the second are
            ' exported. The extension argument for the second sheet carries " 2" so its files
            ' differ from the first sheet's.
            Dim swSheetNames As Object
            With m_swModelDoc
                swSheetNames = .GetSheetNames
                ' First sheet = Sheet1 by default
                .ActivateSheet(swSheetNames(0))
                If bDWG Then SaveAs(m_swModelDoc, sNewPathAndFileNameNoEXT, ".dwg")
                If bDXF Then SaveAs(m_swModelDoc, sNewPathAndFileNameNoEXT, ".dxf")
                If UBound(swSheetNames) > 0 Then
                    ' Activate the second sheet 
                    .ActivateSheet(swSheetNames(1))
                    If bDWG Then SaveAs(m_swModelDoc, sNewPathAndFileNameNoEXT, " 2.dwg")
                    If bDXF Then SaveAs(m_swModelDoc, sNewPathAndFileNameNoEXT, " 2.dxf")
                End If
            End With
        End If
        ' Returns True on every path that completes without an exception.
        Return True
    End Function

    ''' <summary>
    ''' Returns False without using any of its arguments.
    ''' </summary>
    Public Function ExportFlatPatternViewOLD(ByRef oForm1 As Form1, sNewPathAndFileNameNoEXT As String, bDWG As Boolean, bDXF As Boolean, ByRef chkConfigNameSufix As Boolean, chkAddSheetmetalThicknessSufix As Boolean, chkRemoveBendLines As Boolean) As Boolean
        Return False
    End Function


    ''' <summary>
    ''' The first pass shows each configuration and saves the model as a new .sldprt named by the
    ''' original file name plus the configuration name, recording each base name in saModelNames.
    ''' The second pass reopens each saved part, calls DeleteConfig on it, optionally deletes its
    ''' design table, saves it in every format whose flag is set and closes it. The result is False
    ''' if any SaveAs reports failure or an exception is caught.
    ''' </summary>
    Public Function SaveConfigurationsAsFiles(chkForceRebuild As Boolean, chkSaveConfig_DeleteDesignTable As Boolean, chkConfigToACIS As Boolean, chkConfigToCGR As Boolean, chkConfigToeDrawing As Boolean, chkConfigToIGES As Boolean, chkConfigToJPEG As Boolean, chkConfigToParasolid As Boolean, chkProEConfigToProEPart As Boolean, chkConfigToSTEP As Boolean, chkConfigToSTL As Boolean, chkConfigToTif As Boolean, chkConfigToVRML As Boolean, sNewPath As String, sOriginalFileName As String, sNewPathAndFileNameNoEXT As String) As Boolean
        Dim bRet As Boolean = True
        Dim saModelNames() As String
        ' Slot 0 stays empty and real names are appended from index 1, which is why the second
        ' pass starts at 1.
        ReDim Preserve saModelNames(0)
        Dim swNewModelDoc As Object
        Dim openErrors As Integer
        Dim openWarnings As Integer
        Try
            Dim aConfigArray As Object
            Dim lCount As Integer
            Dim sConfigName As String
            Dim lRet = False
            Dim iArrCount As Integer

            aConfigArray = m_swModelDoc.GetConfigurationNames

            For lCount = 0 To UBound(aConfigArray)

                sConfigName = aConfigArray(lCount)
                lRet = m_swModelDoc.ShowConfiguration2(sConfigName)
                If (chkForceRebuild = True) Then
                    ForceRebuild()
                End If
                If sConfigName <> "" Then
                    ' Only the first colon is replaced, since InStr returns the first position:
                    ' "Tab:1" becomes "Tab_1", while "A:B:C" becomes "A_B:C".
                    If InStr(1, sConfigName, ":") <> 0 Then
                        ' Colon is not a valid character for a filename - replace with "_"
                        sConfigName = Left(sConfigName, InStr(1, sConfigName, ":") - 1) & "_" & Mid(sConfigName, InStr(1, sConfigName, ":") + 1)
                    End If
                    ' The comparison is case-insensitive via UCase. Example: sNewPath "C:\out\",
                    ' sOriginalFileName "Bracket", configuration "-A" and sNewPathAndFileNameNoEXT
                    ' "C:\out\Bracket-A" match, so the configuration name becomes "-A_1".
                    If UCase(sNewPathAndFileNameNoEXT & ".sldprt") = UCase(sNewPath & sOriginalFileName & sConfigName & ".sldprt") Then
                        ' handle special case when config name is same as current part/file name.
                        ' SolidWorks doesn't handle this correctly so we need to give a fake new name
                        sConfigName = sConfigName & "_1"
                    End If
                    ' The name is stored without path or extension, and both are added back when
                    ' saving below and when reopening in the second pass, so the two must stay in
                    ' step.
                    ReDim Preserve saModelNames(UBound(saModelNames) + 1)
                    saModelNames(UBound(saModelNames)) = sOriginalFileName & sConfigName

                    m_swModelDoc.ShowConfiguration2(sConfigName)

                    'Now, save-as new file here
                    If SaveAs(m_swModelDoc, sNewPath & saModelNames(UBound(saModelNames)), ".sldprt") = False Then
                        bRet = False
                    End If
                End If

            Next lCount

            For iArrCount = 1 To UBound(saModelNames)
                Dim lDocType As Integer = 1
                ' Document type 1 is a part, per the type list in SaveConfigurationsAsDrawings.
                swNewModelDoc = m_swApp.OpenDoc6(sNewPath & saModelNames(iArrCount) & ".sldprt", lDocType, 33, "", openErrors, openWarnings)

                ' A file that fails to open is skipped without changing bRet, so only save
                ' failures make the result False.
                If Not swNewModelDoc Is Nothing Then
                    'Stage 2:  Now we have a new model open, with a configuration active - one of the config. names that we saved earlier
                    '          So delete all config if we only want to save the active config
                    DeleteConfig(swNewModelDoc)

                    '          Put the delete design table call here so we don't mess with the configmanager more than once in each open part document
                    If chkSaveConfig_DeleteDesignTable = True Then
                        swNewModelDoc.DeleteDesignTable()
                    End If

                    'Now do any config --> other file format type processing.
                    '    This Stage 2 processing might be better done with a separate function,
                    '    but is done here from efficiency reasons. 
                    If chkConfigToACIS = True Then
                        If SaveAs(swNewModelDoc, sNewPath & saModelNames(iArrCount), ".sat") = False Then
                            bRet = False
                        End If
                    End If
                    If chkConfigToCGR = True Then
                        If SaveAs(swNewModelDoc, sNewPath & saModelNames(iArrCount), ".cgr") = False Then
                            bRet = False
                        End If
                    End If
                    If chkConfigToeDrawing = True Then
                        If SaveAs(swNewModelDoc, sNewPath & saModelNames(iArrCount), ".eprt") = False Then
                            bRet = False
                        End If
                    End If
                    If chkConfigToIGES = True Then
                        If SaveAs(swNewModelDoc, sNewPath & saModelNames(iArrCount), ".igs") = False Then
                            bRet = False
                        End If
                    End If
                    If chkConfigToJPEG = True Then
                        If SaveAs(swNewModelDoc, sNewPath & saModelNames(iArrCount), ".jpg") = False Then
                            bRet = False
                        End If
                    End If
                    If chkConfigToParasolid = True Then
                        If SaveAs(swNewModelDoc, sNewPath & saModelNames(iArrCount), ".x_t") = False Then
                            bRet = False
                        End If
                    End If
                    If chkProEConfigToProEPart = True Then
                        If SaveAs(swNewModelDoc, sNewPath & saModelNames(iArrCount), ".prt") = False Then
                            bRet = False
                        End If
                    End If
                    If chkConfigToSTEP = True Then
                        If SaveAs(swNewModelDoc, sNewPath & saModelNames(iArrCount), ".step") = False Then
                            bRet = False
                        End If
                    End If
                    If chkConfigToSTL = True Then
                        If SaveAs(swNewModelDoc, sNewPath & saModelNames(iArrCount), ".stl") = False Then
                            bRet = False
                        End If
                    End If
                    If chkConfigToTif = True Then
                        If SaveAs(swNewModelDoc, sNewPath & saModelNames(iArrCount), ".tif") = False Then
                            bRet = False
                        End If
                    End If
                    If chkConfigToVRML = True Then
                        If SaveAs(swNewModelDoc, sNewPath & saModelNames(iArrCount), ".wrl") = False Then
                            bRet = False
                        End If
                    End If
                    ' Closes the reopened part by the same full path used to open it.
                    CloseDocument(sNewPath & saModelNames(iArrCount) & ".sldprt")
                End If
            Next iArrCount


            Return bRet

        Catch ex As Exception
            ' An exception stops all remaining configurations; its message is logged and False is
            ' returned.
            clsLogToFile.WriteToErrorLog(clsLogToFile.Title.Exception, ex.Message, "")
            Return False
        End Try


    End Function

    Public Function SaveConfigurationsAsFilesOLD(oForm1 As Form1, sNewPath As String, sOriginalFileName As String, sNewPathAndFileNameNoEXT As String) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Opens the drawing that shares the model's path and base name. For each model configuration
    ''' it points every view at that configuration, rebuilds, and saves the drawing as sNewPath,
    ''' sPrefixWithFileName and the configuration name with .SLDDRW. Returns an empty string on
    ''' success, "Cannot open SLDDRW." when the drawing does not open, "Error saving drawing." if
    ''' any save fails, or the exception message.
    ''' </summary>
    Public Function SaveConfigurationsAsDrawings(chkForceRebuild As Boolean, sPathAndFileName As String, sNewPath As String, sPrefixWithFileName As String, sNewPathAndFileNameNoEXT As String) As String
        Dim errors As Integer
        Dim warnings As Integer
        Dim sConfigName As String = ""
        Dim sErrorMessage As String = ""
        Dim swDrawingDoc As Object = Nothing
        Try
            Dim bBoolStatus As Boolean
            Dim swView As Object
            Dim aConfigArray As Object
            Dim lCount As Integer

            ' Document types:
            '
            '   swDocPART = 1
            '   swDocASSEMBLY = 2
            '   swDocDRAWING = 3
            swDrawingDoc = m_swApp.OpenDoc6(Path.ChangeExtension(sPathAndFileName, ".SLDDRW"), 3, 33, "", errors, warnings)
            ' Assigning the function name sets the return value, and control then falls past the
            ' Else to End Function, returning this message.
            If swDrawingDoc Is Nothing Then
                SaveConfigurationsAsDrawings = "Cannot open SLDDRW."
            Else
                'now save a model's configs as drawing configs in this drawing.
                aConfigArray = m_swModelDoc.GetConfigurationNames

                For lCount = 0 To UBound(aConfigArray)
                    sConfigName = aConfigArray(lCount)
                    bBoolStatus = m_swModelDoc.ShowConfiguration2(sConfigName)
                    If (chkForceRebuild = True) Then
                        ForceRebuild()
                    End If
                    If sConfigName <> "" Then

                        ' The drawing is activated again for each configuration after the model's
                        ' configuration has been switched and optionally rebuilt.
                        m_swApp.ActivateDoc2(Path.ChangeExtension(sPathAndFileName, ".SLDDRW"), False, errors)

                        If InStr(1, sConfigName, ":") <> 0 Then
                            ' Colon is not a valid character for a filename - replace with "_"
                            sConfigName = Left(sConfigName, InStr(1, sConfigName, ":") - 1) & "_" & Mid(sConfigName, InStr(1, sConfigName, ":") + 1)
                        End If

                        ' The first view returned is the sheet itself, so it is skipped and the
                        ' model views are walked with GetNextView.
                        swView = swDrawingDoc.GetFirstView
                        swView = swView.GetNextView 'first view is the blank view that always appears in a drawing.
                        While (Not swView Is Nothing)
                            ' Uses the unmodified name from aConfigArray, because sConfigName may
                            ' already have had its colon replaced and would no longer match a
                            ' configuration.
                            swView.ReferencedConfiguration = aConfigArray(lCount)
                            swView = swView.GetNextView
                        End While

                        swDrawingDoc.ForceRebuild()

                        If UCase(sNewPathAndFileNameNoEXT & ".SLDDRW") = UCase(sNewPath & sPrefixWithFileName & sConfigName & ".SLDDRW") Then
                            ' handle special case when config name is same as current part/file name.
                            ' SolidWorks doesn't handle this correctly so we need to give a fake new name
                            sConfigName = sConfigName & "_1"
                        End If

                        'Save the drawing with the correct name for this config in the model doc
                        If Not swDrawingDoc.SaveAs4(sNewPath & sPrefixWithFileName & sConfigName & ".SLDDRW", swSaveAsVersion_e.swSaveAsCurrentVersion, 3, errors, warnings) Then
                            ' Saving continues with later configurations, and the message is the
                            ' same whichever save failed.
                            sErrorMessage = "Error saving drawing."
                        End If

                    End If

                Next lCount

                CloseDocument(Path.ChangeExtension(sPathAndFileName, ".SLDDRW"))
                Return sErrorMessage
            End If
        Catch ex As Exception
            clsLogToFile.WriteToErrorLog(clsLogToFile.Title.Exception, ex.Message, "")
            ' Closes the drawing only when it had been opened before the exception.
            If swDrawingDoc IsNot Nothing Then CloseDocument(Path.ChangeExtension(sPathAndFileName, ".SLDDRW"))
            Return ex.Message
        End Try

    End Function

    ''' <summary>
    ''' The Boolean True is converted to the String "True" on return.
    ''' </summary>
    Public Function SaveConfigurationsAsDrawingsOLD(oForm1 As Form1, sPathAndFileName As String, sNewPath As String, sPrefixWithFileName As String, sNewPathAndFileNameNoEXT As String) As String
        Return True
    End Function

End Class
