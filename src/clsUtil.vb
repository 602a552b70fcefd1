Imports System.IO

''' <summary>
''' Path helpers shared by the batch actions.
''' </summary>
Public Class clsUtil

    ''' <summary>
    ''' Returns the path ending in one separator. sSeparator "" stands for the system's own.
    ''' </summary>
    Public Shared Function Path_FixTrailingSeparator(ByVal sPath As String, ByVal sSeparator As String) As String
        If sSeparator = "" Then sSeparator = Path.DirectorySeparatorChar
        If sPath Is Nothing Then sPath = ""
        If sPath.EndsWith("\") OrElse sPath.EndsWith("/") Then Return sPath
        Return sPath & sSeparator
    End Function

    ''' <summary>
    ''' Returns sPathAndFileNameNoEXT, or it with _1, _2... added, so that the name with sExtension
    ''' names no existing file. The extension is not part of the result.
    ''' </summary>
    Public Shared Function Find_Unique_FileName(ByVal sPathAndFileNameNoEXT As String, ByVal sExtension As String) As String
        Dim sName As String = sPathAndFileNameNoEXT
        Dim i As Integer = 0
        While File.Exists(sName & sExtension)
            i += 1
            sName = sPathAndFileNameNoEXT & "_" & i.ToString
        End While
        Return sName
    End Function
End Class
