''' <summary>
''' Reads and marks Excel workbooks through Excel's automation API, late bound. It holds one
''' Excel, one workbook and one sheet: each call works on what the calls before it chose.
''' </summary>
Public Class clsExcel

    Private m_oExcel As Object
    Private m_oWorkbook As Object
    Private m_oSheet As Object

    ''' <summary>
    ''' Attaches to a running Excel when bAttach, else starts one when bStart. Returns 1 once it
    ''' holds Excel, 0 when it does not.
    ''' </summary>
    Public Function ConnectToExcel(ByVal bAttach As Boolean, ByVal bStart As Boolean, ByVal bVisible As Boolean, ByVal bInteractive As Boolean) As Integer
        m_oExcel = Nothing
        Try
            If bAttach Then m_oExcel = GetObject(, "Excel.Application")
        Catch ex As Exception
        End Try
        Try
            If m_oExcel Is Nothing And bStart Then m_oExcel = CreateObject("Excel.Application")
            If m_oExcel Is Nothing Then Return 0
            m_oExcel.Visible = bVisible
            m_oExcel.Interactive = bInteractive
            Return 1
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Finds the workbook open in Excel by its file name (or full path), with its first sheet.
    ''' </summary>
    Public Function GetWorkbookAndActiveSheet(ByVal sWorkbookName As String) As Boolean
        For Each oWorkbook As Object In m_oExcel.Workbooks
            If String.Equals(oWorkbook.Name, sWorkbookName, StringComparison.OrdinalIgnoreCase) Or _
               String.Equals(oWorkbook.FullName, sWorkbookName, StringComparison.OrdinalIgnoreCase) Then
                m_oWorkbook = oWorkbook
                Return GetSheet(1, "")
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Opens the workbook file in Excel, or takes it when it is open already.
    ''' </summary>
    Public Function OpenWorkbook(ByVal sPathAndFileName As String) As Boolean
        Try
            m_oWorkbook = m_oExcel.Workbooks.Open(sPathAndFileName)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Selects the sheet by its number, counted from 1. False when the workbook has no such sheet.
    ''' </summary>
    Public Function GetSheet(ByVal iSheetNumber As Short, ByVal sSheetName As String) As Boolean
        Try
            m_oSheet = m_oWorkbook.Worksheets(iSheetNumber)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the column (a letter) from iStartAtRow into sData(1), sData(2)..., to iEndAtRow, or
    ''' when iEndAtRow is 0 to the first empty cell. sData(0) stays empty.
    ''' </summary>
    Public Sub ReadColumn(ByVal sColumn As String, ByRef sData() As String, ByVal iStartAtRow As Short, ByVal iEndAtRow As Short)
        ReDim sData(0)
        Dim iRow As Integer = iStartAtRow
        Do While iEndAtRow = 0 Or iRow <= iEndAtRow
            Dim sValue As String = m_oSheet.Cells(iRow, sColumn).Value & ""
            If iEndAtRow = 0 And sValue = "" Then Exit Do
            ReDim Preserve sData(UBound(sData) + 1)
            sData(UBound(sData)) = sValue
            iRow += 1
        Loop
    End Sub

    ''' <summary>
    ''' Fills the cell green when bFound, red when not.
    ''' </summary>
    Public Sub MarkCell(ByVal sColumn As String, ByVal iRow As Integer, ByVal bFound As Boolean)
        m_oSheet.Cells(iRow, sColumn).Interior.Color = If(bFound, RGB(0, 255, 0), RGB(255, 0, 0))
    End Sub

    Public Sub SaveWorkbook()
        m_oWorkbook.Save()
    End Sub

    Public Sub CloseWorkbook()
        m_oWorkbook.Close(False)
    End Sub

    ''' <summary>
    ''' Opens the workbook and returns the sheet as a table: one row per sheet row from row 1 down
    ''' to the first empty cell in column A, one column per cell of row 1 up to its first empty
    ''' cell. Nothing, after a message, when the sheet cannot be read.
    ''' </summary>
    Public Function ImportSheetData(ByVal sPathAndFileName As String, ByVal iSheetNumber As Integer) As DataTable
        If Not OpenWorkbook(sPathAndFileName) OrElse Not GetSheet(CShort(iSheetNumber), "") Then
            MsgBox("Cannot read sheet " & iSheetNumber & " of the Excel file " & sPathAndFileName & "!")
            Return Nothing
        End If
        Dim dt As New DataTable
        Do While m_oSheet.Cells(1, dt.Columns.Count + 1).Value & "" <> ""
            dt.Columns.Add()
        Loop
        Dim iRow As Integer = 1
        Do While m_oSheet.Cells(iRow, 1).Value & "" <> ""
            Dim dr As DataRow = dt.Rows.Add()
            For iCol As Integer = 0 To dt.Columns.Count - 1
                dr(iCol) = m_oSheet.Cells(iRow, iCol + 1).Value & ""
            Next
            iRow += 1
        Loop
        Return dt
    End Function
End Class
