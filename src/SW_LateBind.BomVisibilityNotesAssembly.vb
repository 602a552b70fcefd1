' Automates an open SolidWorks document through late binding for batch jobs and writes what it
' finds as rows of result tables. The rows start with a file path, a status text and the time. It
' can build a bill of materials from an assembly's component tree, list each component's
' visibility and unhide hidden ones, list the notes of a drawing, insert parts into the open
' assembly from a table of paths and coordinates, and close SolidWorks. All work goes through the
' shared m_swModelDoc and m_swApp. The BOM path runs Generate_BOM, then BOMSetup, which for each
' configuration calls TraverseComponent (filling a hidden list box through MakeTempBOM), then
' CompactTempBOM, then BuildFinalBOM. MasterPath and ColName carry data between these steps.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports BatchPrintSW.Base.clsLogToFile

Partial Public Class SW_LateBind

#Region " Methods Used in Form1.vb "

#End Region

#Region " Methods Used in Config_wizard.vb "

#End Region

#Region " Methods Used in SW_Process.vb / ProcessDocument "

#End Region

#Region " BOM "

    ''' <summary>
    ''' The form's radio buttons set the count and names that BOMSetup reads; with neither checked
    ''' the count stays 0 and no rows are built. Any exception is logged through WriteToErrorLog and
    ''' turns into False.
    ''' </summary>
    Public Function Generate_BOM(ByRef oForm1 As Form1, ByRef drFile As DataRow, ByRef dtFiles_Results As DataTable) As Boolean
        Dim nConfigQty As Integer
        Try

            Dim oConfiguration As Object = Nothing
            ' Lightweight components are resolved so that TraverseComponent can reach each
            ' component's model and read its custom properties.
            m_swModelDoc.ResolveAllLightWeightComponents(False)

            Dim oConfigNam As Object() = Nothing
            Dim strConfigName As String = ""

            If oForm1.radBOM_CurrentConfiguration.Checked Then
                nConfigQty = 1
                oConfiguration = m_swModelDoc.GetActiveConfiguration
                oConfigNam = m_swModelDoc.GetConfigurationNames()
                ' The names array is fetched only to have an array; its first slot, the only one
                ' BOMSetup reads with a count of 1, is overwritten with the active configuration.
                oConfigNam(0) = oConfiguration.Name
            ElseIf oForm1.radBOM_AllConfigurations.Checked Then
                oConfiguration = m_swModelDoc.GetActiveConfiguration
                ' The active name is saved because BOMSetup activates each configuration in turn.
                strConfigName = oConfiguration.Name
                nConfigQty = m_swModelDoc.GetConfigurationCount
                oConfigNam = m_swModelDoc.GetConfigurationNames()
            End If

            Call BOMSetup(oForm1, True, nConfigQty, oConfigNam, oConfiguration)

            ' Re-shows the configuration named in strConfigName after BOMSetup has switched
            ' configurations.
            oConfiguration = m_swModelDoc.GetConfigurationByName(strConfigName)
            m_swModelDoc.ShowConfiguration2(strConfigName)

            Return True
        Catch ex As Exception
            Call WriteToErrorLog(Title.Exception, ex.Message, "")
            Return False
        End Try

    End Function
    Public Function Generate_BOMold(ByRef oForm1 As Form1, ByRef drFile As DataRow, ByRef dtFiles_Results As DataTable) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' For each of the first iConfigQty names, activates that configuration so its root component
    ''' reflects it. It then rebuilds the temporary list from the tree, merges duplicates and
    ''' appends the result to the grid, giving one block of rows per configuration. The
    ''' oConfiguration argument is replaced and serves only as a working variable.
    ''' </summary>
    Public Sub BOMSetup(ByRef oForm1 As Form1, ByVal MultiBOM As Boolean, ByVal iConfigQty As Integer, ByVal oConfigNam As Object, ByVal oConfiguration As Object)

        Dim Component2 As Object
        For i As Integer = 0 To iConfigQty - 1
            oConfiguration = m_swModelDoc.GetConfigurationByName(oConfigNam(i))
            m_swModelDoc.ShowConfiguration2(oConfigNam(i))
            Component2 = oConfiguration.GetRootComponent()

            If Not Component2 Is Nothing Then
                TraverseComponent(oForm1, 0, Component2, MultiBOM)
            End If

            ' Must run before BuildFinalBOM, which writes one row per item left in the list;
            ' without it each repeated part would get its own row with quantity 1.
            CompactTempBOM(oForm1.ListBoxTempBOM)

            BuildFinalBOM(oForm1)
        Next
    End Sub

    ''' <summary>
    ''' Adds Component2 to the temporary BOM at Level, then its children one level deeper: every
    ''' level when MultiMode is on, else only the top one. Level 0 is the root, which stands for
    ''' the assembly itself and starts a fresh list.
    ''' </summary>
    Private Sub TraverseComponent(ByRef oForm1 As Form1, ByVal Level As Integer, ByVal Component2 As Object, ByVal MultiMode As Boolean)
        Dim oModel As Object
        Dim sRevision As String = ""
        Dim sDescription As String = ""

        ' Level 0 also sets MasterPath, which BuildFinalBOM puts in the first column of every row.
        If Level = 0 Then
            MasterPath = m_swModelDoc.GetPathName
            TempName = Path.GetFileNameWithoutExtension(MasterPath)
            oModel = m_swModelDoc
        Else
            ' A sub-assembly's child is named "SubAsm-1/Bolt-1"; only the last part names the item.
            TempName = NewParseString(Component2.Name2, "/", True, 1)
            oModel = Component2.GetModelDoc2
        End If

        ' The file's own custom properties; a component whose file was not found has none.
        If Not oModel Is Nothing Then
            sRevision = oModel.GetCustomInfoValue("", "Revision")
            sDescription = oModel.GetCustomInfoValue("", "Description")
        End If

        ' Sub-items after the name are: quantity, level as text, file name without extension as
        ' part number, revision, description, referenced configuration, and two blanks.
        MakeTempBOM(oForm1.ListBoxTempBOM, Level, Component2.GetPathName, TempName, Level.ToString,
                    Path.GetFileNameWithoutExtension(Component2.GetPathName), sRevision, sDescription,
                    Component2.ReferencedConfiguration, "", "")

        If Level = 0 Or MultiMode Then
            For Each oChild As Object In Component2.GetChildren
                TraverseComponent(oForm1, Level + 1, oChild, MultiMode)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Finds the first occurrence of stringToFind (Occur False) or the last (Occur True) with
    ''' InStr. It returns the text before that occurrence when StrRet is 0 and the text after it
    ''' otherwise. With no occurrence the input comes back unchanged, except that StrRet 2 gives an
    ''' empty string. Example: "SubAsm-1/Bolt-1" with "/", True, 1 finds position 9 and returns
    ''' "Bolt-1"; "Bolt-1" with "-", True, 0 finds position 5 and returns "Bolt".
    ''' </summary>
    Public Function NewParseString(ByVal theString As String, ByVal stringToFind As String, ByVal Occur As Boolean, ByVal StrRet As Integer) As Object
        Const First As Boolean = False
        Const Last As Boolean = True
        Dim posa As Integer
        Dim posb As Integer = 1
        Dim Pos As Integer

        Do While posb < Len(theString)
            posa = InStr(posb, theString, stringToFind)
            ' InStr returns 0 for no match, and any non-zero position counts as True here.
            If posa Then
                Select Case Occur
                    Case First
                        If Pos = 0 Then
                            Pos = posa
                        End If
                    Case Last
                        Pos = posa
                End Select
                ' The search resumes one character after each hit, so every occurrence is visited
                ' and Last ends on the final one.
                posb = posa + 1
            Else
                ' No further hit, so moving posb to the length ends the loop.
                posb = Len(theString)
            End If
        Loop

        If Pos Then
            If StrRet = 0 Then
                theString = Mid$(theString, 1, Pos - 1)
            Else
                theString = Mid$(theString, Pos + Len(stringToFind))
            End If
        Else
            If StrRet = 2 Then theString = ""
        End If
        Return theString
    End Function

    Public Sub MakeTempBOM(ByRef ListBoxTempBOM As ListBox, ByVal Level As Integer, ByVal ItemNameFull As String, ByVal ItemName As String, ByVal User1 As String, ByVal User2 As String, ByVal User3 As String, ByVal User4 As String, ByVal User5 As String, ByVal User6 As String, ByVal User7 As String)
        ' The upper bound 8 gives nine sub-items, the count that SetColumns and BuildFinalBOM
        ' index into.
        Dim MyItemArray(8) As String

        'If Level = 0 then clear the listbox (ONLY USED FOR COMPONENT LISTBOX)
        If Level = 0 Then ListBoxTempBOM.Items.Clear()

        ' Catalogue the PartNo.
        ListBoxTempBOM.Items.Add(ItemNameFull)

        ' Add the new Item
        MyItemArray(0) = ItemName
        ' The integer 1 is stored as the text "1"; CompactTempBOM parses and raises it.
        MyItemArray(1) = 1
        MyItemArray(2) = User1
        MyItemArray(3) = User2
        MyItemArray(4) = User3
        MyItemArray(5) = User4
        MyItemArray(6) = User5
        MyItemArray(7) = User6
        MyItemArray(8) = User7
        Dim lvItem As New ListViewItem(MyItemArray)
        ListBoxTempBOM.Items.Add(lvItem)
    End Sub

    Public Sub CompactTempBOM(ByRef ListBoxTempBOM As ListBox)
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer

        ' k stays the last index because the merge loop only blanks items and never removes them.
        k = ListBoxTempBOM.Items.Count - 1

        ' Two names are treated as the same item when their text before the last hyphen matches.
        ' The later entry is blanked and counted into the earlier one. Items sit at the odd
        ' indexes, each after its catalogued full name.
        For i = 1 To ListBoxTempBOM.Items.Count - 1 Step 2
            If ListBoxTempBOM.Items(i).SubItems(0).Text <> "" Then
                For j = i + 2 To k Step 2
                    If ListBoxTempBOM.Items(j).SubItems(0).Text <> "" Then
                        ' Names without a hyphen come back whole from NewParseString, so they
                        ' merge only with an identical name. Level and configuration are not
                        ' compared.
                        If NewParseString(ListBoxTempBOM.Items(i).SubItems(0).Text, "-", True, 0) = NewParseString(ListBoxTempBOM.Items(j).SubItems(0).Text, "-", True, 0) Then
                            ' Example: "Bolt-1", "Bolt-2" and "Bolt-3" all reduce to "Bolt", so
                            ' the first ends with quantity 3 and the other two are blanked.
                            ListBoxTempBOM.Items(i).SubItems(1).Text = CInt(ListBoxTempBOM.Items(i).SubItems(1).Text) + 1
                            ListBoxTempBOM.Items(j).SubItems(0).Text = ""
                        End If
                    End If
                Next
            End If
        Next

        ' The For bound is read once, but RemoveAt shortens the list, hence the two guards. The Do
        ' While also catches a blank item that shifts into index i. Only blank ListViewItems go;
        ' the full-path strings stay, and BuildFinalBOM skips them.
        For i = 0 To ListBoxTempBOM.Items.Count - 1
            If i > ListBoxTempBOM.Items.Count - 1 Then Exit For
            Do While TypeOf ListBoxTempBOM.Items(i) Is ListViewItem AndAlso ListBoxTempBOM.Items(i).SubItems(0).Text = ""
                ListBoxTempBOM.Items.RemoveAt(i)
                If i > ListBoxTempBOM.Items.Count - 1 Then Exit For
            Loop
        Next
    End Sub

    ''' <summary>
    ''' Adds one results-grid row per item left in the temporary BOM, under the assembly's path.
    ''' </summary>
    Public Sub BuildFinalBOM(ByRef oForm1 As Form1)
        SetColumns()
        ' The grid's DataSource is converted to DataTable, so rows are added to the table bound to
        ' the grid.
        Dim dtResults As DataTable = oForm1.UserDGV1_BatchResults.DataGridView1.DataSource
        For Each oItem As Object In oForm1.ListBoxTempBOM.Items
            If TypeOf oItem Is ListViewItem Then
                ' Each row starts with the assembly path, status and time; named columns are then
                ' filled from the sub-item with the same index.
                Dim drAdd As DataRow = dtResults.Rows.Add(MasterPath, "Read OK.", Now)
                For i As Integer = 0 To UBound(ColName)
                    ' An empty column name skips that index, which is how the item name at index 0
                    ' stays out of the row.
                    If ColName(i) <> "" Then drAdd(ColName(i)) = CType(oItem, ListViewItem).SubItems(i).Text
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Names the results column of each temporary BOM sub-item, as MakeTempBOM fills them. The
    ''' item name, index 0, is only the key that CompactTempBOM merges on.
    ''' </summary>
    Private Sub SetColumns()
        ColName(0) = ""
        ColName(1) = "Qty"
        ColName(2) = "Level"
        ColName(3) = "Part No"
        ColName(4) = "Revision"
        ColName(5) = "Description"
        ColName(6) = "Config"
    End Sub

