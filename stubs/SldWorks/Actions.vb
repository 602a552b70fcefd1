' SolidWorks stand-in: the members the other batch actions call (Replace Text, Export Flat Pattern,
' Save Config. As Files/Drawings, View, List Mass Properties, Export BOM, BOM, Visibility, Notes,
' Generate Assembly), as Partial parts of the classes in ModelDoc.vb and Parts.vb. They work on the
' open document as ModelDoc.vb reads it; custom properties are the document's PROPERTY lines
' (PROPERTY|<name>|<value>), a design table is a feature of type "DesignTable", bend lines are the
' sheet-metal part's features of type "EdgeFlange" or "SketchBend".

Partial Public Class SldWorks

    ''' <summary>Opens a document as OpenDoc6 does.</summary>
    Public Function OpenDoc4(ByVal FileName As String, ByVal Type As Integer, ByVal Options As Integer, ByVal Configuration As String, ByRef Errors As Integer) As Object
        Dim nWarnings As Integer
        Return OpenDoc6(FileName, Type, Options, Configuration, Errors, nWarnings)
    End Function
End Class

Partial Public Class ModelDoc

    ''' <summary>Custom properties (PROPERTY lines), by name.</summary>
    Friend oProperties As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>The named view last shown ("*Front" ...); images are titled with it.</summary>
    Friend sNamedView As String = ""

    ''' <summary>A drawing's first view: the current sheet's own view. Nothing for a part or assembly.</summary>
    Public Function GetFirstView() As Object
        If oCurrentSheet Is Nothing Then Return Nothing
        Return oCurrentSheet.oViews(0)
    End Function

    ''' <summary>The first top-level feature of the feature tree.</summary>
    Public Function FirstFeature() As Object
        Return oFeatures.FirstOrDefault
    End Function

    ''' <summary>Every component is loaded with its document in the stand-in: nothing to resolve.</summary>
    Public Function ResolveAllLightWeightComponents(ByVal WarnUser As Boolean) As Integer
        Return 0
    End Function

    ''' <summary>A custom property's value ("" when the document has none of that name).</summary>
    Public Function GetCustomInfoValue(ByVal Configuration As String, ByVal FieldName As String) As String
        Return If(oProperties.ContainsKey(FieldName), oProperties(FieldName), "")
    End Function

    ''' <summary>Switches to the sheet format; notes stay where they are in the stand-in.</summary>
    Public Sub EditTemplate()
    End Sub

    ''' <summary>Shows a standard view by name ("*Isometric", "*Front", ...); False for another name.</summary>
    Public Function ShowNamedView2(ByVal VName As String, ByVal ViewId As Integer) As Boolean
        If Not {"*Isometric", "*Front", "*Back", "*Top", "*Bottom", "*Left", "*Right"}.Contains(VName) Then Return False
        sNamedView = VName
        Return True
    End Function

    ''' <summary>Images always show the whole model.</summary>
    Public Sub ViewZoomtofit2()
    End Sub

    ''' <summary>Removes the design table feature; False when there is none.</summary>
    Public Function DeleteDesignTable() As Boolean
        Return oFeatures.RemoveAll(Function(ft) ft.sTypeName = "DesignTable") > 0
    End Function

    ''' <summary>
    ''' Writes the sheet-metal part's flat pattern for the active configuration: its outline from the
    ''' bodies (unfolded: thickness left out), the thickness, and a BEND line per bend feature unless
    ''' Options is non-zero (remove bend lines). False, and nothing written, for a part without sheet metal.
    ''' </summary>
    Public Function ExportFlatPatternView(ByVal FilePath As String, ByVal Options As Integer) As Boolean
        Dim ftSheetMetal As Feature = AllFeatures.FirstOrDefault(Function(ft) ft.sTypeName = "SheetMetal")
        If ftSheetMetal Is Nothing Then Return False
        Dim l As New List(Of String) From {Path.GetExtension(FilePath).ToUpperInvariant.Substring(1) & " flat pattern of " & sPath & ", configuration " & oActiveConfiguration.Name,
                                          "THICKNESS " & Str(ftSheetMetal.dThickness) & " m"}
        For Each b In oBodies
            l.Add(String.Format("OUTLINE {0} {1} x {2} m", b.sName, Str(b.dX), Str(b.dY)))
        Next
        If Options = 0 Then
            For Each ft In AllFeatures.Where(Function(x) x.sTypeName = "EdgeFlange" OrElse x.sTypeName = "SketchBend")
                l.Add("BEND " & ft.sName)
            Next
        End If
        File.WriteAllLines(FilePath, l)
        Return True
    End Function

    ''' <summary>Adds a part to the assembly at x, y, z (m) as its next instance, e.g. "Bracket-2".</summary>
    Public Function AddComponent(ByVal CompName As String, ByVal x As Double, ByVal y As Double, ByVal z As Double) As Object
        If sType <> "ASSEMBLY" OrElse Not File.Exists(CompName) Then Return Nothing
        Dim sBase As String = Path.GetFileNameWithoutExtension(CompName)
        Dim n As Integer = 1
        While oComponents.Any(Function(c) c.sName = sBase & "-" & n)
            n += 1
        End While
        Dim d As ModelDoc = ModelDoc.Load(CompName)
        Dim oNew As New Component With {.sName = sBase & "-" & n, .sDocument = Path.GetFullPath(CompName), .sConfiguration = d.oActiveConfiguration.Name, .oDoc = Me, .dX = x, .dY = y, .dZ = z}
        oComponents.Add(oNew)
        Return oNew
    End Function
