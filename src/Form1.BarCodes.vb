Imports ZXing

Partial Public Class Form1

    ''' <summary>
    ''' Offers in cboBarCodes_Type every bar code type ZXing can write, by its BarcodeFormat name.
    ''' </summary>
    Friend Sub FillBarCodeTypes()
        cboBarCodes_Type.Items.Clear()
        For Each oFormat As BarcodeFormat In MultiFormatWriter.SupportedWriters
            cboBarCodes_Type.Items.Add(oFormat.ToString())
        Next
        cboBarCodes_Type.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Encodes the text as the chosen type, shows the bar code and copies the picture to the
    ''' clipboard. Text the type cannot encode leaves ZXing's reason in lblBarCodes_Error.
    ''' </summary>
    Private Sub BarCodes_CopyToClipboard_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BarCodes_CopyToClipboard.Click
        Try
            Dim oWriter As New BarcodeWriter
            oWriter.Format = [Enum].Parse(GetType(BarcodeFormat), cboBarCodes_Type.Text)
            oWriter.Options.Width = picBarCodes.Width
            oWriter.Options.Height = picBarCodes.Height
            picBarCodes.Image = oWriter.Write(txtBarCodes_Text_to_encode.Text)
            Clipboard.SetImage(picBarCodes.Image)
            lblBarCodes_Error.Text = ""
        Catch ex As Exception
            lblBarCodes_Error.Text = ex.Message
        End Try
    End Sub
End Class
