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
End Module
