' Reports SolidWorks STL export settings, sets the DXF no-scale preference, saves the active
' document as STL or TIF, saves and closes documents, and finds and replaces note text in
' drawings, all through the late-bound session in m_swApp and the active document in m_swModelDoc.
' Only GetSTL_Settings tries to obtain a session itself; the other members use m_swApp or
' m_swModelDoc directly without checking them. Several close and save calls are retried once when
' they throw, and a second failure is logged rather than rethrown. TextNoteSearchReplace walks
' every view and every note, passing each text and lookup pair to DoReplaceString together with
' the caller's results table.
Imports System.IO
Imports System.Management
Imports System.Windows.Forms.ListView
Imports LogDataNet
Imports System.Runtime.InteropServices

Partial Public Class SW_LateBind

#Region "Solidworks Drawing Functions"

#Region "Toggle 'STL Settings'"
    Public ReadOnly Property GetSTL_Settings() As String
        Get
            Dim sSTL As String = String.Empty
            Dim bVisible As Boolean

            ' Get_SW is tried first and CreateSW only when it returns False, both asked for a
            ' visible session; if both fail the user is told and an empty string is returned.
            bVisible = True
            If Not Get_SW(bVisible) Then
                ' Lets pending window messages run between the two connection attempts.
                System.Windows.Forms.Application.DoEvents()
                bVisible = True
                If Not CreateSW(bVisible) Then
                    MsgBox("Cannot connect to SolidWorks!" & vbNewLine &
                            "Verify that it is installed and that enough memory is available.")
                    Return sSTL
                End If
            End If
            ' Even after a successful connection the report is built only when m_swApp is set,
            ' otherwise the empty string is returned.
            If Not m_swApp Is Nothing Then

                sSTL = "Current STL Settings:"
                ' Boolean toggles are concatenated as their text form, True or False.
                sSTL &= vbNewLine & "STL Binary Format = " & m_swApp.GetUserPreferenceToggle(swConst.swUserPreferenceToggle_e.swSTLBinaryFormat)
                sSTL &= vbNewLine & "STL Dont Translate To Positive = " & m_swApp.GetUserPreferenceToggle(swConst.swUserPreferenceToggle_e.swSTLDontTranslateToPositive)
                sSTL &= vbNewLine & "STL Components Into One File = " & m_swApp.GetUserPreferenceToggle(swConst.swUserPreferenceToggle_e.swSTLComponentsIntoOneFile)
                sSTL &= vbNewLine & "STL Check For Interference = " & m_swApp.GetUserPreferenceToggle(swConst.swUserPreferenceToggle_e.swSTLCheckForInterference)
                sSTL &= vbNewLine & "STL Deviation = " & m_swApp.GetUserPreferenceDoubleValue(swConst.swUserPreferenceDoubleValue_e.swSTLDeviation)
                sSTL &= vbNewLine & "STL Angle Tolerance = " & m_swApp.GetUserPreferenceDoubleValue(swConst.swUserPreferenceDoubleValue_e.swSTLAngleTolerance)
                ' This value is read from the active document rather than the application, so any
                ' failure, including m_swModelDoc being Nothing, just leaves the line out of the
                ' report.
                Try
                    sSTL &= vbNewLine & "Save As Coordinate System = " & m_swModelDoc.GetUserPreferenceStringValue(swConst.swUserPreferenceStringValue_e.swFileSaveAsCoordinateSystem)
                Catch ex As Exception
                End Try
                sSTL &= vbNewLine & vbNewLine & "Use SolidWorks to change these settings."
            End If
            Return sSTL
        End Get
    End Property
#End Region

#Region "Toggle 'DXF/DWG Scale'"
    Public Sub SetUserPreferenceToggle(bValue As Boolean)
        ' Writes the integer preference swDxfOutputNoScale, mapping True to 1 and False to 0.
        m_swApp.SetUserPreferenceIntegerValue(swConst.swUserPreferenceIntegerValue_e.swDxfOutputNoScale, If(bValue, 1, 0))
    End Sub
#End Region

