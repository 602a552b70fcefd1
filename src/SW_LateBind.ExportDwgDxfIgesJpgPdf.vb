' Exports the active SolidWorks document to DWG, DXF, eDrawings, IGES, JPEG or PDF, and reports
' the application's current DXF and IGES export preferences as text. Each save method takes the
' document's full path from GetActiveDocumentFullName and swaps in the target extension with
' Path.ChangeExtension. The overloads with a folder argument can then put that file name under a
' caller-supplied folder prefix. The result is written through m_swModelDoc, so a document must be
' open and assigned before any save is called. The settings properties read only from m_swApp and
' return a short fallback when it is Nothing.
Imports System.IO
Imports LogDataNet

Partial Public Class SW_LateBind

#Region "Save to DWG Properties"
    ''' <summary>
    ''' Saves beside the source document, keeping its folder and base name, for example
    ''' C:\Parts\Bracket.SLDDRW becomes C:\Parts\Bracket.dwg.
    ''' </summary>
    Function SaveToDWG() As Boolean
        Dim sConvertedFile As String
        Dim sConvertedFileExt As String = ".dwg"
        Dim lErrors As Integer
        Dim lWarnings As Integer

        sConvertedFile = GetActiveDocumentFullName()
        sConvertedFile = Path.ChangeExtension(sConvertedFile, sConvertedFileExt)
        ' SaveAs4 picks the output format from the file extension; options 0 requests no special
        ' save behaviour, and SaveAs4 fills lErrors and lWarnings with its codes while only its
        ' Boolean result is returned.
        Return m_swModelDoc.SaveAs4(sConvertedFile, swSaveAsVersion_e.swSaveAsCurrentVersion, 0, lErrors, lWarnings)
    End Function

    ''' <summary>
    ''' bUseFolder is typed Object, so the comparison below is late bound and any value that
    ''' converts to True selects the folder.
    ''' </summary>
    Function SaveToDWG(ByVal bUseFolder As Object, ByVal sConvertedFileLocation As Object) As Boolean
        Dim sConvertedFile As String
        Dim sConvertedFileExt As String = ".dwg"
        Dim lErrors As Integer
        Dim lWarnings As Integer

        'Set the filename, and extension
        sConvertedFile = GetActiveDocumentFullName()
        sConvertedFile = Path.ChangeExtension(sConvertedFile, sConvertedFileExt)

        If bUseFolder = True Then
            ' The prefix is joined by plain concatenation, so sConvertedFileLocation must end with
            ' a separator: "C:\Out\" plus "Bracket.dwg" gives C:\Out\Bracket.dwg, while "C:\Out"
            ' would give C:\OutBracket.dwg.
            sConvertedFile = sConvertedFileLocation + Path.GetFileName(sConvertedFile)
        End If

        Return m_swModelDoc.SaveAs4(sConvertedFile, swSaveAsVersion_e.swSaveAsCurrentVersion, 0, lErrors, lWarnings)
    End Function

    ''' <summary>
    ''' Builds a readable report of the DXF version preference; when m_swApp is Nothing only the
    ''' header line is returned.
    ''' </summary>
    ReadOnly Property GetDXF_Settings() As String
        Get
            Dim iDxfType As Integer
            Dim sDxfVersion As String = "Current DXF Settings:"

            If Not m_swApp Is Nothing Then

                ' The preference comes back as an integer code, which the cases below map to
                ' release names.
                iDxfType = m_swApp.GetUserPreferenceIntegerValue(swConst.swUserPreferenceIntegerValue_e.swDxfVersion)

                ' Codes outside 0 to 5 match no case, so no format line is added and only the
                ' header and the closing hint remain; code 3, for example, yields the header, "Dxf
                ' Format = R2000", a blank line and the hint.
                Select Case iDxfType
                    Case 0 'R12
                        sDxfVersion += vbCrLf + "Dxf Format = R12"
                    Case 1 'R13
                        sDxfVersion += vbCrLf + "Dxf Format = R13"
                    Case 2 'R14
                        sDxfVersion += vbCrLf + "Dxf Format = R14"
                    Case 3 'R2000
                        sDxfVersion += vbCrLf + "Dxf Format = R2000"
                    Case 4 'R2004
                        sDxfVersion += vbCrLf + "Dxf Format = R2004"
                    Case 5 'R2007
                        sDxfVersion += vbCrLf + "Dxf Format = R2007"
                End Select

                sDxfVersion += vbCrLf + vbCrLf + "Use SolidWorks to change this setting."
            End If

            Return sDxfVersion
        End Get
    End Property

#End Region

