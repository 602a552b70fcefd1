' Offers a shared Show entry point; the private constructor stops callers from creating MessageBox
' instances.
Option Strict On
Option Explicit On
Public Class MessageBox
    Private Shared m_executingPages As New Hashtable()
    Private Sub New()
    End Sub
    Public Shared Sub Show(ByVal sMessage As String)
    End Sub
    Private Shared Sub ExecutingPage_Unload(ByVal sender As Object, ByVal e As EventArgs)
    End Sub
End Class
