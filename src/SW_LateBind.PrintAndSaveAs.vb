' Prints, rebuilds and saves the late-bound model document held in m_swModelDoc, and trims its
' configurations. Both print paths configure the shared page setup (orientation, paper size, then
' scale) before calling PrintOut2, because the printout uses whatever that setup holds at call
' time. PrintSheetBySheet can also route output into a .plt file in a spool folder, while SaveAs
' and DeleteConfig act on a document passed in rather than on m_swModelDoc.
Imports System.IO
Imports System.Drawing.Printing
Imports LogDataNet

Partial Public Class SW_LateBind

    Public Function Print(ByRef sPrinterName As String, ByVal iSheetNumber As Integer, ByRef iOrientation As Integer, ByVal bUseSizeSavedInDoc As Boolean, _
                          ByVal bScaleToFit As Boolean, ByVal dScale As Double, ByRef iNumCopies As Integer) As Boolean
        Dim swPgSetupMgr As Object

        swPgSetupMgr = m_swModelDoc.PageSetup
        ' Orientation is applied exactly as given here; unlike PrintSheetBySheet, a value of 0 is
        ' not replaced by AutoSelectOrientation.
        swPgSetupMgr.Orientation = iOrientation

        If bUseSizeSavedInDoc Then
            ' Writes back the paper size already stored in the page setup; otherwise the class
            ' field iMediaSizeIndex, set outside this method, chooses the size.
            m_swModelDoc.PageSetup.PrinterPaperSize(m_swModelDoc.PageSetup.PrinterPaperSize)
        Else
            m_swModelDoc.PageSetup.PrinterPaperSize(iMediaSizeIndex)
        End If
        swPgSetupMgr.ScaleToFit = bScaleToFit

        'No need to set the Scale2 unless bScaleToFit = False
        If swPgSetupMgr.ScaleToFit = False Then
            ' The scale is set only after ScaleToFit has been written and read back as False.
            swPgSetupMgr.scale2 = dScale
        End If

        'print selected sheet only
        m_swModelDoc.Extension.PrintOut2(iSheetNumber, iNumCopies, True, sPrinterName, "")

        ' The result does not reflect what PrintOut2 did; any exception from the calls above
        ' reaches the caller.
        Return True
    End Function
    Public Function PrintSheetBySheet(ByVal sSpoolPath As String, ByRef sPrinterName As String, ByVal iSheetNumber As Integer, ByVal bUseSizeSavedInDoc As Boolean, _
                                      ByVal bScaleToFit As Boolean, ByVal dScale As Double, ByRef iNumCopies As Integer, ByVal iPortraitOrLandscape As Integer, ByVal bUse_Spooler As Boolean) As Boolean
        Dim swPgSetupMgr As Object
        Dim sTempFilePath As String
        Dim vSheetNames As Object
        Dim sActiveSheetName As String
        Dim sPrintFilePath As String = ""

        Try
            ' The spool folder is created even when bUse_Spooler is False and no file will be
            ' written there.
            If Not Directory.Exists(sSpoolPath) Then
                Directory.CreateDirectory(sSpoolPath)
            End If

            swPgSetupMgr = m_swModelDoc.PageSetup

            If bUseSizeSavedInDoc Then
                m_swModelDoc.PageSetup.PrinterPaperSize(m_swModelDoc.PageSetup.PrinterPaperSize)
            Else
                m_swModelDoc.PageSetup.PrinterPaperSize(iMediaSizeIndex)
            End If
            swPgSetupMgr.ScaleToFit = bScaleToFit

            'No need to set the Scale2 unless bScaleToFit = False
            If swPgSetupMgr.ScaleToFit = False Then
                swPgSetupMgr.scale2 = dScale
            End If

            ' A document counts as a drawing when its lower-cased path contains ".slddrw"; the
            ' drawing branches and the non-drawing branch run the same steps, passing iSheetNumber
            ' straight to PrintOut2.
            If InStr(LCase(m_swModelDoc.GetPathName), ".slddrw") > 0 Then
                vSheetNames = m_swModelDoc.GetSheetNames()
                sActiveSheetName = m_swModelDoc.GetCurrentSheet.GetName

                If iSheetNumber = 0 Then
                    vSheetNames = m_swModelDoc.GetSheetNames()
                    ' An orientation of 0 means choose automatically; the ByVal parameter is only
                    ' changed locally.
                    If iPortraitOrLandscape = 0 Then
                        iPortraitOrLandscape = AutoSelectOrientation()
                    End If
                    swPgSetupMgr.Orientation = iPortraitOrLandscape '1:= portraitso

                    'Print one sheet at a time
                    If bUse_Spooler Then
                        ' The spool path is joined without a separator, so it must end with one:
                        ' "C:\spool\" and title "Bracket.SLDDRW" give "C:\spool\Bracket.plt".
                        sPrintFilePath = sSpoolPath & Path.ChangeExtension(CStr(m_swModelDoc.GetTitle), "plt")
                    Else
                        sPrintFilePath = ""
                    End If

                    ' Commas are stripped for the print call, then the file is renamed back:
                    ' "C:\spool\A,B.plt" prints to "C:\spool\AB.plt" and becomes "A,B.plt".
                    If sPrintFilePath.Contains(",") Then
                        sTempFilePath = sPrintFilePath
                        sPrintFilePath = sPrintFilePath.Replace(",", "")

                        m_swModelDoc.Extension.PrintOut2(iSheetNumber, iNumCopies, True, sPrinterName, sPrintFilePath)
                        My.Computer.FileSystem.RenameFile(sPrintFilePath, Path.GetFileName(sTempFilePath))

                        ' A missing target after the rename is only logged; the method still
                        ' returns True.
                        If System.IO.File.Exists(sTempFilePath) = False Then
                            Logger.Warn("Could not RenameFile to:" & sTempFilePath, "", 0)
                        End If
                    Else
                        m_swModelDoc.Extension.PrintOut2(iSheetNumber, iNumCopies, True, sPrinterName, sPrintFilePath)
                    End If
                Else
                    If iPortraitOrLandscape = 0 Then
                        iPortraitOrLandscape = AutoSelectOrientation()
                    End If
                    swPgSetupMgr.Orientation = iPortraitOrLandscape '1:= portraitso

                    'Print one sheet at a time
                    If bUse_Spooler Then
                        sPrintFilePath = sSpoolPath & Path.ChangeExtension(CStr(m_swModelDoc.GetTitle), "plt")
                    Else
                        sPrintFilePath = ""
                    End If

                    If sPrintFilePath.Contains(",") Then
                        sTempFilePath = sPrintFilePath
                        sPrintFilePath = sPrintFilePath.Replace(",", "")

                        m_swModelDoc.Extension.PrintOut2(iSheetNumber, iNumCopies, True, sPrinterName, sPrintFilePath)

                        My.Computer.FileSystem.RenameFile(sPrintFilePath, Path.GetFileName(sTempFilePath))

                        If System.IO.File.Exists(sTempFilePath) = False Then
                            Logger.Warn("Could not RenameFile to:" & sTempFilePath, "", 0)
                        End If
                    Else
                        m_swModelDoc.Extension.PrintOut2(iSheetNumber, iNumCopies, True, sPrinterName, sPrintFilePath)
                    End If
                End If
            Else
                If iPortraitOrLandscape = 0 Then
                    iPortraitOrLandscape = AutoSelectOrientation()
                End If
                swPgSetupMgr.Orientation = iPortraitOrLandscape '1:= portraitso

                'Print one sheet at a time
                If bUse_Spooler Then
                    sPrintFilePath = sSpoolPath & Path.ChangeExtension(CStr(m_swModelDoc.GetTitle), "plt")
                Else
                    sPrintFilePath = ""
                End If

                ' Same comma workaround as the drawing branches; RenameFile throws if the target
                ' name already exists, which ends in the Catch below.
                If sPrintFilePath.Contains(",") Then
                    sTempFilePath = sPrintFilePath
                    sPrintFilePath = sPrintFilePath.Replace(",", "")

                    m_swModelDoc.Extension.PrintOut2(iSheetNumber, iNumCopies, True, sPrinterName, sPrintFilePath)

                    My.Computer.FileSystem.RenameFile(sPrintFilePath, Path.GetFileName(sTempFilePath))

                    If System.IO.File.Exists(sTempFilePath) = False Then
                        Logger.Warn("Could not RenameFile to:" & sTempFilePath, "", 0)
                    End If
                Else
                    m_swModelDoc.Extension.PrintOut2(iSheetNumber, iNumCopies, True, sPrinterName, sPrintFilePath)
                End If
            End If
            Return True
        Catch ex As Exception
            ' Any failure, including folder creation, printing or renaming, is logged and reported
            ' as False instead of propagating.
            Logger.Error(ex, "", 0)
            Return False
        End Try
    End Function

    Public Function ForceRebuild() As Boolean
        ' Redraws before rebuilding, then tries ForceRebuild3 up to three times, warning after
        ' each of the first two failures.
        m_swModelDoc.GraphicsRedraw2()

        If m_swModelDoc.ForceRebuild3(False) Then
            Return True
        End If
        Logger.Warn("Forced rebuild not successful for: " + m_swModelDoc.GetTitle, "", 0)

        'try once more
        If m_swModelDoc.ForceRebuild3(False) Then
            Return True
        End If
        Logger.Warn("Forced rebuild not successful at a second attempt for: " + m_swModelDoc.GetTitle, "", 0)

        ' The third attempt's result is returned directly, with no further warning.
        Return m_swModelDoc.ForceRebuild3(False)
    End Function

    Public Function GetActiveSheetNumber() As Integer
        Dim aSheetNames As Object
        Dim sActiveName As String
        Dim iCounter As Long

        ' Only drawings have sheets; any other document gives 0.
        If InStr(LCase(m_swModelDoc.GetPathName), ".slddrw") > 0 Then
            aSheetNames = m_swModelDoc.GetSheetNames

            sActiveName = m_swModelDoc.GetCurrentSheet.GetName()

            ' Indexes the name array by position up to GetSheetCount - 1, so the array and the
            ' count are assumed to agree.
            For iCounter = 0 To m_swModelDoc.GetSheetCount - 1

                If aSheetNames(iCounter) = sActiveName Then
                    ' Returns a 1-based number: with sheets "Sheet1" and "Sheet2" and "Sheet2"
                    ' active, iCounter is 1 and the result is 2. No match falls through to 0.
                    Return iCounter + 1
                End If
            Next
        Else
            Return 0
        End If

        Return 0
    End Function


    Public Function SaveAs(ByVal swModelDoc As Object, ByVal CurrentPathNewFileName As String, ByVal Extension As String) As Boolean
        Dim errors As Integer
        Dim warnings As Integer

        ' Rebuilds the given document, not m_swModelDoc, before saving it.
        swModelDoc.EditRebuild3()

        ' Name and extension are joined as-is, so the extension needs its dot, as in "C:\out\part"
        ' & ".STEP"; the error and warning codes filled in by SaveAs4 are not returned.
        Return swModelDoc.SaveAs4(CurrentPathNewFileName & Extension, swSaveAsVersion_e.swSaveAsCurrentVersion, 3, errors, warnings)
    End Function

    Public Sub DeleteConfig(ByVal DocObj As Object)
        Dim configNames As Object
        Dim oActiveConfig As Object
        Dim vConfigName As Object

        configNames = DocObj.GetConfigurationNames
        oActiveConfig = DocObj.GetActiveConfiguration

        ' Every configuration whose name differs from the active one is deleted, so only the
        ' active configuration remains.
        For Each vConfigName In configNames
            If vConfigName <> oActiveConfig.Name Then
                DocObj.DeleteConfiguration2(vConfigName)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the active document to a .CGR file beside the original or in a chosen folder; the
    ''' Object parameters are compared and concatenated through late binding.
    ''' </summary>
    Public Function SaveToCATIA(ByVal bUseFolder As Object, ByVal sConvertedFileLocation As Object) As Boolean
        Dim sNewFileName As String
        Dim sOutputFileExt As String

        sOutputFileExt = ".CGR"

        sNewFileName = GetActiveDocumentFullName()
        sNewFileName = Path.ChangeExtension(sNewFileName, sOutputFileExt)

        If bUseFolder = True Then
            ' The folder is prepended without a separator: "D:\cgr\" and "C:\parts\Bracket.SLDPRT"
            ' give "D:\cgr\Bracket.CGR".
            sNewFileName = sConvertedFileLocation + Path.GetFileName(sNewFileName)
        End If

        sNewFileName = Path.ChangeExtension(sNewFileName, sOutputFileExt)
        ' A SaveAs3 result of 0 is treated as success and anything else as failure.
        If m_swModelDoc.SaveAs3(sNewFileName, swSaveAsVersion_e.swSaveAsCurrentVersion, 0) = 0 Then
            Return True
        Else
            Return False
        End If

    End Function
End Class
