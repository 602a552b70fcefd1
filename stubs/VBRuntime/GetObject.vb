' Stand-in for one member of the VB run-time: Mono's Interaction.GetObject throws error 429 for every
' call whose path is omitted, e.g. GetObject(, "SldWorks.Application.30"). This module is compiled
' into the program; being in the program's own namespace, it wins over the imported
' Microsoft.VisualBasic one, so the existing calls reach it unchanged.

''' <summary>GetObject as the program calls it.</summary>
Public Module VBRuntimeGetObject

    ''' <summary>
    ''' Without a path: the object for the ProgId [Class] (the class registered beside the program
    ''' under that ProgId, as CreateObject finds it). With a path: the run-time's own GetObject.
    ''' </summary>
    Public Function GetObject(Optional ByVal PathName As String = Nothing, Optional ByVal [Class] As String = Nothing) As Object
        If String.IsNullOrEmpty(PathName) Then Return Interaction.CreateObject([Class])
        Return Interaction.GetObject(PathName, [Class])
    End Function
End Module
