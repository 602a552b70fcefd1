''' <summary>
''' User control holding the grid DataGridView1 that the file sources and the results read.
''' </summary>
Public Class UserDGV
    Inherits UserControl

    Friend WithEvents DataGridView1 As New DataGridView

    Public Sub New()
        DataGridView1.Dock = DockStyle.Fill
        Controls.Add(DataGridView1)
    End Sub
End Class
