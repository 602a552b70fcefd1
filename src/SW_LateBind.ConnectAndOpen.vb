' Connects to the CAD application through late-bound COM, tracks one current document, and reads
' names, paths and sheets from it. Get_SW attaches to a running instance and CreateSW starts a new
' one; either must succeed first, because every other member dereferences m_swApp. OpenDoc,
' SetActiveModelDoc, ActivateDocByName and the GetSetModelDoc setter each replace m_swModelDoc,
' and the path, sheet and orientation members then read that shared document. Most members catch
' exceptions and return False, "" or Nothing instead of throwing.
Imports System.Runtime.InteropServices
Imports System.Configuration
Imports LogDataNet
Imports System.Management
Imports System.IO
Partial Public Class SW_LateBind
    ''' <summary>
    ''' Picks the year-specific helper for 2010 through 2025; any other year returns False without
    ''' trying to connect.
    ''' </summary>
    Public Function Get_SW(ByVal iYearVersion As Int32, Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Select Case iYearVersion
            Case 2025
                Return GetSW_2025(AcVisiblity)
            Case 2024
                Return GetSW_2024(AcVisiblity)
            Case 2023
                Return GetSW_2023(AcVisiblity)
            Case 2022
                Return GetSW_2022(AcVisiblity)
            Case 2021
                Return GetSW_2021(AcVisiblity)
            Case 2020
                Return GetSW_2020(AcVisiblity)
            Case 2019
                Return GetSW_2019(AcVisiblity)
            Case 2018
                Return GetSW_2018(AcVisiblity)
            Case 2017
                Return GetSW_2017(AcVisiblity)
            Case 2016
                Return GetSW_2016(AcVisiblity)
            Case 2015
                Return GetSW_2015(AcVisiblity)
            Case 2014
                Return GetSW_2014(AcVisiblity)
            Case 2013
                Return GetSW_2013(AcVisiblity)
            Case 2012
                Return GetSW_2012(AcVisiblity)
            Case 2011
                Return GetSW_2011(AcVisiblity)
            Case 2010
                Return GetSW_2010(AcVisiblity)
        End Select
        Return False
    End Function
    ''' <summary>
    ''' Attaches to an already running instance via GetObject with an empty path. It throws, and so
    ''' returns False after logging, when no instance is registered as running.
    ''' </summary>
    Public Function Get_SW(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = GetObject(, "SldWorks.Application")
            Return True
        Catch ex As Exception
            Logger.Log(ex, "", 0)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Starts a new instance and applies the requested visibility. Failures return False without
    ''' logging.
    ''' </summary>
    Public Function CreateSW(Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Try
            m_swApp = CreateObject("SldWorks.Application")
            m_swApp.Visible = AcVisiblity
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Picks the year-specific creator, which covers more years than Get_SW (2006 through 2025);
    ''' other years return False.
    ''' </summary>
    Public Function CreateSW(ByVal iYearVersion As Int32, Optional ByRef AcVisiblity As Boolean = True) As Boolean
        Select Case iYearVersion
            Case 2025
                Return CreateSW_2025(AcVisiblity)
            Case 2024
                Return CreateSW_2024(AcVisiblity)
            Case 2023
                Return CreateSW_2023(AcVisiblity)
            Case 2022
                Return CreateSW_2022(AcVisiblity)
            Case 2021
                Return CreateSW_2021(AcVisiblity)
            Case 2020
                Return CreateSW_2020(AcVisiblity)
            Case 2019
                Return CreateSW_2019(AcVisiblity)
            Case 2018
                Return CreateSW_2018(AcVisiblity)
            Case 2017
                Return CreateSW_2017(AcVisiblity)
            Case 2016
                Return CreateSW_2016(AcVisiblity)
            Case 2015
                Return CreateSW_2015(AcVisiblity)
            Case 2014
                Return CreateSW_2014(AcVisiblity)
            Case 2013
                Return CreateSW_2013(AcVisiblity)
            Case 2012
                Return CreateSW_2012(AcVisiblity)
            Case 2011
                Return CreateSW_2011(AcVisiblity)
            Case 2010
                Return CreateSW_2010(AcVisiblity)
            Case 2009
                Return CreateSW_2009(AcVisiblity)
            Case 2008
                Return CreateSW_2008(AcVisiblity)
            Case 2007
                Return CreateSW_2007(AcVisiblity)
            Case 2006
                Return CreateSW_2006(AcVisiblity)
        End Select
        Return False
    End Function
    Public Function SetActiveModelDoc() As Boolean
        Try
            ' Any failure, including m_swApp being unset, counts as no active document.
            Me.m_swModelDoc = m_swApp.ActiveDoc
            If m_swModelDoc Is Nothing Then Return False
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public ReadOnly Property GetActiveDocPath() As String
        Get
            Try
                ' GetFullPath normalizes the stored path; no current document or an unusable path
                ' gives "".
                Return IO.Path.GetFullPath(Me.m_swModelDoc.GetPathName)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    Public ReadOnly Property GetSheetNames() As Object()
        Get
            Try
                ' Returns Nothing when there is no current document or the call fails.
                Return Me.m_swModelDoc.GetSheetNames()
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property
    Public Function GetActiveSheetName() As String
        Dim varSheetNames As Object
        Try
            ' Reads from the application's active document rather than m_swModelDoc, so the two
            ' can differ.
            varSheetNames = Me.m_swApp.ActiveDoc.GetSheetNames
        Catch
            varSheetNames = ""
        End Try
        ' A name comes back only when the document has exactly one sheet; two or more sheets give
        ' "".
        If varSheetNames.Length = 1 Then
            Return varSheetNames(0)
        Else
            Return ""
        End If
    End Function
    Public Function ActivateSheet(ByVal sSheetName As String) As Boolean
        Return Me.m_swModelDoc.ActivateSheet(sSheetName)
    End Function
    Public Function ActivateDocByName(ByRef sFullName As String)
        'https://help.solidworks.com/2017/english/api/sldworksapi/SolidWorks.Interop.sldworks~SolidWorks.Interop.sldworks.ISldWorks~ActivateDoc3.html
        Dim nErrors As Int32
        ' The document is looked up by the name given. The returned object becomes the current
        ' document even when it is Nothing, and the error code is discarded.
        Me.m_swModelDoc = m_swApp.ActivateDoc2(sFullName, True, nErrors)
        Return m_swModelDoc
    End Function
    ''' <summary>
    ''' Lets callers swap in a document object directly; every member that reads m_swModelDoc then
    ''' acts on it.
    ''' </summary>
    Public Property GetSetModelDoc() As Object
        Set(ByVal value As Object)
            Me.m_swModelDoc = value
        End Set
        Get
            Return Me.m_swModelDoc
        End Get
    End Property
    Public Function GetAllOpenDocumentFullNames(ByVal sDummy As String) As String()
        'https://help.solidworks.com/2019/english/api/swconst/SolidWorks.Interop.swconst~SolidWorks.Interop.swconst.swRebuildOnActivation_e.html
        '   https://help.solidworks.com/2019/english/api/swconst/SolidWorks.Interop.swconst~SolidWorks.Interop.swconst.swCloseAllDocumentsResults_e.html
        Dim sAllDocumentFullNames(0) As String
        Dim modelDoc As Object 'SldWorks.ModelDoc
        ' Walks the application's document chain from GetFirstDocument through GetNext; hidden
        ' documents are skipped.
        modelDoc = m_swApp.GetFirstDocument()
        Do While modelDoc IsNot Nothing
            If modelDoc.Visible Then
                ' Writes into the spare last slot, then grows by one, so the array always ends
                ' with one unused slot. Two visible documents give slots 0 to 2, and the trim
                ' below leaves 0 to 1; none leaves an empty array.
                sAllDocumentFullNames(UBound(sAllDocumentFullNames)) = modelDoc.GetPathName()
                If Len(sAllDocumentFullNames(UBound(sAllDocumentFullNames))) = 0 Then
                    ' An unsaved document has no path, so its title is used instead.
                    sAllDocumentFullNames(UBound(sAllDocumentFullNames)) = modelDoc.GetTitle()
                End If
                ReDim Preserve sAllDocumentFullNames(UBound(sAllDocumentFullNames) + 1)
            End If
            modelDoc = modelDoc.GetNext()
        Loop
        'last one appear is unwanted, reduce by one
        ReDim Preserve sAllDocumentFullNames(UBound(sAllDocumentFullNames) - 1)
        Return sAllDocumentFullNames
    End Function
    Public Function GetAllOpenDocumentFullNames() As DataTable
        Dim modelDoc As Object 'SldWorks.ModelDoc
        ' Same walk as the array overload but returns a one-column table, one row per visible
        ' document, in chain order.
        Dim dt As New DataTable()
        dt.Columns.Add("Path and File Name", GetType(String))
        modelDoc = m_swApp.GetFirstDocument()
        Do While modelDoc IsNot Nothing
            If modelDoc.Visible Then
                If Len(modelDoc.GetPathName()) = 0 Then
                    dt.Rows.Add(modelDoc.GetTitle())
                Else
                    dt.Rows.Add(modelDoc.GetPathName())
                End If
            End If
            modelDoc = modelDoc.GetNext()
        Loop
        Return dt
    End Function
    Public Function GetActiveDocumentFullName() As String
        Dim sDocumentFullName As String
        ' Works on m_swModelDoc, which must be set first. Falls back to the title for an unsaved
        ' document.
        sDocumentFullName = m_swModelDoc.GetPathName()
        If Len(sDocumentFullName) = 0 Then
            sDocumentFullName = m_swModelDoc.GetTitle()
        End If
        Return sDocumentFullName
    End Function
    'myapplicationinterface
    Public Function OpenDoc(ByVal sDocumentName As Object) As Boolean
        'https://help.solidworks.com/2019/english/api/sldworksapi/solidworks.interop.sldworks~solidworks.interop.sldworks.isldworks~opendoc6.html
        'sDocumentName [in, out] (language-specific) Full document name of the document to open
        'nType [in] (int or long enumeration swDocumentTypes_e) Type of document to open
        'nOptions [in] (int or long enumeration swOpenDocOptions_e) Options used to open the specified document
        'sConfiguration [in] Name of configuration or display state to use when opening the specified document
        'nErrors [out, retval] (int or long enumeration swFileLoadError_e) Variable used to return errors, or null if not needed Return Value
        'Document object

        '1- part;
        '2- assembly
        '3- drawing
        Dim nType As Int32
        ' Maps the name to type codes 1, 2 or 3 per the list above. The case-insensitive checks
        ' run in part, assembly, drawing order and match the text anywhere in the name, so
        ' "C:\X\Bracket.SLDPRT" gives 1. A name matching none is logged and rejected before any
        ' open call.
        Dim nErrors As Int32
        Dim nWarnings As Int32
        Try
            'Convert to lower case to avoid checking if Sldprt or sldPrt
            If InStr(LCase(sDocumentName), "sldprt") > 0 Then 'part
                nType = 1
            ElseIf InStr(LCase(sDocumentName), "sldasm") > 0 Then 'assembly
                nType = 2
            ElseIf InStr(LCase(sDocumentName), "slddrw") > 0 Then 'drawing
                nType = 3
            Else
                Logger.Info("File extension not recognized: " + sDocumentName, "", 0)
                nType = 0
                Return False
            End If
            ' Opens silently with an empty configuration name; nErrors and nWarnings receive the
            ' result codes.
            Me.m_swModelDoc = m_swApp.OpenDoc6(sDocumentName, nType, swConst.swOpenDocOptions_e.swOpenDocOptions_Silent, "", nErrors, nWarnings)
            Logger.Info("Info 1 DocumentName: " + sDocumentName + " nErrors: " + nErrors.ToString() + " nWarnings: " + nWarnings.ToString(), "", 0)
            ' On error code 65536 the document is activated by file name alone, which also
            ' replaces m_swModelDoc with whatever that activation returns.
            If nErrors = 65536 Then
                Dim sDocFileName As String = IO.Path.GetFileName(sDocumentName)
                ActivateDocByName(sDocFileName)
            End If
            ' When still nothing is loaded, the same open is tried once more, overwriting both
            ' codes.
            If Me.m_swModelDoc Is Nothing Then
                Me.m_swModelDoc = m_swApp.OpenDoc6(sDocumentName, nType, swConst.swOpenDocOptions_e.swOpenDocOptions_Silent, "", nErrors, nWarnings)
                Logger.Info("Info 2 DocumentName: " + sDocumentName + " nErrors: " + nErrors.ToString() + " nWarnings: " + nWarnings.ToString(), "", 0)
            End If
            If Me.m_swModelDoc Is Nothing Then
                Logger.Info("Info 3 DocumentName: " + sDocumentName + " ModelDoc is Nothing.", "", 0)
            Else
                Logger.Info("Info 3 DocumentName: " + sDocumentName + " ModelDoc is NOT Nothing.", "", 0)
            End If
            If Me.m_swModelDoc Is Nothing Then
                Logger.Info("DocumentName: " + sDocumentName + " nErrors: " + nErrors.ToString() + " nWarnings: " + nWarnings.ToString(), "", 0)
                Return False
            End If
            ' On warning code 128 the document is likewise activated by file name, still returning
            ' True afterwards.
            If nWarnings = 128 Then
                Dim sDocFileName As String = IO.Path.GetFileName(sDocumentName)
                ActivateDocByName(sDocFileName)
            End If
            Return True
        Catch ex As Exception
            Logger.Error(ex, "", 0)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns 1 when the current drawing sheet is taller than wide, otherwise 2; non-drawings
    ''' always get 2.
    ''' </summary>
    Private Function AutoSelectOrientation() As Int32
        Dim dSheetWidth As Double
        Dim dSheetHeight As Double
        If InStr(LCase(Me.m_swModelDoc.GetPathName()), ".slddrw") > 0 Then
            Try
                ' GetSize fills width and height through its arguments; its result is not used.
                Dim lResult As Long = Me.m_swModelDoc.GetCurrentSheet().GetSize(dSheetWidth, dSheetHeight)
            Catch ex As Exception

                Dim myprop As Object
                Try
                    myprop = Me.m_swModelDoc.GetCurrentSheet().GetProperties()
                    If IsArray(myprop) Then
                        ' Fallback when GetSize throws: elements 5 and 6 of the sheet property
                        ' array are taken as width and height.
                        dSheetWidth = myprop(5)
                        dSheetHeight = myprop(6)
                    End If
                Catch
                End Try

            End Try
            ' If both reads fail, width and height stay 0 and the result is 2. A 0.210 by 0.297
            ' sheet gives 1; 0.297 by 0.210 gives 2.
            If dSheetHeight > dSheetWidth Then
                Return 1
            Else
                Return 2
            End If
        Else
            Return 2
        End If
    End Function

End Class