#End Region

#Region " Visibility "
    ''' <summary>
    ''' Starts at the root's children with level 1 and appends one row per component in the active
    ''' configuration. Any exception is logged and gives False.
    ''' </summary>
    Public Function Visibility(ByVal bMakeAllComponentsVisible As Boolean, ByRef drFile As DataRow, ByRef dtFiles_Results As DataTable) As Boolean
        Try
            Dim oRootComponent As Object
            oRootComponent = m_swModelDoc.GetActiveConfiguration.GetRootComponent()
            Visibility_TraverseComponent(bMakeAllComponentsVisible, oRootComponent, 1, drFile, dtFiles_Results)
            Return True
        Catch ex As Exception
            LogDataNet.Logger.Error(ex, "", 0)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Recursive meth
    ''' </summary>
    ''' <param name="swComp"></param>
    ''' <remarks></remarks>
    Private Sub Visibility_TraverseComponent(ByVal bMakeAllComponentsVisible As Boolean, ByRef swComp As Object, ByRef nLevel As Integer, ByRef drFile As DataRow, ByRef dtFiles_Results As DataTable)
        ' The indent is two spaces per level, so level 1 children get two spaces and their
        ' children four. Each row is added before recursing into that child, so rows come out in
        ' depth-first tree order.
        Dim vChildComp As Object
        Dim vChild As Object
        Dim sSpaces As String = ""

        Dim i As Long
        For i = 0 To nLevel - 1
            sSpaces = sSpaces & "  "
        Next

        vChildComp = swComp.GetChildren

        For Each vChild In vChildComp

            ' A hidden child is made visible before its row is written, so the row reports the
            ' state after the change.
            If bMakeAllComponentsVisible = True Then
                If swConst.swComponentVisibilityState_e.swComponentHidden = vChild.Visible Then
                    vChild.Visible = swConst.swComponentVisibilityState_e.swComponentVisible
                End If
            End If

            ' This column is overwritten for every child, so after the walk it holds the last
            ' component listed.
            drFile.Item("Component <Configuration>") = sSpaces & vChild.Name2 & " <" & vChild.ReferencedConfiguration & ">"

            If swConst.swComponentVisibilityState_e.swComponentHidden = vChild.Visible Then
                dtFiles_Results.Rows.Add(drFile.Item("Path And File Name"), "Read OK.", Now, sSpaces & vChild.Name2 & " <" & vChild.ReferencedConfiguration & ">", "Hidden")
            Else
                dtFiles_Results.Rows.Add(drFile.Item("Path And File Name"), "Read OK.", Now, sSpaces & vChild.Name2 & " <" & vChild.ReferencedConfiguration & ">", "Visible")
            End If

            Call Visibility_TraverseComponent(bMakeAllComponentsVisible, vChild, nLevel + 1, drFile, dtFiles_Results)

        Next


    End Sub
#End Region

#Region " Notes "
    ''' <summary>
    ''' Treats the model as a drawing and calls EditTemplate before reading notes. A document
    ''' without these members fails the late-bound call and returns False through the Catch. Notes
    ''' are followed with GetNext from the first note of the first view until Nothing.
    ''' </summary>
    Public Function List_Notes(ByVal bMakeAllComponentsVisible As Boolean, ByRef drFile As DataRow, ByRef dtFiles_Results As DataTable) As Boolean
        Try
            Dim swDraw As Object = m_swModelDoc
            swDraw.EditTemplate()
            Dim swNote As Object = swDraw.GetFirstView().GetFirstNote()
            Do While Not swNote Is Nothing
                ' One row per note: name, text, text count, balloon flag, visibility and angle.
                dtFiles_Results.Rows.Add(drFile.Item("Path And File Name"), "Read OK.", Now, swNote.GetName, swNote.GetText, swNote.GetTextCount, swNote.HasBalloon, swNote.Visible, swNote.Angle)
                swNote = swNote.GetNext
            Loop
            Return True
        Catch ex As Exception
            LogDataNet.Logger.Error(ex, "", 0)
            Return False
        End Try
    End Function
