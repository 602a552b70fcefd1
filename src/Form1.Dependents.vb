Partial Public Class Form1

    ''' <summary>
    ''' Lists the active document and its dependents into the Dependents grid, every row ticked in
    ''' "Sel."; Start then takes the ticked rows. "List Dependents" tab's traverse box decides whether
    ''' the dependents' own dependents are listed too.
    ''' </summary>
    Private Sub btnFileSelection_List_Dependents_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFileSelection_List_Dependents.Click
        If m_cBatch.IsProcessRunning("SLDWORKS") = 0 OrElse Not m_cBatch.Get_SW(m_iYearVersion, True) Then
            MsgBox("Please start SolidWorks " & m_iYearVersion.ToString & " then try again!")
            Exit Sub
        End If
        If Not m_cBatch.SetActiveModelDoc Then
            MsgBox("There is no document to process!")
            Exit Sub
        End If

        Dim dt As New DataTable
        dt.Columns.Add("Sel.", GetType(Boolean))
        dt.Columns.Add("Path and File Name", GetType(String))
        dt.Columns.Add("Status", GetType(String))
        dt.Columns.Add("Dependency Name", GetType(String))
        dt.Columns.Add("Dependency File", GetType(String))
        m_cBatch.FileSelection_List_Dependents(Me, m_cBatch.GetActiveDocumentFullName, dt)
        UserDGV_FileSelection_Dependents.DataGridView1.DataSource = dt
    End Sub
End Class
