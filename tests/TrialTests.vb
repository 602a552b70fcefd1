Imports Microsoft.Win32

''' <summary>
''' The 30-day trial: the window opens with it in force, and a run after it is refused.
''' </summary>
Public Class TrialTests

    <Fact>
    Public Sub MainWindowOpensWithTheTrialInForce()
        Dim f = MainForm()
        ' While the trial is in force btnr is visible, and clicking it should show a message box
        ' reporting the days left.
        Assert.True(f.btnr.Visible)

        Dim texts = Answering(Sub() f.btnr.PerformClick())

        Assert.Contains(texts, Function(s) s.Contains("day(s) left of the 30-day trial"))
    End Sub

    <Fact>
    Public Sub RunAfterTheTrialIsRefused()
        ' A one-file Zip run into an empty folder, so any zip the run wrote would show up there.
        Dim sZipFolder As String = TempFolder()
        Dim sFile As String = Path.Combine(TempFolder(), "a.SLDPRT")
        File.WriteAllText(sFile, "a")
        Dim f = MainForm()
        Choose(f.tabFileSelection, "Drag and Drop")
        Choose(f.tabAction, "Zip")
        f.UserDGV_DragDrop.DataGridView1.Rows.Clear()
        f.UserDGV_DragDrop.DataGridView1.Rows.Add(sFile)
        f.radZipFilesIndividually.Checked = True
        f.txtZipFileLocation.Text = sZipFolder
        ' Unbinding the results grid means any row counted later came from this run.
        f.UserDGV1_BatchResults.DataGridView1.DataSource = Nothing

        Const sKey As String = "HKEY_CURRENT_USER\Software\BatchPrintSW"
        ' The old FirstUse value is kept so the Finally block can put it back, or delete it if
        ' there was none.
        Dim oFirstUse As Object = Registry.GetValue(sKey, "FirstUse", Nothing)
        ' 31 days ago lies one day past the 30-day trial.
        Registry.SetValue(sKey, "FirstUse", Today.AddDays(-31).ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture))
        Dim texts As List(Of String)
        Try
            texts = Answering(Sub() f.btnStartBatch.PerformClick())
        Finally
            If oFirstUse Is Nothing Then
                Using oKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\BatchPrintSW", True)
                    oKey.DeleteValue("FirstUse")
                End Using
            Else
                Registry.SetValue(sKey, "FirstUse", oFirstUse)
            End If
        End Try

        Assert.Contains(texts, Function(s) s.Contains("The 30-day trial period is over."))
        ' A refused run must add no result rows and write no zip.
        Assert.Equal(0, f.UserDGV1_BatchResults.DataGridView1.Rows.Count)
        Assert.Empty(Directory.GetFiles(sZipFolder))
    End Sub
End Class
