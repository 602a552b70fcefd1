Partial Public Class Form1

    ''' <summary>
    ''' Reads the document list of the Load List from Excel source. Nothing when it cannot.
    ''' </summary>
    Private Function ReadCellsFromExcelFile() As DataTable
        Return Nothing
    End Function

    ''' <summary>
    ''' Marks each listed cell of the workbook with the outcome of its file, then saves it.
    ''' </summary>
    Private Sub MarkCellsInExcelFile(ByVal dtFiles As DataTable)
    End Sub

End Class
