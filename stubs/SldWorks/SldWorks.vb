' SolidWorks stand-in: the application object that CreateObject("SldWorks.Application[.30]") and
' the program's GetObject stand-in return. The open documents are those named on the command line of
' the running stand-in program SLDWORKS (read from /proc/PID/cmdline; the first named is the
' active one), plus those opened through OpenDoc6. Other files of the stand-in add members (Partial).

''' <summary>The SolidWorks application (ProgId "SldWorks.Application").</summary>
<ComVisible(True), ProgId("SldWorks.Application")>
Partial Public Class SldWorks

    ''' <summary>The process whose command line the open documents were read from.</summary>
    Private Shared s_iPid As Integer = -1
    Private Shared s_oOpenDocs As New List(Of ModelDoc)
    Private Shared s_oActiveDoc As ModelDoc
    Private Shared s_oToggles As New Dictionary(Of Integer, Boolean)
    ''' <summary>Integer options, preset to SolidWorks' defaults: DXF version R2000 (swDxfVersion 0 = 3), STEP AP214 (swStepAP 75 = 214).</summary>
    Private Shared s_oIntegers As New Dictionary(Of Integer, Integer) From {{swDxfVersion, 3}, {75, 214}}
    Private Shared s_oDoubles As New Dictionary(Of Integer, Double)

    ''' <summary>The options the exports read (SolidWorks' own numbers, as in src/SwConst.vb).</summary>
    Friend Const swDxfVersion As Integer = 0
    Friend Const swDxfOutputNoScale As Integer = 136
    Friend Const swSTLBinaryFormat As Integer = 69

    Private Declare Function readlink Lib "libc" (ByVal path As String, ByVal buf As Byte(), ByVal bufsiz As IntPtr) As IntPtr

    ''' <summary>
    ''' The open documents. When another SLDWORKS process runs than last time (started or restarted),
    ''' the list starts again from that process's command line.
    ''' </summary>
    Friend ReadOnly Property OpenDocs As List(Of ModelDoc)
        Get
            Dim oProcesses() As Process = Process.GetProcessesByName("SLDWORKS")
            ' With more than one session, the one this program started last is taken, else the oldest.
            Dim iMe As Integer = Process.GetCurrentProcess.Id
            Dim iPid As Integer = If(oProcesses.Length = 0, 0, oProcesses.Select(Function(p) p.Id).OrderBy(Function(i) If(ParentId(i) = iMe, -i, i)).First)
            If iPid <> s_iPid Then
                s_iPid = iPid
                s_oOpenDocs = New List(Of ModelDoc)
                s_oActiveDoc = Nothing
                If iPid <> 0 Then
                    Dim buf(4095) As Byte
                    Dim n As Integer = CInt(readlink("/proc/" & iPid & "/cwd", buf, New IntPtr(buf.Length)))
                    Dim sCwd As String = If(n > 0, Text.Encoding.UTF8.GetString(buf, 0, n), "/")
                    For Each sArg As String In File.ReadAllText("/proc/" & iPid & "/cmdline").Split(ChrW(0)).Skip(1)
                        Dim sFile As String = Path.Combine(sCwd, sArg)
                        ' A document that is missing or cannot be read is not open.
                        Try
                            Dim d As ModelDoc = ModelDoc.Load(sFile)
                            d.oApp = Me
                            s_oOpenDocs.Add(d)
                        Catch ex As Exception
                        End Try
                    Next
                End If
            End If
            Return s_oOpenDocs
        End Get
    End Property

    ''' <summary>The parent process id (4th field of /proc/PID/stat), 0 when the process is gone.</summary>
    Private Shared Function ParentId(ByVal iPid As Integer) As Integer
        Try
            Dim sStat As String = File.ReadAllText("/proc/" & iPid & "/stat")
            Return CInt(sStat.Substring(sStat.LastIndexOf(")"c) + 2).Split(" "c)(1))
        Catch ex As IOException
            Return 0
        End Try
    End Function

    ''' <summary>An open document by full path or by file name.</summary>
    Friend Function FindDoc(ByVal sName As String) As ModelDoc
        Return OpenDocs.FirstOrDefault(Function(d) String.Equals(d.sPath, sName, StringComparison.OrdinalIgnoreCase) OrElse
                                           String.Equals(d.GetTitle, sName, StringComparison.OrdinalIgnoreCase))
    End Function

    Public Property Visible As Boolean = True

    ''' <summary>The document last opened or activated, else the first open one.</summary>
    Public ReadOnly Property ActiveDoc As Object
        Get
            If s_oActiveDoc IsNot Nothing AndAlso OpenDocs.Contains(s_oActiveDoc) Then Return s_oActiveDoc
            Return OpenDocs.FirstOrDefault
        End Get
    End Property

    Public Function GetFirstDocument() As Object
        Return OpenDocs.FirstOrDefault
    End Function

    ''' <summary>
    ''' Opens a document (Type 1 part, 2 assembly, 3 drawing) and makes it the active one. Errors: 2 when
    ''' the file is not found, 1 when it cannot be read or is not of that type. A document already
    ''' open is returned with warning 128 (already open).
    ''' </summary>
    Public Function OpenDoc6(ByVal FileName As String, ByVal Type As Integer, ByVal Options As Integer, ByVal Configuration As String, ByRef Errors As Integer, ByRef Warnings As Integer) As Object
        Errors = 0
        Warnings = 0
        Dim d As ModelDoc = FindDoc(Path.GetFullPath(FileName))
        If d IsNot Nothing Then
            Warnings = 128
        ElseIf Not File.Exists(FileName) Then
            Errors = 2
            Return Nothing
        Else
            Try
                d = ModelDoc.Load(FileName)
            Catch ex As Exception
                Errors = 1
                Return Nothing
            End Try
            If Array.IndexOf({"PART", "ASSEMBLY", "DRAWING"}, d.sType) + 1 <> Type Then
                Errors = 1
                Return Nothing
            End If
            d.oApp = Me
            OpenDocs.Add(d)
        End If
        If Configuration <> "" Then d.ShowConfiguration2(Configuration)
        s_oActiveDoc = d
        Return d
    End Function

    ''' <summary>Makes an open document (full path or file name) the active one; Nothing when it is not open.</summary>
    Public Function ActivateDoc2(ByVal Name As String, ByVal Silent As Boolean, ByRef Errors As Integer) As Object
        Dim d As ModelDoc = FindDoc(Name)
        Errors = If(d Is Nothing, 1, 0)
        If d IsNot Nothing Then s_oActiveDoc = d
        Return d
    End Function

    ''' <summary>Closes an open document (full path or file name) without saving it.</summary>
    Public Sub CloseDoc(ByVal Name As String)
        Dim d As ModelDoc = FindDoc(Name)
        If d IsNot Nothing Then OpenDocs.Remove(d)
    End Sub

    Public Sub QuitDoc(ByVal Name As String)
        CloseDoc(Name)
    End Sub

    ''' <summary>Ends the running SLDWORKS program.</summary>
    Public Sub ExitApp()
        OpenDocs.Clear()
        If s_iPid > 0 Then Process.GetProcessById(s_iPid).Kill()
    End Sub

    ''' <summary>
    ''' The documents a document depends on (its views', components' and REF lines' documents), with
    ''' Traverseflag also theirs: file name, full path and, with AddReadOnlyInfo, "True"/"False" for a
    ''' read-only file. Nothing when there are none.
    ''' </summary>
    Public Function GetDocumentDependencies2(ByVal Document As String, ByVal Traverseflag As Boolean, ByVal Searchflag As Boolean, ByVal AddReadOnlyInfo As Boolean) As Object
        Dim oResult As New List(Of Object)
        Dim oSeen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {Path.GetFullPath(Document)}
        Dim visit As Action(Of String) =
            Sub(sDoc)
                Dim d As ModelDoc = If(FindDoc(Path.GetFullPath(sDoc)), If(File.Exists(sDoc), ModelDoc.Load(sDoc), Nothing))
                If d Is Nothing Then Exit Sub
                For Each sDep As String In d.Dependencies
                    If Not oSeen.Add(sDep) Then Continue For
                    oResult.Add(Path.GetFileName(sDep))
                    oResult.Add(sDep)
                    If AddReadOnlyInfo Then oResult.Add((File.Exists(sDep) AndAlso (File.GetAttributes(sDep) And FileAttributes.ReadOnly) <> 0).ToString)
                    If Traverseflag Then visit(sDep)
                Next
            End Sub
        visit(Document)
        If oResult.Count = 0 Then Return Nothing
        Return oResult.ToArray
    End Function

#Region "User preferences (system options): what was set in this session, else the defaults"
    Public Function GetUserPreferenceToggle(ByVal UserPreferenceValue As Integer) As Boolean
        Return s_oToggles.ContainsKey(UserPreferenceValue) AndAlso s_oToggles(UserPreferenceValue)
    End Function

    Public Sub SetUserPreferenceToggle(ByVal UserPreferenceValue As Integer, ByVal OnFlag As Boolean)
        s_oToggles(UserPreferenceValue) = OnFlag
    End Sub

    Public Function GetUserPreferenceIntegerValue(ByVal UserPreferenceValue As Integer) As Integer
        If s_oIntegers.ContainsKey(UserPreferenceValue) Then Return s_oIntegers(UserPreferenceValue)
        Return 0
    End Function

    Public Function SetUserPreferenceIntegerValue(ByVal UserPreferenceValue As Integer, ByVal Value As Integer) As Boolean
        s_oIntegers(UserPreferenceValue) = Value
        Return True
    End Function

    Public Function GetUserPreferenceDoubleValue(ByVal UserPreferenceValue As Integer) As Double
        If s_oDoubles.ContainsKey(UserPreferenceValue) Then Return s_oDoubles(UserPreferenceValue)
        Return 0
    End Function
#End Region

    ''' <summary>Export settings for a file type (1: PDF).</summary>
    Public Function GetExportFileData(ByVal FileType As Integer) As Object
        Return New ExportPdfData
    End Function

End Class

''' <summary>The SolidWorks 2022 application (ProgId "SldWorks.Application.30").</summary>
<ComVisible(True), ProgId("SldWorks.Application.30")>
Partial Public Class SldWorks30
    Inherits SldWorks
End Class
