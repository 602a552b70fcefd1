' Builds zip archives with the Ionic.Zip library. The Add methods create the shared m_oZip on
' first use and add one file each. SaveZip writes the archive, disposes it and clears it. DoZip
' runs that sequence for a list of files and raises DoneWithFile after each successful add. The
' methods report failure as a message string and success as "".
Imports System.IO
Imports Ionic.Zip

Public Class clsIonicZip
    ''' <summary>
    ''' iFileCount is the 1-based position of the file in DoZip's input array.
    ''' </summary>
    Public Event DoneWithFile(ByVal iFileCount As Integer, ByVal strFileName As String)

    ''' <summary>
    ''' The archive being filled by the Add methods; SaveZip writes it and starts a new one.
    ''' </summary>
    Private m_oZip As ZipFile

    Public Function DoZip(ByVal sFullPathFilesToZip() As String, ByVal sDestinationZipFile As String) As String
        Dim sFullPathFileToZip As String = ""
        Dim result As String = ""
        Try
            Dim ifileCounter As Integer = 0
            ' An empty array adds nothing, so SaveZip writes an empty archive.
            For Each sFullPathFileToZip In sFullPathFilesToZip
                ifileCounter += 1
                result = AddFileNoPath(sFullPathFileToZip)
                If result <> "" Then
                    ' An early return leaves the files already added in m_oZip, so a later save
                    ' includes them.
                    Return result
                Else
                    RaiseEvent DoneWithFile(ifileCounter, sFullPathFileToZip)
                End If
            Next
            Return SaveZip(sDestinationZipFile)
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    Public Function AddFileSpecificPath(ByVal sFullPathFileToZip As String, ByVal sDirectoryPathInArchiveIfAny As String) As String
        ' A missing file returns "File Not Found" and leaves the archive untouched.
        If File.Exists(sFullPathFileToZip) Then
            Try
                If m_oZip Is Nothing Then m_oZip = New ZipFile
                m_oZip.AddFile(sFullPathFileToZip, sDirectoryPathInArchiveIfAny)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        Else
            Return "File Not Found"
        End If
    End Function

    Public Function AddFileNoPath(ByVal sFullPathFileToZip As String) As String
        If File.Exists(sFullPathFileToZip) Then
            Try
                If m_oZip Is Nothing Then m_oZip = New ZipFile
                ' An empty directory path stores the entry at the archive root without its
                ' folders.
                m_oZip.AddFile(sFullPathFileToZip, "")
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        Else
            Return "File Not Found"
        End If
    End Function

    Public Function AddFileOriginalPath(ByVal sFullPathFileToZip As String) As String
        If File.Exists(sFullPathFileToZip) Then
            Try
                If m_oZip Is Nothing Then m_oZip = New ZipFile
                ' With no directory argument, the entry keeps the file's own directory path inside
                ' the archive.
                m_oZip.AddFile(sFullPathFileToZip)
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        Else
            Return "File Not Found"
        End If
    End Function
    Public Function SaveZip(ByVal sDestinationZipFile As String) As String
        Try
            If m_oZip Is Nothing Then m_oZip = New ZipFile
            m_oZip.Save(sDestinationZipFile)
            Return ""
        Catch ex As Exception
            Return ex.Message
        Finally
            ' This runs even when Save throws, so the added files are dropped and the next Add
            ' starts a fresh archive.
            If m_oZip IsNot Nothing Then m_oZip.Dispose()
            m_oZip = Nothing
        End Try
    End Function
End Class