End Class

Partial Public Class ModelDocExtension

    Public Property IncludeMassPropertiesOfHiddenBodies As Boolean

    ''' <summary>
    ''' Mass properties of the bodies (boxes), of the components' documents for an assembly: centre of
    ''' mass x, y, z, volume, surface area, mass, then the moments of inertia Ixx, Iyy, Izz, Ixy, Izx,
    ''' Iyz at the centre of mass. Status 0, or 2 (and Nothing) when there is no body.
    ''' </summary>
    Public Function GetMassProperties(ByVal Accuracy As Integer, ByRef Status As Integer) As Object
        Dim oBodies As New List(Of Body)
        If oDoc.sType = "ASSEMBLY" Then
            For Each c In oDoc.oComponents
                Dim d As ModelDoc = c.GetModelDoc2
                If d IsNot Nothing Then oBodies.AddRange(d.oBodies)
            Next
        Else
            oBodies.AddRange(oDoc.oBodies)
        End If
        oBodies = oBodies.Where(Function(b) IncludeMassPropertiesOfHiddenBodies OrElse Not b.bHidden).ToList
        If oBodies.Count = 0 Then
            Status = 2
            Return Nothing
        End If
        Dim m = Function(b As Body) b.dX * b.dY * b.dZ * b.dDensity
        Dim dMass As Double = oBodies.Sum(m)
        Dim dCx As Double = oBodies.Sum(Function(b) m(b) * b.dCx) / dMass
        Dim dCy As Double = oBodies.Sum(Function(b) m(b) * b.dCy) / dMass
        Dim dCz As Double = oBodies.Sum(Function(b) m(b) * b.dCz) / dMass
        ' A box's own moments about its centre, moved to the common centre of mass (parallel axes).
        Dim dIxx As Double = oBodies.Sum(Function(b) m(b) * ((b.dY ^ 2 + b.dZ ^ 2) / 12 + (b.dCy - dCy) ^ 2 + (b.dCz - dCz) ^ 2))
        Dim dIyy As Double = oBodies.Sum(Function(b) m(b) * ((b.dX ^ 2 + b.dZ ^ 2) / 12 + (b.dCx - dCx) ^ 2 + (b.dCz - dCz) ^ 2))
        Dim dIzz As Double = oBodies.Sum(Function(b) m(b) * ((b.dX ^ 2 + b.dY ^ 2) / 12 + (b.dCx - dCx) ^ 2 + (b.dCy - dCy) ^ 2))
        Dim dIxy As Double = oBodies.Sum(Function(b) m(b) * (b.dCx - dCx) * (b.dCy - dCy))
        Dim dIzx As Double = oBodies.Sum(Function(b) m(b) * (b.dCz - dCz) * (b.dCx - dCx))
        Dim dIyz As Double = oBodies.Sum(Function(b) m(b) * (b.dCy - dCy) * (b.dCz - dCz))
        Status = 0
        Return New Double() {dCx, dCy, dCz, oBodies.Sum(Function(b) b.dX * b.dY * b.dZ),
                             oBodies.Sum(Function(b) 2 * (b.dX * b.dY + b.dY * b.dZ + b.dZ * b.dX)), dMass,
                             dIxx, dIyy, dIzz, dIxy, dIzx, dIyz}
    End Function
End Class

Partial Public Class Configuration

    ''' <summary>The assembly itself as the root of its components in this configuration.</summary>
    Public Function GetRootComponent() As Object
        Return New Component With {.sName = "", .sDocument = oDoc.sPath, .sConfiguration = Name, .oDoc = oDoc, .bRoot = True}
    End Function
