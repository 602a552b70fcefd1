Imports Microsoft.Win32
Imports BatchPrintSW.clsMainFormSettings


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Form1

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' As a Friend Const, this value is fixed at compile time and visible only within this
    ''' assembly. Every use in the assembly compiles in the literal 2022.
    ''' </summary>
    Friend Const m_iYearVersion As Integer = 2022


    ''' <summary>
    ''' Fields declared with Dim at class level are Private and start as Nothing. These helper
    ''' objects must be created before first use, or the first member access throws a
    ''' NullReferenceException.
    ''' </summary>
    Dim m_cExcel As clsExcel
    Dim m_cMainFormSettings As clsMainFormSettings

    Dim m_cBatch As clsBatch

    ''' <summary>
    ''' Both counters are 32-bit Integers, so neither can exceed 2,147,483,647. With Visual Basic's
    ''' default overflow checking, one more increment past that limit throws an OverflowException
    ''' rather than wrapping.
    ''' </summary>
    Dim m_lFilesFound As Integer
    Dim m_lFilesNotFound As Integer

    ''' <summary>
    ''' Both printing fields start as Nothing. Any code that reads paper or printer details must run
    ''' after they have been assigned.
    ''' </summary>
    Dim m_oPaperSize As Drawing.Printing.PaperSize
    Dim m_oPrinterSettings As Drawing.Printing.PrinterSettings

    ''' <summary>
    ''' This array is declared without bounds, so it is Nothing until it is assigned or ReDim'd.
    ''' Calling UBound, Length or For Each on it before then throws, so code that may run before a
    ''' file list exists must test it for Nothing first.
    ''' </summary>
    Dim m_sAllFileNames() As String
    ''' <summary>
    ''' This starts as Nothing. Concatenation with &amp; treats Nothing as an empty string, but
    ''' member calls such as .Length or .Trim on it throw until a value is assigned.
    ''' </summary>
    Dim m_sSplicedFileName As String

    ''' <summary>
    ''' Because these fields are declared WithEvents, any Handles clauses on them are attached when
    ''' an instance is assigned and detached from the previous instance when it is replaced or set
    ''' to Nothing. Assigning a new object is therefore enough to redirect the events, and no
    ''' RemoveHandler is needed.
    ''' </summary>
    Private WithEvents m_cDGV_to_XLS As clsDGV_to_XLS
    ''' <summary>
    ''' The same WithEvents rule applies here: a newly assigned instance takes over the Handles
    ''' clauses, and the old instance stops raising events into this form.
    ''' </summary>
    Private WithEvents m_cIonicZip As clsIonicZip


    Dim m_sPartsFromArg As String


    ''' <summary>
    ''' This is a compile-time constant, so it cannot be changed while the program runs. A different
    ''' count requires a rebuild, and every use in the assembly picks up the new value at that time.
    ''' </summary>
    Private Const m_iLoad_List_from_Excel_Auto__Restart_SW_After As Integer = 50
    ''' <summary>
    ''' This field stays Nothing until the first file is recorded. In Visual Basic, comparing it
    ''' with = treats Nothing and "" as equal, so an empty path and the unset state are
    ''' indistinguishable unless String.IsNullOrEmpty or Is Nothing is used deliberately.
    ''' </summary>
    Dim m_sLoad_List_from_Excel_Auto__Previous_Excel_File As String

    ''' <summary>
    ''' This container starts as Nothing and only holds whatever components are added to it.
    ''' Disposing it disposes those components, not the controls declared below.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend Sub ResetInterface()
    End Sub

    Friend Sub DisableInterface()
    End Sub

    Friend Sub EnableInterface()
    End Sub

    Private Sub tabAction_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles tabAction.SelectedIndexChanged
    End Sub

    Private Sub chkScaleToFit_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkScaleToFit.CheckedChanged
    End Sub

    Private Sub btnSelectConvertedFileLocation_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelectConvertedFileLocation.Click
    End Sub

    Private Sub btnSelectZipFileLocation_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelectZipFileLocation.Click
    End Sub

    Private Sub btnExportFlatPatternUseFolder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExportFlatPatternUseFolder.Click
    End Sub

    Private Sub btnSaveConfig_UseFolder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveConfig_UseFolder.Click
    End Sub

    Private Sub btnSaveConfigAsDrawings_UseFolder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveConfigAsDrawings_UseFolder.Click
    End Sub

    Private Sub btnView_UseFolder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnView_UseFolder.Click
    End Sub

End Class