#End Region

#Region " Assembly "
    ''' <summary>
    ''' Each input row gives a file path in column 0 and X, Y, Z in columns 1 to 3. A missing file
    ''' or a non-zero open error is reported and the loop goes on. An exception stops the run with
    ''' False and leaves the rows already added in place.
    ''' </summary>
    Public Function GenerateAssemblyOLD(ByRef dtResults As DataTable, ByVal dtPartDataFromExcel As DataTable) As Boolean
        Dim nErrors As Integer
        For Each drPart As DataRow In dtPartDataFromExcel.Rows
            Try
                If File.Exists(drPart(0).ToString) Then
                    ' The part is opened before AddComponent and closed once placed.
                    Dim swPart As Object = m_swApp.OpenDoc4(drPart(0).ToString, 1, 0, "", nErrors)
                    If nErrors = 0 Then
                        m_swModelDoc.AddComponent(drPart(0).ToString, CDbl(drPart(1)), CDbl(drPart(2)), CDbl(drPart(3)))
                        dtResults.Rows.Add(drPart(0).ToString, "Part added.", Now, "", "")
                        CloseDocument(drPart(0).ToString)
                    Else
                        dtResults.Rows.Add(drPart(0).ToString, "Error opening file.", Now, "", "")
                    End If
                Else
                    dtResults.Rows.Add(drPart(0).ToString, "File not found.", Now, "", "")
                End If
            Catch ex As Exception
                dtResults.Rows.Add(m_swModelDoc.GetPathName, ex.Message, Now, "", "")
                Return False
            End Try
        Next
        Return True
    End Function

    ''' <summary>
    ''' Same steps as GenerateAssemblyOLD, but iRow counts rows from 1 and rows before iStartAtRow
    ''' are skipped. An iStartAtRow of 3 skips the first two rows; 0 or 1 processes every row.
    ''' </summary>
    Public Function GenerateAssembly(ByRef dtResults As DataTable, ByVal dtPartDataFromExcel As DataTable, ByVal iStartAtRow As Integer) As Boolean
        Dim nErrors As Integer
        Dim iRow As Integer = 0
        For Each drPart As DataRow In dtPartDataFromExcel.Rows
            Try
                iRow += 1
                If iStartAtRow <= iRow Then
                    If File.Exists(drPart(0).ToString) Then
                        Dim swPart As Object = m_swApp.OpenDoc4(drPart(0).ToString, 1, 0, "", nErrors)
                        If nErrors = 0 Then
                            m_swModelDoc.AddComponent(drPart(0).ToString, CDbl(drPart(1)), CDbl(drPart(2)), CDbl(drPart(3)))
                            dtResults.Rows.Add(drPart(0).ToString, "Part added.", Now, "", "")
                            CloseDocument(drPart(0).ToString)
                        Else
                            dtResults.Rows.Add(drPart(0).ToString, "Error opening file.", Now, "", "")
                        End If
                    Else
                        dtResults.Rows.Add(drPart(0).ToString, "File not found.", Now, "", "")
                    End If
                End If
            Catch ex As Exception
                ' The error row is filed under the assembly's path, not the part's.
                dtResults.Rows.Add(m_swModelDoc.GetPathName, ex.Message, Now, "", "")
                Return False
            End Try
        Next
        Return True
    End Function
#End Region

#Region " Exit "
    Public Function ExitApp() As Boolean
        ' This call sits outside the Try, so a failure here reaches the caller.
        m_swApp.ExitApp()
        m_swApp = Nothing
        Try
            Dim nMaxSeconds As Integer = 20
            Dim nSeconds As Integer = 0
            ' Polls once a second for at most 20 seconds until IsProcessRunning reports no
            ' SLDWORKS process. The check after the loop decides the result, so True means the
            ' process was gone at the end.
            Do While nSeconds < nMaxSeconds
                nSeconds += 1
                System.Threading.Thread.Sleep(1000)
                If IsProcessRunning("SLDWORKS") = 0 Then
                    Exit Do
                End If
            Loop
            If IsProcessRunning("SLDWORKS") = 0 Then
                Return True
            End If
            Return False
        Catch ex As Exception
            LogDataNet.Logger.Error(ex, "", 0)
            Return False
        End Try
    End Function
#End Region

    ''' <summary>
    ''' These Integer enums are nested in the class, so code outside it refers to them through
    ''' SW_LateBind.
    ''' </summary>
    Public Enum swExportDataFileType_e As Integer
        swExportPdfData = 1
    End Enum

    Public Enum swExportDataSheetsToExport_e As Integer
        swExportData_ExportAllSheets = 1
        swExportData_ExportCurrentSheet = 2
        swExportData_ExportSpecifiedSheets = 3
    End Enum

    Public Enum swFileSaveWarning_e As Integer
        swFileSaveWarning_RebuildError = 1
    End Enum

    Public Enum swSTLQuality_e As Integer
        swSTLQuality_Coarse = 1
        swSTLQuality_Fine = 2
        swSTLQuality_Custom = 3
    End Enum

    Public Enum swSaveAsVersion_e As Integer
        swSaveAsCurrentVersion = 0
        swSaveAsSW98plus = 1
        swSaveAsFormatProE = 2
    End Enum

End Class
