' Excel stand-in: a plain stand-in for Excel's automation API, for BatchPrintSW's clsExcel, which
' reaches it late bound through CreateObject / GetObject("Excel.Application"). It has only the
' members clsExcel calls, and reads and writes real .xlsx files through ClosedXML.
'
' Which workbooks the user has open in Excel: the environment variable EXCEL_OPEN_WORKBOOKS lists
' their paths, separated by the system's path separator (";" on Windows, ":" on Linux). Every
' Application made opens them, as an Excel that runs with those workbooks open.

''' <summary>
''' Excel itself: its open workbooks, and the two window settings clsExcel sets.
''' </summary>
<ProgId("Excel.Application"), ComVisible(True)>
Public Class Application
    Public Property Visible As Boolean
    Public Property Interactive As Boolean
    Public ReadOnly Property Workbooks As New Workbooks

    Public Sub New()
        For Each sPath As String In (Environment.GetEnvironmentVariable("EXCEL_OPEN_WORKBOOKS") & "").Split(New Char() {Path.PathSeparator}, StringSplitOptions.RemoveEmptyEntries)
            Workbooks.Open(sPath)
        Next
    End Sub
End Class

''' <summary>
''' The open workbooks, in the order they were opened (For Each).
''' </summary>
Public Class Workbooks
    Implements IEnumerable

    Private ReadOnly m_lstWorkbooks As New List(Of Workbook)

    ''' <summary>
    ''' Opens the workbook file; a workbook already open from that path is given as it is.
    ''' </summary>
    Public Function Open(ByVal Filename As String) As Workbook
        Dim sFullName As String = Path.GetFullPath(Filename)
        Dim oWorkbook As Workbook = m_lstWorkbooks.Find(Function(w) w.FullName = sFullName)
        If oWorkbook Is Nothing Then
            oWorkbook = New Workbook(Me, sFullName)
            m_lstWorkbooks.Add(oWorkbook)
        End If
        Return oWorkbook
    End Function

    Friend Sub Remove(ByVal oWorkbook As Workbook)
        m_lstWorkbooks.Remove(oWorkbook)
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return m_lstWorkbooks.ToList.GetEnumerator
    End Function
End Class

''' <summary>
''' One open workbook: the .xlsx file, read into memory, written back by Save.
''' </summary>
Public Class Workbook
    Private ReadOnly m_oWorkbooks As Workbooks
    Private ReadOnly m_oBook As XLWorkbook

    Friend Sub New(ByVal oWorkbooks As Workbooks, ByVal sFullName As String)
        m_oWorkbooks = oWorkbooks
        m_oBook = New XLWorkbook(sFullName)
        FullName = sFullName
    End Sub

    Public ReadOnly Property FullName As String

    Public ReadOnly Property Name As String
        Get
            Return Path.GetFileName(FullName)
        End Get
    End Property

    ''' <summary>
    ''' The sheet at that position, counted from 1. A position past the last sheet throws.
    ''' </summary>
    Public ReadOnly Property Worksheets(ByVal Index As Integer) As Worksheet
        Get
            Return New Worksheet(m_oBook.Worksheet(Index))
        End Get
    End Property

    Public Sub Save()
        m_oBook.Save()
    End Sub

    Public Sub Close(Optional ByVal SaveChanges As Boolean = False)
        If SaveChanges Then Save()
        m_oWorkbooks.Remove(Me)
        m_oBook.Dispose()
    End Sub
End Class

Public Class Worksheet
    Private ReadOnly m_oSheet As IXLWorksheet

    Friend Sub New(ByVal oSheet As IXLWorksheet)
        m_oSheet = oSheet
    End Sub

    ''' <summary>
    ''' One cell; the column is a number counted from 1 or a letter ("B").
    ''' </summary>
    Public ReadOnly Property Cells(ByVal RowIndex As Integer, ByVal ColumnIndex As Object) As Range
        Get
            If TypeOf ColumnIndex Is String Then Return New Range(m_oSheet.Cell(RowIndex, CStr(ColumnIndex)))
            Return New Range(m_oSheet.Cell(RowIndex, CInt(ColumnIndex)))
        End Get
    End Property
End Class

''' <summary>
''' One cell: its value ("" when empty, numbers as Double) and its fill.
''' </summary>
Public Class Range
    Private ReadOnly m_oCell As IXLCell

    Friend Sub New(ByVal oCell As IXLCell)
        m_oCell = oCell
    End Sub

    Public Property Value As Object
        Get
            Return m_oCell.Value
        End Get
        Set(value As Object)
            m_oCell.Value = value
        End Set
    End Property

    Public ReadOnly Property Interior As Interior
        Get
            Return New Interior(m_oCell)
        End Get
    End Property
End Class

Public Class Interior
    Private ReadOnly m_oCell As IXLCell

    Friend Sub New(ByVal oCell As IXLCell)
        m_oCell = oCell
    End Sub

    ''' <summary>
    ''' The fill colour as Excel numbers it: red + green * 256 + blue * 65536 (what RGB gives).
    ''' </summary>
    Public WriteOnly Property Color As Integer
        Set(value As Integer)
            m_oCell.Style.Fill.BackgroundColor = XLColor.FromArgb(value And &HFF, (value >> 8) And &HFF, (value >> 16) And &HFF)
        End Set
    End Property
End Class
