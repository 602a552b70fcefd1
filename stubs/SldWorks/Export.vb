' SolidWorks stand-in: Save As / export. The target file's extension names the format:
'   .SLDPRT .SLDASM .SLDDRW   the stand-in's own document format (ModelDoc.vb); without the copy
'                             option (2) the open document takes the new name
'   .PDF                      a PDF, one page per exported sheet (drawings) or one page (parts,
'                             assemblies; "3D" with ExportAs3D, which drawings refuse)
'   .JPG .TIF                 an image of the current sheet or of the model's bodies (System.Drawing)
'   .STL                      the bodies (boxes) as triangles, binary or ASCII after the
'                             swSTLBinaryFormat option
'   .DWG .DXF and the others  plain text: a header line with the format and the source, then the
'                             document's lines (sheets, views, notes, features, components, bodies);
'                             DWG/DXF hold the current sheet, at scale 1:1 with swDxfOutputNoScale 1
' Everything written is computed from the open document.

''' <summary>The document's extension object (Extension): Save As with export settings.</summary>
<ComVisible(True)>
Partial Public Class ModelDocExtension
    Friend oDoc As ModelDoc

    ''' <summary>Saves under a new name with export settings (ExportPdfData for PDF). Returns True when written.</summary>
    Public Function SaveAs(ByVal Name As String, ByVal Version As Integer, ByVal Options As Integer, ByVal ExportData As Object, ByRef Errors As Integer, ByRef Warnings As Integer) As Boolean
        Warnings = 0
        Errors = oDoc.Export(Name, Options, TryCast(ExportData, ExportPdfData))
        Return Errors = 0
    End Function
End Class