#Region "Save to DXF Properties"
    Function SaveToDXF() As Boolean
        Dim sConvertedFile As String
        Dim sConvertedFileExt As String = ".dxf"
        Dim lErrors As Integer
        Dim lWarnings As Integer

        'Set the filename, and extension
        sConvertedFile = GetActiveDocumentFullName()
        sConvertedFile = Path.ChangeExtension(sConvertedFile, sConvertedFileExt)

        Return m_swModelDoc.SaveAs4(sConvertedFile, swSaveAsVersion_e.swSaveAsCurrentVersion, 0, lErrors, lWarnings)
    End Function

    ''' <summary>
    ''' Same steps as SaveToDWG with a folder, differing only in the extension handed to SaveAs4.
    ''' </summary>
    Function SaveToDXF(ByVal bUseFolder As Object, ByVal sConvertedFileLocation As Object) As Boolean
        Dim sConvertedFile As String
        Dim sConvertedFileExt As String = ".dxf"
        Dim lErrors As Integer
        Dim lWarnings As Integer

        'Set the filename, and extension
        sConvertedFile = GetActiveDocumentFullName()
        sConvertedFile = Path.ChangeExtension(sConvertedFile, sConvertedFileExt)

        If bUseFolder = True Then
            sConvertedFile = sConvertedFileLocation + Path.GetFileName(sConvertedFile)
        End If

        Return m_swModelDoc.SaveAs4(sConvertedFile, swSaveAsVersion_e.swSaveAsCurrentVersion, 0, lErrors, lWarnings)
    End Function

#End Region

#Region "Save to eDrawings Properties"
    ''' <summary>
    ''' Chooses the eDrawings extension from the source document type, so the result depends on the
    ''' active document being a part, assembly or drawing.
    ''' </summary>
    Function SaveToeDrawings(ByVal bUseFolder As Object, ByVal sConvertedFileLocation As Object) As Boolean
        Dim sConvertedFile As String
        Dim sDocumentFullName As String = GetActiveDocumentFullName()
        ' Upper-casing makes the match case-insensitive, so a file ending in .sldprt still maps to
        ' .EPRT.
        Dim sSolidWorksExt As String = Path.GetExtension(sDocumentFullName).ToUpper()
        Dim sConvertedEDrawingsFileExt As String = ""
        Dim lRet As Object
        Dim bResult As Boolean

        If sSolidWorksExt = ".SLDASM" Then
            sConvertedEDrawingsFileExt = ".EASM"
        ElseIf sSolidWorksExt = ".SLDPRT" Then
            sConvertedEDrawingsFileExt = ".EPRT"
        ElseIf sSolidWorksExt = ".SLDDRW" Then
            sConvertedEDrawingsFileExt = ".EDRW"
        Else
            ' An unsupported type is logged rather than thrown, so execution continues and the
            ' save below is still attempted.
            Logger.Error(New Exception("Incompatible file extension: " & Path.GetExtension(sDocumentFullName)), "", 0)
        End If

        sConvertedFile = Path.ChangeExtension(sDocumentFullName, sConvertedEDrawingsFileExt)

        If bUseFolder = True Then
            sConvertedFile = sConvertedFileLocation + Path.GetFileName(sConvertedFile)
        End If

        ' SaveAs3 is called with the Silent option, unlike the SaveAs4 calls elsewhere, and
        ' returns a numeric error code instead of a Boolean.
        lRet = m_swModelDoc.SaveAs3(sConvertedFile, SW_LateBind.swSaveAsVersion_e.swSaveAsCurrentVersion, swConst.swSaveAsOptions_e.swSaveAsOptions_Silent)

        ' Only a return code of 0 counts as success; any other code makes the method return False.
        If lRet = 0 Then
            bResult = True
        Else
            bResult = False
        End If

        Return bResult
    End Function
#End Region

#Region "Save to IGES Properties"
    ''' <summary>
    ''' Lists six IGES export toggles, one per line; unlike the DXF report, it returns String.Empty
    ''' when m_swApp is Nothing.
    ''' </summary>
    ReadOnly Property GetIGES_Settings() As String
        Get
            Dim sCheckValues As String = String.Empty

            If Not m_swApp Is Nothing Then

                sCheckValues = "Current IGES Settings:"
                sCheckValues = sCheckValues + vbCrLf + "IGES Components Into One File = " &
                                m_swApp.GetUserPreferenceToggle(swConst.swUserPreferenceToggle_e.swIGESComponentsIntoOneFile)
                sCheckValues = sCheckValues + vbCrLf + "IGES Export As Wireframe = " &
                                m_swApp.GetUserPreferenceToggle(swConst.swUserPreferenceToggle_e.swIGESExportAsWireframe)
                sCheckValues = sCheckValues + vbCrLf + "IGES Export Free Curves = " &
                                m_swApp.GetUserPreferenceToggle(swConst.swUserPreferenceToggle_e.swIGESExportFreeCurves)
                sCheckValues = sCheckValues + vbCrLf + "IGES Export Sketch Entities = " &
                                m_swApp.GetUserPreferenceToggle(swConst.swUserPreferenceToggle_e.swIGESExportSketchEntities)
                sCheckValues = sCheckValues + vbCrLf + "IGES Export Solid And Surface = " &
                                m_swApp.GetUserPreferenceToggle(swConst.swUserPreferenceToggle_e.swIGESExportSolidAndSurface)
                sCheckValues = sCheckValues + vbCrLf + "IGES High Trim Curve Accuracy = " &
                                m_swApp.GetUserPreferenceToggle(swConst.swUserPreferenceToggle_e.swIGESHighTrimCurveAccuracy)

                sCheckValues += vbCrLf + vbCrLf + "Use SolidWorks to change these settings."

            End If
            Return sCheckValues
        End Get
    End Property

    ''' <summary>
    ''' IGES output uses the .igs extension, and the file is placed beside the source document.
    ''' </summary>
    Function SaveToIGES() As Boolean
        Dim sConvertedFile As String
        Dim sConvertedFileExt As String = ".igs"
        Dim lErrors As Integer
        Dim lWarnings As Integer

        sConvertedFile = GetActiveDocumentFullName()
        sConvertedFile = Path.ChangeExtension(sConvertedFile, sConvertedFileExt)
        Return m_swModelDoc.SaveAs4(sConvertedFile, swSaveAsVersion_e.swSaveAsCurrentVersion, 0, lErrors, lWarnings)
    End Function

    ''' <summary>
    ''' The folder variant relies on the same trailing-separator rule as the DWG version.
    ''' </summary>
    Function SaveToIGES(ByVal bUseFolder As Object, ByVal sConvertedFileLocation As Object) As Boolean
        Dim sConvertedFile As String
        Dim sConvertedFileExt As String = ".igs"
        Dim lErrors As Integer
        Dim lWarnings As Integer

        'Set the filename, and extension
        sConvertedFile = GetActiveDocumentFullName()
        sConvertedFile = Path.ChangeExtension(sConvertedFile, sConvertedFileExt)

        If bUseFolder = True Then
            sConvertedFile = sConvertedFileLocation + Path.GetFileName(sConvertedFile)
        End If

        Return m_swModelDoc.SaveAs4(sConvertedFile, swSaveAsVersion_e.swSaveAsCurrentVersion, 0, lErrors, lWarnings)
    End Function

#End Region

#Region "Save to JPEG Properties"
    ''' <summary>
    ''' JPEG export uses SaveAs4 with the .jpg extension, so the format again follows from the
    ''' extension alone.
    ''' </summary>
    Function SaveToJPG() As Boolean
        Dim sConvertedFile As String
        Dim sConvertedFileExt As String = ".jpg"
        Dim lErrors As Integer
        Dim lWarnings As Integer

        sConvertedFile = GetActiveDocumentFullName()
        sConvertedFile = Path.ChangeExtension(sConvertedFile, sConvertedFileExt)
        Return m_swModelDoc.SaveAs4(sConvertedFile, swSaveAsVersion_e.swSaveAsCurrentVersion, 0, lErrors, lWarnings)
    End Function

    ''' <summary>
    ''' bUseFolder and sConvertedFileLocation are untyped Objects here, as in the other folder
    ''' overloads.
    ''' </summary>
    Function SaveToJPG(ByVal bUseFolder As Object, ByVal sConvertedFileLocation As Object) As Boolean
        Dim sConvertedFile As String
        Dim sConvertedFileExt As String = ".jpg"
        Dim lErrors As Integer
        Dim lWarnings As Integer

        sConvertedFile = GetActiveDocumentFullName()
        sConvertedFile = Path.ChangeExtension(sConvertedFile, sConvertedFileExt)

        If bUseFolder = True Then
            sConvertedFile = sConvertedFileLocation + Path.GetFileName(sConvertedFile)
        End If

        Return m_swModelDoc.SaveAs4(sConvertedFile, swSaveAsVersion_e.swSaveAsCurrentVersion, 0, lErrors, lWarnings)
    End Function
#End Region

#Region "Save to PDF Properties"
    ''' <summary>
    ''' PDF export places the file beside the source document with the .pdf extension.
    ''' </summary>
    Function SaveToPDF() As Boolean
        Dim sConvertedFile As String
        Dim sConvertedFileExt As String = ".pdf"
        Dim lErrors As Integer
        Dim lWarnings As Integer

        sConvertedFile = GetActiveDocumentFullName()
        sConvertedFile = Path.ChangeExtension(sConvertedFile, sConvertedFileExt)
        Return m_swModelDoc.SaveAs4(sConvertedFile, swSaveAsVersion_e.swSaveAsCurrentVersion, 0, lErrors, lWarnings)
    End Function

    ''' <summary>
    ''' This overload takes a typed Boolean and String, so callers must pass real values rather than
    ''' late-bound Objects.
    ''' </summary>
    Function SaveToPDF(ByVal bUseFolder As Boolean, ByVal sConvertedFileLocation As String) As Boolean
        Dim sConvertedFile As String
        Dim sConvertedFileExt As String = ".pdf"
        Dim lErrors As Integer
        Dim lWarnings As Integer

        sConvertedFile = GetActiveDocumentFullName()
        sConvertedFile = Path.ChangeExtension(sConvertedFile, sConvertedFileExt)

        If bUseFolder = True Then
            ' The & operator joins the strings, so the folder again needs its trailing separator.
            sConvertedFile = sConvertedFileLocation & Path.GetFileName(sConvertedFile)
        End If

        Return m_swModelDoc.SaveAs4(sConvertedFile, swSaveAsVersion_e.swSaveAsCurrentVersion, 0, lErrors, lWarnings)
    End Function

#End Region

End Class
