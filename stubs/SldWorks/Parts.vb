' SolidWorks stand-in: the parts of a document (configurations, sheets, views, notes, features,
' components, bodies) as ModelDoc.vb reads them from the document format. Other files of the
' stand-in add the members the jobs call (Partial).

''' <summary>A configuration of a part or assembly (CONFIG line).</summary>
<ComVisible(True)>
Partial Public Class Configuration
    Public Property Name As String
    Friend oDoc As ModelDoc
End Class

''' <summary>A drawing sheet (SHEET line); oViews(0) is the sheet's own view.</summary>
<ComVisible(True)>
Partial Public Class Sheet
    Friend sName As String
    Friend dWidth As Double
    Friend dHeight As Double
    Friend sPaper As String
    Friend sScale As String
    Friend oDoc As ModelDoc
    Friend oViews As New List(Of View)

    Public Function GetName() As String
        Return sName
    End Function

    ''' <summary>Width and height in metres; returns 12, a user-defined paper size (the sizes come from the document).</summary>
    Public Function GetSize(ByRef Width As Double, ByRef Height As Double) As Integer
        Width = dWidth
        Height = dHeight
        Return 12
    End Function

    ''' <summary>Paper size, template, scale numerator, scale denominator, first angle, width, height, custom property view.</summary>
    Public Function GetProperties() As Object
        Dim sParts() As String = (sScale & ":1").Split(":"c)
        Return New Object() {12.0, 12.0, ModelDoc.Num(sParts(0)), ModelDoc.Num(sParts(1)), 0.0, dWidth, dHeight, 0.0}
    End Function
End Class

''' <summary>A view on a drawing sheet (VIEW line), or the sheet's own view.</summary>
<ComVisible(True)>
Partial Public Class View
    Friend sName As String
    Friend sReferencedDocument As String = ""
    Public Property ReferencedConfiguration As String = ""
    Friend oSheet As Sheet
    Friend oNotes As New List(Of Note)
End Class

''' <summary>A note (NOTE line); more than one text makes a compound note.</summary>
<ComVisible(True)>
Partial Public Class Note
    Friend sName As String
    Friend sTexts As New List(Of String)
    Friend oView As View
End Class

''' <summary>A feature of the feature tree (FEATURE line); a BomFeat feature holds its table rows (TABLEROW lines).</summary>
<ComVisible(True)>
Partial Public Class Feature
    Friend sName As String
    Friend sTypeName As String
    Friend dThickness As Double
    Friend oParent As Feature
    Friend oSubFeatures As New List(Of Feature)
    Friend oTableRows As New List(Of String())
    Friend oDoc As ModelDoc
End Class

''' <summary>A component of an assembly (COMPONENT line).</summary>
<ComVisible(True)>
Partial Public Class Component
    Friend sName As String
    Friend sDocument As String
    Friend sConfiguration As String
    Friend bVisible As Boolean = True
    Friend oParent As Component
    Friend oDoc As ModelDoc
End Class

''' <summary>A solid body, a box (BODY line).</summary>
<ComVisible(True)>
Partial Public Class Body
    Friend sName As String
    Friend dX, dY, dZ As Double
    Friend dDensity As Double
    Friend dCx, dCy, dCz As Double
    Friend bHidden As Boolean
End Class