#Region "Save as STL"
    ''' <summary>
    ''' Only the extension of the active document's path is swapped, e.g. C:\parts\bracket.sldprt
    ''' becomes C:\parts\bracket.stl; the SaveAs4 result is returned and its error and warning codes
    ''' are discarded.
    ''' </summary>
    Public Function SaveToSTL() As Boolean
        Dim lError As Integer
        Dim lWarning As Integer
        Dim sFileName As String

        Dim fileExt As String = ".stl"
        sFileName = GetActiveDocumentFullName()
        sFileName = System.IO.Path.ChangeExtension(sFileName, fileExt)
        SaveToSTL = m_swModelDoc.SaveAs4(sFileName, swSaveAsVersion_e.swSaveAsCurrentVersion, 0, lError, lWarning)
    End Function

    ''' <summary>
    ''' The untyped parameters are Object; the folder is joined by plain concatenation, so it must
    ''' end with a separator: "C:\out\" gives C:\out\bracket.stl, while "C:\out" gives
    ''' C:\outbracket.stl.
    ''' </summary>
    Public Function SaveToSTL(bUseFolder, sConvertedFileLocation) As Boolean
        Dim lError As Integer
        Dim lWarning As Integer
        Dim sFileName As String

        Dim fileExt As String = ".stl"
        sFileName = GetActiveDocumentFullName()
        sFileName = System.IO.Path.ChangeExtension(sFileName, fileExt)
        If bUseFolder = True Then
            sFileName = sConvertedFileLocation + System.IO.Path.GetFileName(sFileName)
        End If
        SaveToSTL = m_swModelDoc.SaveAs4(sFileName, swSaveAsVersion_e.swSaveAsCurrentVersion, 0, lError, lWarning)
    End Function
#End Region

#Region "Save as TIF"
    ''' <summary>
    ''' Same path rule as the STL export, with .tif as the new extension.
    ''' </summary>
    Public Function SaveToTIF() As Boolean
        Dim lError As Integer
        Dim lWarning As Integer
        Dim sFileName As String

        Dim fileExt As String = ".tif"
        sFileName = GetActiveDocumentFullName()
        sFileName = System.IO.Path.ChangeExtension(sFileName, fileExt)
        SaveToTIF = m_swModelDoc.SaveAs4(sFileName, swSaveAsVersion_e.swSaveAsCurrentVersion, 0, lError, lWarning)
    End Function
    ''' <summary>
    ''' The same trailing-separator rule as the STL overload applies to sConvertedFileLocation.
    ''' </summary>
    Public Function SaveToTIF(bUseFolder, sConvertedFileLocation) As Boolean
        Dim lError As Integer
        Dim lWarning As Integer
        Dim sFileName As String

        Dim fileExt As String = ".tif"
        sFileName = GetActiveDocumentFullName()
        sFileName = System.IO.Path.ChangeExtension(sFileName, fileExt)
        If bUseFolder = True Then
            sFileName = sConvertedFileLocation + System.IO.Path.GetFileName(sFileName)
        End If
        SaveToTIF = m_swModelDoc.SaveAs4(sFileName, swSaveAsVersion_e.swSaveAsCurrentVersion, 0, lError, lWarning)
    End Function
#End Region

#Region "Save SW Document"
    Public Sub Save()
        Dim lError As Integer
        Dim lWarning As Integer
        ' Saves without dialogs; one retry follows a first exception, and a second failure is only
        ' logged.
        Try
            m_swModelDoc.Save3(swConst.swSaveAsOptions_e.swSaveAsOptions_Silent, lError, lWarning)
        Catch
            Try
                m_swModelDoc.Save3(swConst.swSaveAsOptions_e.swSaveAsOptions_Silent, lError, lWarning)
            Catch ex As Exception
                Logger.Error(ex, "", 0)
            End Try
        End Try
    End Sub
#End Region

#Region "Save And Close SW Document"
    Public Sub SaveAndCloseDocument(ByVal sDocumentName As String)
        Dim lError As Integer
        Dim lWarning As Integer

        ' The save is outside any Try, so if it throws the exception reaches the caller and the
        ' document is not closed; only the close is retried.
        m_swModelDoc.Save3(swConst.swSaveAsOptions_e.swSaveAsOptions_Silent, lError, lWarning)
        Try
            m_swApp.CloseDoc(sDocumentName)
        Catch
            Try
                m_swApp.CloseDoc(sDocumentName)
            Catch ex As Exception
                Logger.Error(ex, "", 0)
            End Try
        End Try
    End Sub
#End Region

#Region "Close SW Document"
    Public Sub CloseDocument(ByVal sDocumentName As String)
        ' If m_swApp.CloseDoc succeeds but m_swModelDoc.CloseDoc throws, the Catch calls
        ' m_swApp.CloseDoc a second time for the same name.
        Try
            m_swApp.CloseDoc(sDocumentName)
            m_swModelDoc.CloseDoc()
        Catch
            Try
                m_swApp.CloseDoc(sDocumentName)
            Catch ex As Exception
                Logger.Error(ex, "", 0)
            End Try
        End Try
    End Sub
#End Region

#Region "Quit SW Document"
    Public Sub QuitDoc(ByVal sDocumentName As String)
        Try
            ' An empty name means the active document, identified by its title.
            If (sDocumentName = "") Then
                m_swApp.QuitDoc(m_swModelDoc.GetTitle)
            Else
                m_swApp.QuitDoc(sDocumentName)
            End If
        Catch ex As Exception
            Logger.Error(ex, "", 0)
        End Try
    End Sub