''' <summary>PDF export settings (GetExportFileData(1)).</summary>
<ComVisible(True)>
Partial Public Class ExportPdfData
    Public Property ExportAs3D As Boolean
    ''' <summary>The sheets to export by name; Nothing for all sheets.</summary>
    Friend sSheets As List(Of String)

    ''' <summary>Which sheets: 1 all, 2 the current one, 3 those named (Sheets holds their names).</summary>
    Public Function SetSheets(ByVal Which As Integer, ByVal Sheets As Object) As Boolean
        If Which = 1 OrElse Sheets Is Nothing Then
            sSheets = Nothing
        Else
            sSheets = New List(Of String)
            For Each o As Object In Sheets
                sSheets.Add(CStr(o))
            Next
        End If
        Return True
    End Function
End Class

Partial Public Class ModelDoc

    Private Shared ReadOnly s_sTextFormats() As String = {".DWG", ".DXF", ".IGS", ".IGES", ".STEP", ".STP", ".CGR", ".EPRT", ".EASM", ".EDRW", ".SAT", ".X_T", ".PRT", ".WRL", ".SLDLFP"}

    ''' <summary>Writes the document to sFile in the format its extension names. Returns 0, or 1 when the format is unknown or refused.</summary>
    Friend Function Export(ByVal sFile As String, ByVal iOptions As Integer, ByVal oPdf As ExportPdfData) As Integer
        Dim sExt As String = Path.GetExtension(sFile).ToUpperInvariant
        Try
            Select Case sExt
                Case ".SLDPRT", ".SLDASM", ".SLDDRW"
                    Write(sFile)
                    If (iOptions And 2) = 0 Then sPath = Path.GetFullPath(sFile)
                Case ".PDF"
                    If oPdf IsNot Nothing AndAlso oPdf.ExportAs3D AndAlso sType = "DRAWING" Then Return 1
                    WritePdf(sFile, oPdf)
                Case ".JPG", ".JPEG", ".TIF", ".TIFF"
                    WriteImage(sFile, If(sExt.StartsWith(".J"), Drawing.Imaging.ImageFormat.Jpeg, Drawing.Imaging.ImageFormat.Tiff))
                Case ".STL"
                    WriteStl(sFile)
                Case Else
                    If Not s_sTextFormats.Contains(sExt) Then Return 1
                    Dim l As New List(Of String) From {sExt.Substring(1) & " export of " & sPath & ", configuration " & oActiveConfiguration.Name}
                    Dim bSheet As Boolean = sExt = ".DWG" OrElse sExt = ".DXF"
                    If bSheet AndAlso oApp IsNot Nothing AndAlso oApp.GetUserPreferenceIntegerValue(SldWorks.swDxfOutputNoScale) = 1 Then l.Add("SCALE 1:1")
                    If sExt = ".DXF" AndAlso oApp IsNot Nothing Then l.Add("DXF VERSION " & oApp.GetUserPreferenceIntegerValue(SldWorks.swDxfVersion))
                    l.AddRange(ContentLines(If(bSheet AndAlso oCurrentSheet IsNot Nothing, {oCurrentSheet.sName}.ToList, Nothing)))
                    File.WriteAllLines(sFile, l)
            End Select
            Return 0
        Catch ex As IOException
            Return 1
        Catch ex As UnauthorizedAccessException
            Return 1
        End Try
    End Function

    ''' <summary>The document's content as text lines; for drawings only the sheets named (Nothing: all).</summary>
    Friend Function ContentLines(ByVal sSheetNames As List(Of String)) As List(Of String)
        Dim l As New List(Of String)
        For Each s In oSheets.Where(Function(x) sSheetNames Is Nothing OrElse sSheetNames.Contains(x.sName))
            l.Add(String.Format("SHEET {0} {1} x {2} m {3} scale {4}", s.sName, Str(s.dWidth), Str(s.dHeight), s.sPaper, s.sScale))
            For Each v In s.oViews
                If v IsNot s.oViews(0) Then l.Add(String.Format("VIEW {0} of {1} ({2})", v.sName, v.sReferencedDocument, v.ReferencedConfiguration))
                For Each n In v.oNotes
                    l.Add("NOTE " & String.Join(" / ", n.sTexts))
                Next
            Next
        Next
        For Each ft In AllFeatures()
            l.Add("FEATURE " & ft.sName & " " & ft.sTypeName)
        Next
        For Each c In oComponents
            l.Add(String.Format("COMPONENT {0} {1} ({2}) {3}", c.sName, c.sDocument, c.sConfiguration, If(c.bVisible, "visible", "hidden")))
        Next
        For Each b In oBodies
            l.Add(String.Format("BODY {0} {1} x {2} x {3} m at {4}, {5}, {6}", b.sName, Str(b.dX), Str(b.dY), Str(b.dZ), Str(b.dCx), Str(b.dCy), Str(b.dCz)))
        Next
        Return l
    End Function

    ''' <summary>A PDF with one page per exported sheet (page size = sheet size) holding the sheet's lines; one A4 page for a part or assembly.</summary>
    Private Sub WritePdf(ByVal sFile As String, ByVal oPdf As ExportPdfData)
        Dim oPages As New List(Of Tuple(Of Double, Double, List(Of String)))
        Dim sHead As String = GetTitle() & ", configuration " & oActiveConfiguration.Name & If(oPdf IsNot Nothing AndAlso oPdf.ExportAs3D, " (3D)", "")
        If sType = "DRAWING" Then
            For Each s In oSheets.Where(Function(x) oPdf Is Nothing OrElse oPdf.sSheets Is Nothing OrElse oPdf.sSheets.Contains(x.sName))
                oPages.Add(Tuple.Create(s.dWidth, s.dHeight, {sHead}.Concat(ContentLines({s.sName}.ToList)).ToList))
            Next
        Else
            oPages.Add(Tuple.Create(0.21, 0.297, {sHead}.Concat(ContentLines(Nothing)).ToList))
        End If
        Dim oObjects As New List(Of String) From {"<< /Type /Catalog /Pages 2 0 R >>", "", "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica >>"}
        Dim sKids As New List(Of String)
        For Each p In oPages
            Dim sText As New Text.StringBuilder("BT /F1 10 Tf 20 TL 30 " & CInt(p.Item2 / 0.0254 * 72 - 30) & " Td")
            For Each sLine In p.Item3
                sText.Append(" (" & sLine.Replace("\", "\\").Replace("(", "\(").Replace(")", "\)") & ") Tj T*")
            Next
            sText.Append(" ET")
            oObjects.Add(String.Format("<< /Length {0} >>" & vbLf & "stream" & vbLf & "{1}" & vbLf & "endstream", sText.Length, sText))
            oObjects.Add(String.Format("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 {0} {1}] /Resources << /Font << /F1 3 0 R >> >> /Contents {2} 0 R >>",
                                       CInt(p.Item1 / 0.0254 * 72), CInt(p.Item2 / 0.0254 * 72), oObjects.Count))
            sKids.Add(oObjects.Count & " 0 R")
        Next
        oObjects(1) = "<< /Type /Pages /Kids [" & String.Join(" ", sKids) & "] /Count " & sKids.Count & " >>"
        Dim sb As New Text.StringBuilder("%PDF-1.4" & vbLf)
        Dim oOffsets As New List(Of Integer)
        For i As Integer = 0 To oObjects.Count - 1
            oOffsets.Add(sb.Length)
            sb.Append((i + 1) & " 0 obj" & vbLf & oObjects(i) & vbLf & "endobj" & vbLf)
        Next
        Dim iXref As Integer = sb.Length
        sb.Append("xref" & vbLf & "0 " & (oObjects.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
        For Each o In oOffsets
            sb.Append(o.ToString("0000000000") & " 00000 n " & vbLf)
        Next
        sb.Append("trailer" & vbLf & "<< /Size " & (oObjects.Count + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & iXref & vbLf & "%%EOF" & vbLf)
        File.WriteAllBytes(sFile, Text.Encoding.ASCII.GetBytes(sb.ToString))
    End Sub

    ''' <summary>An image: the current sheet with its views and notes, or the bodies seen from the top.</summary>
    Private Sub WriteImage(ByVal sFile As String, ByVal oFormat As Drawing.Imaging.ImageFormat)
        Dim s As Sheet = oCurrentSheet
        Dim dW As Double = If(s Is Nothing, Math.Max(0.001, oBodies.Select(Function(b) Math.Abs(b.dCx) + b.dX / 2).DefaultIfEmpty(0.1).Max * 2.4), s.dWidth)
        Dim dH As Double = If(s Is Nothing, Math.Max(0.001, oBodies.Select(Function(b) Math.Abs(b.dCy) + b.dY / 2).DefaultIfEmpty(0.1).Max * 2.4), s.dHeight)
        Dim dPx As Double = 800 / dW
        Using bmp As New Drawing.Bitmap(800, Math.Max(1, CInt(dH * dPx))), g As Drawing.Graphics = Drawing.Graphics.FromImage(bmp), fnt As New Drawing.Font(Drawing.FontFamily.GenericSansSerif, 10)
            g.Clear(Drawing.Color.White)
            g.DrawRectangle(Drawing.Pens.Black, 0, 0, bmp.Width - 1, bmp.Height - 1)
            Dim lines As List(Of String) = {GetTitle() & " (" & oActiveConfiguration.Name & ") " & sNamedView}.Concat(ContentLines(If(s Is Nothing, Nothing, {s.sName}.ToList))).ToList
            For i As Integer = 0 To lines.Count - 1
                g.DrawString(lines(i), fnt, Drawing.Brushes.Black, 10, 10 + 16 * i)
            Next
            For Each b In oBodies.Where(Function(x) s Is Nothing AndAlso Not x.bHidden)
                g.DrawRectangle(Drawing.Pens.Blue, CSng((dW / 2 + b.dCx - b.dX / 2) * dPx), CSng((dH / 2 - b.dCy - b.dY / 2) * dPx), CSng(b.dX * dPx), CSng(b.dY * dPx))
            Next
            bmp.Save(sFile, oFormat)
        End Using
    End Sub

    ''' <summary>The bodies (boxes) as 12 triangles each, binary or ASCII STL after the swSTLBinaryFormat option.</summary>
    Private Sub WriteStl(ByVal sFile As String)
        Dim oTris As New List(Of Single())
        For Each b In oBodies
            Dim c = Function(i As Integer) New Single() {CSng(b.dCx + If((i And 1) = 0, -b.dX, b.dX) / 2), CSng(b.dCy + If((i And 2) = 0, -b.dY, b.dY) / 2), CSng(b.dCz + If((i And 4) = 0, -b.dZ, b.dZ) / 2)}
            For Each q In {({0, 2, 3, 1}), ({4, 5, 7, 6}), ({0, 1, 5, 4}), ({2, 6, 7, 3}), ({0, 4, 6, 2}), ({1, 3, 7, 5})}
                oTris.Add(c(q(0)).Concat(c(q(1))).Concat(c(q(2))).ToArray)
                oTris.Add(c(q(0)).Concat(c(q(2))).Concat(c(q(3))).ToArray)
            Next
        Next
        If oApp IsNot Nothing AndAlso oApp.GetUserPreferenceToggle(SldWorks.swSTLBinaryFormat) Then
            Using w As New BinaryWriter(File.Create(sFile))
                w.Write(Text.Encoding.ASCII.GetBytes(GetTitle().PadRight(80).Substring(0, 80)))
                w.Write(oTris.Count)
                For Each t In oTris
                    For k As Integer = 0 To 2
                        w.Write(0.0F)
                    Next
                    For Each v In t
                        w.Write(v)
                    Next
                    w.Write(CShort(0))
                Next
            End Using
        Else
            Dim l As New List(Of String) From {"solid " & GetTitle()}
            For Each t In oTris
                l.Add(" facet normal 0 0 0" & vbLf & "  outer loop")
                For k As Integer = 0 To 2
                    l.Add(String.Format(Globalization.CultureInfo.InvariantCulture, "   vertex {0} {1} {2}", t(3 * k), t(3 * k + 1), t(3 * k + 2)))
                Next
                l.Add("  endloop" & vbLf & " endfacet")
            Next
            l.Add("endsolid " & GetTitle())
            File.WriteAllLines(sFile, l)
        End If
    End Sub
End Class
