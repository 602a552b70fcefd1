''' <summary>
''' Conversions between grids, rows and tables for the file sources.
''' </summary>
Public Class clsDataSetUtility

    ''' <summary>
    ''' Copies a grid, bound or not, into a new DataTable with the grid's columns and without the
    ''' new-row line.
    ''' </summary>
    Public Shared Function DgvToDt(ByVal dgv As DataGridView) As DataTable
        Dim dt As New DataTable
        For Each col As DataGridViewColumn In dgv.Columns
            Dim sName As String = If(col.DataPropertyName <> "", col.DataPropertyName, col.Name)
            If col.ValueType IsNot Nothing Then
                dt.Columns.Add(sName, col.ValueType)
            Else
                dt.Columns.Add(sName, GetType(String))
            End If
        Next
        For Each row As DataGridViewRow In dgv.Rows
            If row.IsNewRow Then Continue For
            Dim dr As DataRow = dt.NewRow
            For Each col As DataGridViewColumn In dgv.Columns
                Dim oValue As Object = row.Cells(col.Index).Value
                dr(col.Index) = If(oValue Is Nothing, DBNull.Value, oValue)
            Next
            dt.Rows.Add(dr)
        Next
        Return dt
    End Function

    ''' <summary>
    ''' Copies the rows into a new DataTable shaped like their table.
    ''' </summary>
    Public Shared Function DataRowToDataTable(ByVal rows() As DataRow) As DataTable
        If rows Is Nothing OrElse rows.Length = 0 Then Return New DataTable
        Dim dt As DataTable = rows(0).Table.Clone
        For Each dr As DataRow In rows
            dt.ImportRow(dr)
        Next
        Return dt
    End Function
End Class
