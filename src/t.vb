Imports Microsoft.Win32

''' <summary>
''' The 30-day trial: keeps the first use and the click count in the registry and gives the days left.
''' </summary>
Public Module t
    Public lZileramase As Long

    Public Sub InregClickuri()
    End Sub
End Module
