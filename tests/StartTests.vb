''' <summary>
''' Checks that the main window is shown and that its two tab controls carry exactly these captions
''' in this order: seven file-selection sources and fifteen batch actions. Adding, renaming or
''' reordering any tab makes the array comparison fail.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub MainWindowOpensWithEveryTab()
        Dim f = MainForm()
        Assert.True(f.Visible)
        Assert.Equal(New String() {"Drag and Drop", "Load List from Excel", "Load List from Excel Auto", "Search Folder",
                                   "All Open Documents", "Active Document", "Dependents"},
                     f.tabFileSelection.TabPages.Cast(Of TabPage).Select(Function(p) p.Text).ToArray)
        Assert.Equal(New String() {"Print", "Convert", "Zip", "Replace Text", "Export Flat Pattern", "Save Config. As Files",
                                   "Save Config. As Drawings", "View", "List Dependents", "List Mass Properties",
                                   "Export BOM", "BOM", "Visibility", "Notes", "Generate Assembly"},
                     f.tabAction.TabPages.Cast(Of TabPage).Select(Function(p) p.Text).ToArray)
    End Sub
End Class
