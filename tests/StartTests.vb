Public Class StartTests
    <Fact>
    Public Sub MainWindowOpens()
        Dim texts = Answering(Sub() MsgBox("hello there"))
        Assert.Contains(texts, Function(s) s.Contains("hello there"))
        Dim f = MainForm()
        Assert.True(f.Visible)
    End Sub
End Class
