Imports System.Drawing
Imports System.Reflection

Public Class BarCodeTests
    <Fact>
    Public Sub CopyToClipboard_ShowsAndCopiesTheBarCode_LettersForEan13GiveTheError()
        Dim f = MainForm()
        Choose(f.tabFilesSelection_BatchResults, "Bar Codes")
        Dim sShown As New List(Of String), sCopied As New List(Of String)
        ' Two types with different texts must give different images, proving the picture follows
        ' the chosen type.
        For Each p In {Tuple.Create("QR_CODE", "hello"), Tuple.Create("CODE_128", "A-42")}
            f.cboBarCodes_Type.SelectedItem = p.Item1
            f.txtBarCodes_Text_to_encode.Text = p.Item2
            f.BarCodes_CopyToClipboard.PerformClick()
            Assert.Equal("", f.lblBarCodes_Error.Text)
            sShown.Add(Png(f.picBarCodes.Image))
            sCopied.Add(Png(ClipboardImage()))
        Next
        Assert.NotEqual(sShown(0), sShown(1))
        ' The copied image must equal the shown one, byte for byte in PNG form.
        Assert.Equal(sShown, sCopied)

        f.cboBarCodes_Type.SelectedItem = "EAN_13"
        ' EAN-13 takes digits only, so letters must give an error naming digits.
        f.txtBarCodes_Text_to_encode.Text = "ABCDEFGHIJKL"
        f.BarCodes_CopyToClipboard.PerformClick()
        Assert.Contains("digits", f.lblBarCodes_Error.Text)
    End Sub

    ''' <summary>
    ''' Mono's X11 clipboard offers a copied image but hands none back (Clipboard.GetImage gives
    ''' Nothing); then the image it holds as the clipboard's source is read.
    ''' </summary>
    Private Function ClipboardImage() As Image
        Dim img As Image = Clipboard.GetImage()
        If img IsNot Nothing Then Return img
        Assert.True(Clipboard.ContainsImage())
        ' Mono's X11 clipboard keeps its data in a private static field of XplatUIX11; the copied
        ' image is its private image_source.
        Dim oData = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUIX11").GetField("Clipboard", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Return oData.GetType.GetField("image_source", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oData)
    End Function

    Private Function Png(ByVal img As Image) As String
        Using ms As New MemoryStream
            img.Save(ms, Imaging.ImageFormat.Png)
            ' Encoding as Base64 PNG turns images into strings, so equal strings mean equal
            ' encoded pixels.
            Return Convert.ToBase64String(ms.ToArray())
        End Using
    End Function
End Class
