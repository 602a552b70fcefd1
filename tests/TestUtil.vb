Imports System.Threading

''' <summary>
''' Drives the program's own main window the way a user does, and answers its message boxes.
''' </summary>
Public Module TestUtil

    ''' <summary>The program's main window, as the application framework creates it.</summary>
    Public Function MainForm() As BatchPrintSW.Form1
        Dim f As BatchPrintSW.Form1 = BatchPrintSW.My.MyProject.Forms.Form1
        If Not f.Visible Then f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' Runs the action; every message box it shows is read and closed. Returns their texts.
    ''' </summary>
    Public Function Answering(ByVal action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim tmr As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList
                                     If frm.Modal AndAlso Not TypeOf frm Is BatchPrintSW.Form1 Then
                                         texts.Add(String.Join(" ", AllText(frm)))
                                         frm.Close()
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Try
            action()
        Finally
            tmr.Stop()
            tmr.Dispose()
        End Try
        Return texts
    End Function

    Private Function AllText(ByVal c As Control) As List(Of String)
        Dim l As New List(Of String)
        ' Mono's message box draws its text from a private field, not from a label.
        For Each fi In c.GetType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            If fi.FieldType Is GetType(String) AndAlso fi.GetValue(c) IsNot Nothing Then l.Add(CStr(fi.GetValue(c)))
        Next
        For Each child As Control In c.Controls
            If child.Text <> "" Then l.Add(child.Text)
            l.AddRange(AllText(child))
        Next
        Return l
    End Function

    Public Function TempFolder() As String
        Dim s As String = Path.Combine(Path.GetTempPath(), "bpsw_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(s)
        Return s
    End Function
    ''' <summary>Selects the tab page with this caption.</summary>
    Public Sub Choose(ByVal tc As TabControl, ByVal sCaption As String)
        tc.SelectedTab = tc.TabPages.Cast(Of TabPage).First(Function(p) p.Text = sCaption)
    End Sub

    ''' <summary>Drops the files on the grid, as the mouse does.</summary>
    Public Sub Drop(ByVal dgv As DataGridView, ByVal sFiles() As String)
        Dim e As New DragEventArgs(New DataObject(DataFormats.FileDrop, sFiles), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
        GetType(Control).GetMethod("OnDragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dgv, {e})
    End Sub

    ''' <summary>The Status column of the results grid.</summary>
    Public Function Statuses(ByVal f As BatchPrintSW.Form1) As List(Of String)
        Return f.UserDGV1_BatchResults.DataGridView1.Rows.Cast(Of DataGridViewRow).
            Select(Function(r) CStr(r.Cells("Status").Value)).ToList
    End Function

    ''' <summary>Starts the stand-in SLDWORKS beside the tests with these documents open, the first active.</summary>
    Public Function StartSW(ParamArray sDocs() As String) As Process
        Dim p = Process.Start(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SLDWORKS"), String.Join(" ", sDocs.Select(Function(s) """" & s & """")))
        For i As Integer = 1 To 50
            If Process.GetProcessesByName("SLDWORKS").Any(Function(x) x.Id = p.Id) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return p
    End Function
End Module
