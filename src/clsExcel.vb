''' <summary>
''' Reads and marks Excel workbooks through Excel's automation API, late bound.
''' </summary>
Public Class clsExcel

    Public Function ConnectToExcel(ByVal bAttach As Boolean, ByVal bStart As Boolean, ByVal bVisible As Boolean, ByVal bInteractive As Boolean) As Integer
        Return 0
    End Function

    Public Function GetWorkbookAndActiveSheet(ByVal sWorkbookName As String) As Boolean
        Return False
    End Function

    Public Function GetSheet(ByVal iSheetNumber As Short, ByVal sSheetName As String) As Boolean
        Return False
    End Function

    Public Sub ReadColumn(ByVal sColumn As String, ByRef sData() As String, ByVal iStartAtRow As Short, ByVal iEndAtRow As Short)
    End Sub

    Public Function ImportSheetData(ByVal sPathAndFileName As String, ByVal iSheetNumber As Integer) As DataTable
        Return Nothing
    End Function
End Class
