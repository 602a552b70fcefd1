' SolidWorks stand-in: the document (.SLDPRT part, .SLDASM assembly, .SLDDRW drawing), its parser
' and its writer.
'
' Document format (plain text, UTF-8, one record a line, fields separated by "|"; empty lines and
' lines starting with "#" are skipped; paths may be absolute or relative to the document's folder):
'   SWDOC|<PART, ASSEMBLY or DRAWING>                     first line (without it the extension decides)
'   CONFIG|<name>[|active]                                 configurations; "active" marks the active
'                                                          one (else the first)
'   SHEET|<name>|<width m>|<height m>|<paper>|<scale>[|active]
'                                                          drawing sheets, e.g. SHEET|Sheet1|0.297|0.21|A4|1:2;
'                                                          orientation follows width/height
'   VIEW|<sheet>|<name>|<referenced document>|<referenced configuration>
'                                                          drawing views on a sheet (each sheet also has
'                                                          its own sheet view, named like the sheet)
'   NOTE|<sheet or view name>|<note name>|<text>[|<text>...]
'                                                          a note in a view or on a sheet; more than one
'                                                          text makes a compound note
'   FEATURE|<name>|<type name>|<parent feature>[|<sheet-metal thickness m>]
'                                                          the feature tree in order (parent empty for a
'                                                          top-level feature), e.g. FEATURE|Sheet-Metal1|SheetMetal||0.002
'   TABLEROW|<BomFeat feature>|<cell>|<cell>...            the rows of a BOM feature's table (first row:
'                                                          the header)
'   COMPONENT|<name>|<parent component>|<document>|<configuration>|<1 visible, 0 hidden>
'                                                          assembly components (parent empty at top level)
'   BODY|<name>|<x m>|<y m>|<z m>|<density kg/m^3>|<centre x m>|<centre y m>|<centre z m>|<1 hidden, 0 shown>
'                                                          solid bodies (boxes) the mass properties are
'                                                          computed from
'   REF|<document>                                         another external reference
'   PROPERTY|<name>|<value>                                a custom property (Actions.vb)
' A document's dependencies are the documents its views, components and REF lines name.
' Save/Save3 write the document back in this format.

''' <summary>
''' A document open in the stand-in: the content of one document file. Other files of the stand-in
''' add the members the jobs call (Partial).
''' </summary>
<ComVisible(True)>
Partial Public Class ModelDoc

    Friend sPath As String
    Friend sType As String
    Friend bVisible As Boolean = True
    Friend oConfigurations As New List(Of Configuration)
    Friend oActiveConfiguration As Configuration
    Friend oSheets As New List(Of Sheet)
    Friend oCurrentSheet As Sheet
    Friend oFeatures As New List(Of Feature)
    Friend oComponents As New List(Of Component)
    Friend oBodies As New List(Of Body)
    Friend sRefs As New List(Of String)
    ''' <summary>The application that opened it (for GetNext).</summary>
    Friend oApp As SldWorks
    Friend oExtension As ModelDocExtension

    ''' <summary>Reads a document file.</summary>
    Friend Shared Function Load(ByVal sFile As String) As ModelDoc
        Dim d As New ModelDoc With {.sPath = Path.GetFullPath(sFile)}
        d.sType = If(sFile.ToUpperInvariant.EndsWith(".SLDASM"), "ASSEMBLY", If(sFile.ToUpperInvariant.EndsWith(".SLDDRW"), "DRAWING", "PART"))
        For Each sLine As String In File.ReadAllLines(sFile)
            If sLine.Trim = "" OrElse sLine.StartsWith("#") Then Continue For
            Dim f() As String = sLine.Split("|"c)
            Dim sField = Function(i As Integer) If(i < f.Length, f(i), "")
            Select Case f(0).ToUpperInvariant
                Case "SWDOC"
                    d.sType = sField(1).ToUpperInvariant
                Case "CONFIG"
                    Dim c As New Configuration With {.Name = sField(1), .oDoc = d}
                    d.oConfigurations.Add(c)
                    If sField(2) = "active" Then d.oActiveConfiguration = c
                Case "SHEET"
                    Dim s As New Sheet With {.sName = sField(1), .dWidth = Num(sField(2)), .dHeight = Num(sField(3)), .sPaper = sField(4), .sScale = sField(5), .oDoc = d}
                    s.oViews.Add(New View With {.sName = s.sName, .oSheet = s})
                    d.oSheets.Add(s)
                    If sField(6) = "active" Then d.oCurrentSheet = s
                Case "VIEW"
                    Dim s As Sheet = d.oSheets.First(Function(x) x.sName = sField(1))
                    s.oViews.Add(New View With {.sName = sField(2), .sReferencedDocument = sField(3), .ReferencedConfiguration = sField(4), .oSheet = s})
                Case "NOTE"
                    Dim v As View = d.AllViews.First(Function(x) x.sName = sField(1))
                    v.oNotes.Add(New Note With {.sName = sField(2), .sTexts = f.Skip(3).ToList, .oView = v})
                Case "FEATURE"
                    Dim ft As New Feature With {.sName = sField(1), .sTypeName = sField(2), .dThickness = Num(sField(4)), .oDoc = d}
                    If sField(3) = "" Then
                        d.oFeatures.Add(ft)
                    Else
                        ft.oParent = d.AllFeatures.First(Function(x) x.sName = sField(3))
                        ft.oParent.oSubFeatures.Add(ft)
                    End If
                Case "TABLEROW"
                    d.AllFeatures.First(Function(x) x.sName = sField(1)).oTableRows.Add(f.Skip(2).ToArray)
                Case "COMPONENT"
                    Dim c As New Component With {.sName = sField(1), .sDocument = sField(3), .sConfiguration = sField(4), .bVisible = sField(5) <> "0", .oDoc = d}
                    If sField(2) <> "" Then c.oParent = d.oComponents.First(Function(x) x.sName = sField(2))
                    d.oComponents.Add(c)
                Case "BODY"
                    d.oBodies.Add(New Body With {.sName = sField(1), .dX = Num(sField(2)), .dY = Num(sField(3)), .dZ = Num(sField(4)), .dDensity = Num(sField(5)), .dCx = Num(sField(6)), .dCy = Num(sField(7)), .dCz = Num(sField(8)), .bHidden = sField(9) = "1"})
                Case "REF"
                    d.sRefs.Add(sField(1))
                Case "PROPERTY"
                    d.oProperties(sField(1)) = sField(2)
            End Select
        Next
        If d.oConfigurations.Count = 0 Then d.oConfigurations.Add(New Configuration With {.Name = "Default", .oDoc = d})
        If d.oActiveConfiguration Is Nothing Then d.oActiveConfiguration = d.oConfigurations(0)
        If d.oCurrentSheet Is Nothing AndAlso d.oSheets.Count > 0 Then d.oCurrentSheet = d.oSheets(0)
        Return d
    End Function

    ''' <summary>Writes the document in the format above.</summary>
    Friend Sub Write(ByVal sFile As String)
        Dim l As New List(Of String) From {"SWDOC|" & sType}
        For Each c In oConfigurations
            l.Add("CONFIG|" & c.Name & If(c Is oActiveConfiguration, "|active", ""))
        Next
        For Each s In oSheets
            l.Add(String.Join("|", "SHEET", s.sName, Str(s.dWidth), Str(s.dHeight), s.sPaper, s.sScale) & If(s Is oCurrentSheet, "|active", ""))
        Next
        For Each s In oSheets
            For Each v In s.oViews.Skip(1)
                l.Add(String.Join("|", "VIEW", s.sName, v.sName, v.sReferencedDocument, v.ReferencedConfiguration))
            Next
        Next
        For Each v In AllViews()
            For Each n In v.oNotes
                l.Add(String.Join("|", {"NOTE", v.sName, n.sName}.Concat(n.sTexts)))
            Next
        Next
        For Each ft In AllFeatures()
            l.Add(String.Join("|", "FEATURE", ft.sName, ft.sTypeName, If(ft.oParent Is Nothing, "", ft.oParent.sName)) & If(ft.dThickness <> 0, "|" & Str(ft.dThickness), ""))
            For Each r In ft.oTableRows
                l.Add(String.Join("|", {"TABLEROW", ft.sName}.Concat(r)))
            Next
        Next
        For Each c In oComponents
            l.Add(String.Join("|", "COMPONENT", c.sName, If(c.oParent Is Nothing, "", c.oParent.sName), c.sDocument, c.sConfiguration, If(c.bVisible, "1", "0")))
        Next
        For Each b In oBodies
            l.Add(String.Join("|", "BODY", b.sName, Str(b.dX), Str(b.dY), Str(b.dZ), Str(b.dDensity), Str(b.dCx), Str(b.dCy), Str(b.dCz), If(b.bHidden, "1", "0")))
        Next
        For Each r In sRefs
            l.Add("REF|" & r)
        Next
        For Each kv In oProperties
            l.Add("PROPERTY|" & kv.Key & "|" & kv.Value)
        Next
        File.WriteAllLines(sFile, l)
    End Sub

    ''' <summary>Every view of every sheet, sheet views first on each sheet.</summary>
    Friend Function AllViews() As List(Of View)
        Return oSheets.SelectMany(Function(s) s.oViews).ToList
    End Function

    ''' <summary>Every feature of the tree, depth first.</summary>
    Friend Function AllFeatures() As List(Of Feature)
        Dim l As New List(Of Feature)
        Dim add As Action(Of Feature) = Sub(ft)
                                            l.Add(ft)
                                            ft.oSubFeatures.ForEach(add)
                                        End Sub
        oFeatures.ForEach(add)
        Return l
    End Function

    ''' <summary>A path named in the document, resolved against the document's folder.</summary>
    Friend Function Resolve(ByVal sRef As String) As String
        Return Path.GetFullPath(Path.Combine(Path.GetDirectoryName(sPath), sRef))
    End Function

    ''' <summary>The documents this one names: views' documents, components' documents and REF lines.</summary>
    Friend Function Dependencies() As List(Of String)
        Return AllViews.Where(Function(v) v.sReferencedDocument <> "").Select(Function(v) v.sReferencedDocument) _
            .Concat(oComponents.Select(Function(c) c.sDocument)).Concat(sRefs) _
            .Select(Function(s) Resolve(s)).Distinct(StringComparer.OrdinalIgnoreCase).ToList
    End Function

    Friend Shared Function Num(ByVal s As String) As Double
        If s = "" Then Return 0
        Return Double.Parse(s, Globalization.CultureInfo.InvariantCulture)
    End Function

    Friend Shared Function Str(ByVal d As Double) As String
        Return d.ToString("R", Globalization.CultureInfo.InvariantCulture)
    End Function

#Region "Members the jobs call: document, sheets, configurations, open/close/save"
    Public Property Visible As Boolean
        Get
            Return bVisible
        End Get
        Set(value As Boolean)
            bVisible = value
        End Set
    End Property

    ''' <summary>Sheets are drawing members: a part or assembly has none, so calling them fails as a missing member does.</summary>
    Private Sub DrawingOnly(ByVal sMember As String)
        If sType <> "DRAWING" Then Throw New MissingMemberException("ModelDoc", sMember)
    End Sub

    Public Function GetPathName() As String
        Return sPath
    End Function

    Public Function GetTitle() As String
        Return Path.GetFileName(sPath)
    End Function

    ''' <summary>The next open document of the application, or Nothing after the last.</summary>
    Public Function GetNext() As Object
        Dim i As Integer = oApp.OpenDocs.IndexOf(Me)
        If i < 0 OrElse i + 1 >= oApp.OpenDocs.Count Then Return Nothing
        Return oApp.OpenDocs(i + 1)
    End Function

    Public Function GetSheetNames() As Object
        DrawingOnly("GetSheetNames")
        Return oSheets.Select(Function(s) CObj(s.sName)).ToArray
    End Function

    Public Function GetSheetCount() As Integer
        DrawingOnly("GetSheetCount")
        Return oSheets.Count
    End Function

    Public Function GetCurrentSheet() As Object
        DrawingOnly("GetCurrentSheet")
        Return oCurrentSheet
    End Function

    Public Function ActivateSheet(ByVal Name As String) As Boolean
        DrawingOnly("ActivateSheet")
        Dim s As Sheet = oSheets.FirstOrDefault(Function(x) x.sName = Name)
        If s Is Nothing Then Return False
        oCurrentSheet = s
        Return True
    End Function

    ''' <summary>Nothing for a drawing, which has sheets instead of configurations.</summary>
    Public Function GetConfigurationNames() As Object
        If sType = "DRAWING" Then Return Nothing
        Return oConfigurations.Select(Function(c) CObj(c.Name)).ToArray
    End Function

    Public Function GetConfigurationCount() As Integer
        Return oConfigurations.Count
    End Function

    Public Function GetActiveConfiguration() As Object
        Return oActiveConfiguration
    End Function

    Public Function GetConfigurationByName(ByVal Name As String) As Object
        Return oConfigurations.FirstOrDefault(Function(c) c.Name = Name)
    End Function

    Public Function ShowConfiguration2(ByVal Name As String) As Boolean
        Dim c As Configuration = oConfigurations.FirstOrDefault(Function(x) x.Name = Name)
        If c Is Nothing Then Return False
        oActiveConfiguration = c
        Return True
    End Function

    Public Function DeleteConfiguration2(ByVal Name As String) As Boolean
        Dim c As Configuration = oConfigurations.FirstOrDefault(Function(x) x.Name = Name)
        If c Is Nothing OrElse c Is oActiveConfiguration Then Return False
        Return oConfigurations.Remove(c)
    End Function

    ''' <summary>A stand-in document holds no model to recompute, so a rebuild always succeeds.</summary>
    Public Function ForceRebuild3(ByVal TopOnly As Boolean) As Boolean
        Return True
    End Function

    Public Function ForceRebuild() As Boolean
        Return ForceRebuild3(False)
    End Function

    Public Function EditRebuild3() As Boolean
        Return ForceRebuild3(False)
    End Function

    Public Sub GraphicsRedraw2()
    End Sub

    ''' <summary>Writes the document back to its file. Returns True when written.</summary>
    Public Function Save3(ByVal Options As Integer, ByRef Errors As Integer, ByRef Warnings As Integer) As Boolean
        Write(sPath)
        Errors = 0
        Warnings = 0
        Return True
    End Function

    ''' <summary>Saves under a new name; the extension names the format (see Export.vb). Returns 0 on success, else an error code.</summary>
    Public Function SaveAs3(ByVal NewName As String, ByVal SaveAsVersion As Integer, ByVal Options As Integer) As Integer
        Dim nErrors As Integer
        Dim nWarnings As Integer
        SaveAs4(NewName, SaveAsVersion, Options, nErrors, nWarnings)
        Return nErrors
    End Function

    ''' <summary>Saves under a new name; the extension names the format (see Export.vb). Returns True when written.</summary>
    Public Function SaveAs4(ByVal Name As String, ByVal Version As Integer, ByVal Options As Integer, ByRef Errors As Integer, ByRef Warnings As Integer) As Boolean
        Warnings = 0
        Errors = Export(Name, Options, Nothing)
        Return Errors = 0
    End Function

    Public ReadOnly Property Extension As Object
        Get
            If oExtension Is Nothing Then oExtension = New ModelDocExtension With {.oDoc = Me}
            Return oExtension
        End Get
    End Property
#End Region

End Class