End Class

Partial Public Class Component
    Friend bRoot As Boolean
    ''' <summary>Where AddComponent placed it (m).</summary>
    Friend dX, dY, dZ As Double

    ''' <summary>The name with its parents', e.g. "SubAsm-1/Bolt-1"; "" for the root.</summary>
    Public ReadOnly Property Name2 As String
        Get
            If bRoot Then Return ""
            If oParent Is Nothing Then Return sName
            Return oParent.Name2 & "/" & sName
        End Get
    End Property

    Public ReadOnly Property ReferencedConfiguration As String
        Get
            Return sConfiguration
        End Get
    End Property

    ''' <summary>1 visible, 0 hidden (swComponentVisibilityState_e).</summary>
    Public Property Visible As Integer
        Get
            Return If(bVisible, 1, 0)
        End Get
        Set(value As Integer)
            bVisible = value <> 0
        End Set
    End Property

    Public Function GetPathName() As String
        If bRoot Then Return oDoc.sPath
        Return oDoc.Resolve(sDocument)
    End Function

    ''' <summary>The component's document, open or read from its file; Nothing when the file is missing.</summary>
    Public Function GetModelDoc2() As Object
        If bRoot Then Return oDoc
        Dim sFile As String = GetPathName()
        If oDoc.oApp IsNot Nothing AndAlso oDoc.oApp.FindDoc(sFile) IsNot Nothing Then Return oDoc.oApp.FindDoc(sFile)
        If Not File.Exists(sFile) Then Return Nothing
        Return ModelDoc.Load(sFile)
    End Function

    ''' <summary>The components directly under this one (under the root: the top-level ones).</summary>
    Public Function GetChildren() As Object
        Return oDoc.oComponents.Where(Function(c) If(bRoot, c.oParent Is Nothing, c.oParent Is Me)).Select(Function(c) CObj(c)).ToArray
    End Function
End Class

Partial Public Class View

    ''' <summary>The next view on the same sheet, or Nothing.</summary>
    Public Function GetNextView() As Object
        Dim i As Integer = oSheet.oViews.IndexOf(Me)
        If i + 1 >= oSheet.oViews.Count Then Return Nothing
        Return oSheet.oViews(i + 1)
    End Function

    Public Function GetFirstNote() As Object
        Return oNotes.FirstOrDefault
    End Function
End Class

