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

    ''' <summary>
    ''' The grid fills the control, so it takes the drops: it accepts them when the control does.
    ''' </summary>
    Public Overrides Property AllowDrop As Boolean
        Get
            Return MyBase.AllowDrop
        End Get
        Set(value As Boolean)
            MyBase.AllowDrop = value
            DataGridView1.AllowDrop = value
        End Set
    End Property

    ''' <summary>
    ''' Hands the grid's drag events on as the control's own, where the form handles them.
    ''' </summary>
    Private Sub DataGridView1_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles DataGridView1.DragEnter
        OnDragEnter(e)
    End Sub

    Private Sub DataGridView1_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles DataGridView1.DragDrop
        OnDragDrop(e)
    End Sub
End Class