#End Region

#Region "Close All Open In SolidWorks"
    Public Sub CloseAllDocuments(ByVal bSaveDocument As Boolean)
        Dim sOpenDocs() As String

        Dim sDocs As String
        Dim lError As Integer
        Dim lWarning As Integer
        ' The names are gathered into an array before any document is closed, and the loop runs
        ' over that array.
        sOpenDocs = GetAllOpenDocumentFullNames("")
        For Each sDocs In sOpenDocs
            If bSaveDocument = True Then
                ' ActivateDoc2 activates each document and its return value receives Save3; this
                ' call sits outside the Try, so an exception here ends the whole loop.
                m_swApp.ActivateDoc2(sDocs, False, lError).Save3(swConst.swSaveAsOptions_e.swSaveAsOptions_Silent, lError, lWarning)
            End If
            Try
                m_swApp.CloseDoc(sDocs)
            Catch
                Try
                    m_swApp.CloseDoc(sDocs)
                Catch ex As Exception
                    Logger.Error(ex, "", 0)
                End Try
            End Try
        Next
    End Sub
#End Region

#Region "Drawing - Find and Replace Note Text"
    ''' <summary>
    ''' Lookup and replace arrays are paired by index and the first element of each is skipped, so
    ''' arrays indexed 0 to 3 try pairs 1, 2 and 3 only. Only the exact value "Replace" writes notes
    ''' back; any other value leaves them unchanged. lTextMatches is added to, never reset, and
    ''' grows once per matching pair, so a note matching two pairs adds 2. Returns False only when
    ''' GetFirstView throws.
    ''' </summary>
    Public Function TextNoteSearchReplace(ByRef dtResults As DataTable, ByRef lTextMatches As Long, ByRef sLookupDataFromExcel() As String, ByRef sReplaceDataFromExcel() As String, bCaseSensitive As Boolean, sPreviewOrReplace As String) As Boolean
        Dim swModel As Object
        Dim swView As Object
        Dim swAnn As Object
        Dim iTextCount As Long
        Dim iTextIndex As Long
        Dim iLookupIndex As Long
        Dim sCurrentText As String

        swModel = m_swModelDoc
        Try
            ' Any exception here is recorded as a "Not a drawing." row for the document path and
            ' ends the search.
            swView = swModel.GetFirstView()
        Catch ex As Exception
            dtResults.Rows.Add(m_swModelDoc.GetPathName, "Not a drawing.", Now(), "", "")
            TextNoteSearchReplace = False
            Exit Function
        End Try

        While Not swView Is Nothing
            swAnn = swView.GetFirstNote()
            While Not swAnn Is Nothing
                ' Keeps the form responsive while many notes are walked.
                Application.DoEvents()
                If swAnn.IsCompoundNote Then 'need to do this next loop if compound
                    ' Compound notes are read piece by piece, indexed from 1 to GetTextCount.
                    iTextCount = swAnn.GetTextCount
                    For iTextIndex = 1 To iTextCount
                        sCurrentText = swAnn.GetTextAtIndex(iTextIndex)
                        For iLookupIndex = LBound(sLookupDataFromExcel) + 1 To UBound(sLookupDataFromExcel)
                            ' Every lookup pair tests the same sCurrentText variable, and that
                            ' variable is what gets written back to the note after a match.
                            If (DoReplaceString(dtResults, sCurrentText, sLookupDataFromExcel(iLookupIndex), sReplaceDataFromExcel(iLookupIndex), bCaseSensitive, sPreviewOrReplace) > 0) = True Then
                                If sPreviewOrReplace = "Replace" Then
                                    swAnn.SetTextAtIndex(iTextIndex, sCurrentText)
                                End If
                                lTextMatches += 1
                            End If
                        Next
                    Next
                Else
                    sCurrentText = swAnn.GetText()
                    For iLookupIndex = LBound(sLookupDataFromExcel) + 1 To UBound(sLookupDataFromExcel)
                        If (DoReplaceString(dtResults, sCurrentText, sLookupDataFromExcel(iLookupIndex), sReplaceDataFromExcel(iLookupIndex), bCaseSensitive, sPreviewOrReplace) > 0) = True Then
                            If sPreviewOrReplace = "Replace" Then
                                swAnn.SetText(sCurrentText)
                            End If
                            lTextMatches += 1
                        End If
                    Next
                End If
                ' Advances to the next note in this view; Nothing ends the inner loop and moves on
                ' to the next view.
                swAnn = swAnn.GetNext()
            End While
            swView = swView.GetNextView()
        End While

        ' True is returned whenever the walk completes, even if nothing matched.
        TextNoteSearchReplace = True
    End Function
#End Region

#End Region

End Class