Partial Public Class Note

    ''' <summary>The next note in the same view, or Nothing.</summary>
    Public Function GetNext() As Object
        Dim i As Integer = oView.oNotes.IndexOf(Me)
        If i + 1 >= oView.oNotes.Count Then Return Nothing
        Return oView.oNotes(i + 1)
    End Function

    Public Function GetName() As String
        Return sName
    End Function

    Public Function IsCompoundNote() As Boolean
        Return sTexts.Count > 1
    End Function

    Public Function GetTextCount() As Integer
        Return sTexts.Count
    End Function

    ''' <summary>A text of a compound note, from 1.</summary>
    Public Function GetTextAtIndex(ByVal Index As Integer) As String
        Return sTexts(Index - 1)
    End Function

    Public Function SetTextAtIndex(ByVal Index As Integer, ByVal Text As String) As Boolean
        If Index < 1 OrElse Index > sTexts.Count Then Return False
        sTexts(Index - 1) = Text
        Return True
    End Function

    ''' <summary>The note's text; a compound note's texts joined by spaces.</summary>
    Public Function GetText() As String
        Return String.Join(" ", sTexts)
    End Function

    Public Function SetText(ByVal Text As String) As Boolean
        sTexts = New List(Of String) From {Text}
        Return True
    End Function

    ''' <summary>Notes of the stand-in are plain notes: no balloon, shown, not rotated.</summary>
    Public Function HasBalloon() As Boolean
        Return False
    End Function

    Public ReadOnly Property Visible As Boolean
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property Angle As Double
        Get
            Return 0
        End Get
    End Property
End Class

Partial Public Class Feature

    Public Function GetTypeName() As String
        Return sTypeName
    End Function

    ''' <summary>The next feature at the same level, or Nothing.</summary>
    Public Function GetNextFeature() As Object
        Dim l As List(Of Feature) = If(oParent Is Nothing, oDoc.oFeatures, oParent.oSubFeatures)
        Dim i As Integer = l.IndexOf(Me)
        If i + 1 >= l.Count Then Return Nothing
        Return l(i + 1)
    End Function

    Public Function GetFirstSubFeature() As Object
        Return oSubFeatures.FirstOrDefault
    End Function

    ''' <summary>The next sub-feature of the same parent, or Nothing.</summary>
    Public Function GetNextSubFeature() As Object
        Return GetNextFeature()
    End Function

    ''' <summary>The feature's data: its thickness for sheet metal.</summary>
    Public Function GetDefinition() As Object
        Return New SheetMetalFeatureData With {.Thickness = dThickness}
    End Function

    ''' <summary>The feature itself as its specific type: a BOM table for a BomFeat.</summary>
    Public Function GetSpecificFeature2() As Object
        Return New BomFeature With {.oFeature = Me}
    End Function
End Class

''' <summary>A sheet-metal feature's data (GetDefinition).</summary>
<ComVisible(True)>
Public Class SheetMetalFeatureData
    Public Property Thickness As Double
End Class

''' <summary>A BOM feature (GetSpecificFeature2 of a BomFeat).</summary>
<ComVisible(True)>
Public Class BomFeature
    Friend oFeature As Feature

    ''' <summary>Its one table.</summary>
    Public Function GetTableAnnotations() As Object
        Return New Object() {New TableAnnotation With {.oRows = oFeature.oTableRows}}
    End Function
End Class

''' <summary>A BOM table: its TABLEROW lines, the header first.</summary>
<ComVisible(True)>
Public Class TableAnnotation
    Friend oRows As List(Of String())

    Public ReadOnly Property RowCount As Integer
        Get
            Return oRows.Count
        End Get
    End Property

    Public ReadOnly Property ColumnCount As Integer
        Get
            Return If(oRows.Count = 0, 0, oRows.Max(Function(r) r.Length))
        End Get
    End Property

    Public ReadOnly Property Text(ByVal Row As Integer, ByVal Column As Integer) As String
        Get
            Return If(Column < oRows(Row).Length, oRows(Row)(Column), "")
        End Get
    End Property
End Class
