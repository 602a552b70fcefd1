Partial Class Form1
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Form overrides dispose to clean up the component list.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

	''' <summary>
	''' Creates the controls that the code reads or handles, in a plain fixed layout.
	''' Both multiline tab controls have fixed 150-pixel tabs and are 599 and 449 pixels wide, so
	''' that Mono, which leaves the first tab that does not fit at the end of its row, still
	''' shows every caption.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.tabFilesSelection_BatchResults = New System.Windows.Forms.TabControl()
		Me.TabPage9 = New System.Windows.Forms.TabPage()
		Me.tabFileSelection = New System.Windows.Forms.TabControl()
		Me.TabPage1 = New System.Windows.Forms.TabPage()
		Me.btnSelectFiles = New System.Windows.Forms.Button()
		Me.btnPaste = New System.Windows.Forms.Button()
		Me.UserDGV_DragDrop = New BatchPrintSW.UserDGV()
		Me.TabPage2 = New System.Windows.Forms.TabPage()
		Me.GroupBox9 = New System.Windows.Forms.GroupBox()
		Me.txtReadDataFromFile = New System.Windows.Forms.TextBox()
		Me.btnSelectExcelFile = New System.Windows.Forms.Button()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.txtReadSheetNumber = New System.Windows.Forms.TextBox()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.txtReadLookUpColumn = New System.Windows.Forms.TextBox()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.txtReadStartAtRow = New System.Windows.Forms.TextBox()
		Me.GroupBox10 = New System.Windows.Forms.GroupBox()
		Me.optFileLocationInExcelLoadList = New System.Windows.Forms.RadioButton()
		Me.optUseFolderLoadList = New System.Windows.Forms.RadioButton()
		Me.txtUseFolderListTab = New System.Windows.Forms.TextBox()
		Me.btnSelectFolderListTab = New System.Windows.Forms.Button()
		Me.GroupBox11 = New System.Windows.Forms.GroupBox()
		Me.optDuplicatesYes = New System.Windows.Forms.RadioButton()
		Me.optDuplicatesNo = New System.Windows.Forms.RadioButton()
		Me.TabPage23 = New System.Windows.Forms.TabPage()
		Me.GroupBox35 = New System.Windows.Forms.GroupBox()
		Me.txtLoad_List_from_Excel_Auto__Select_Folder = New System.Windows.Forms.TextBox()
		Me.btnLoad_List_from_Excel_Auto__Select_Folder = New System.Windows.Forms.Button()
		Me.Label58 = New System.Windows.Forms.Label()
		Me.txtLoad_List_from_Excel_Auto__ReadSheetNumber = New System.Windows.Forms.TextBox()
		Me.Label59 = New System.Windows.Forms.Label()
		Me.txtLoad_List_from_Excel_Auto__ReadLookUpColumn = New System.Windows.Forms.TextBox()
		Me.Label60 = New System.Windows.Forms.Label()
		Me.txtLoad_List_from_Excel_Auto__ReadStartAtRow = New System.Windows.Forms.TextBox()
		Me.GroupBox37 = New System.Windows.Forms.GroupBox()
		Me.GroupBox36 = New System.Windows.Forms.GroupBox()
		Me.radLoad_List_from_Excel_Auto__Duplicates = New System.Windows.Forms.RadioButton()
		Me.RadioButton2 = New System.Windows.Forms.RadioButton()
		Me.txtLoad_List_from_Excel_Auto__Move_Excel_After = New System.Windows.Forms.TextBox()
		Me.btnLoad_List_from_Excel_Auto__Select_Folder_Move_Excel = New System.Windows.Forms.Button()
		Me.TabPage4 = New System.Windows.Forms.TabPage()
		Me.chkUseSubFolders = New System.Windows.Forms.CheckBox()
		Me.txtSelectFolderSearchFoldersTab = New System.Windows.Forms.TextBox()
		Me.btnSelectFolderSearchFoldersTab = New System.Windows.Forms.Button()
		Me.UserDGV1_SearchFolders = New BatchPrintSW.UserDGV()
		Me.TabPage3 = New System.Windows.Forms.TabPage()
		Me.chkCloseAllFiles = New System.Windows.Forms.CheckBox()
		Me.TabPage5 = New System.Windows.Forms.TabPage()
		Me.TabPage24 = New System.Windows.Forms.TabPage()
		Me.btnFileSelection_List_Dependents = New System.Windows.Forms.Button()
		Me.UserDGV_FileSelection_Dependents = New BatchPrintSW.UserDGV()
		Me.TabPage10 = New System.Windows.Forms.TabPage()
		Me.UserDGV1_BatchResults = New BatchPrintSW.UserDGV()
		Me.TabPage22 = New System.Windows.Forms.TabPage()
		Me.Label50 = New System.Windows.Forms.Label()
		Me.cboBarCodes_Type = New System.Windows.Forms.ComboBox()
		Me.Label51 = New System.Windows.Forms.Label()
		Me.txtBarCodes_Text_to_encode = New System.Windows.Forms.TextBox()
		Me.BarCodes_CopyToClipboard = New System.Windows.Forms.Button()
		Me.lblBarCodes_Error = New System.Windows.Forms.Label()
		Me.picBarCodes = New System.Windows.Forms.PictureBox()
		Me.tabAction = New System.Windows.Forms.TabControl()
		Me.TabPage6 = New System.Windows.Forms.TabPage()
		Me.GroupBox2 = New System.Windows.Forms.GroupBox()
		Me.lstPlotDevices = New System.Windows.Forms.ListBox()
		Me.GroupBox3 = New System.Windows.Forms.GroupBox()
		Me.lstMediaSizes = New System.Windows.Forms.ListBox()
		Me.chkUseSizeSavedInDoc = New System.Windows.Forms.CheckBox()
		Me.grpDrawing_Orientation = New System.Windows.Forms.GroupBox()
		Me.radAutoSelectOrientation = New System.Windows.Forms.RadioButton()
		Me.rad0Degrees = New System.Windows.Forms.RadioButton()
		Me.rad90Degrees = New System.Windows.Forms.RadioButton()
		Me.grpNumber_of_Copies = New System.Windows.Forms.GroupBox()
		Me.txtNumberCopies = New System.Windows.Forms.TextBox()
		Me.grpScale = New System.Windows.Forms.GroupBox()
		Me.chkScaleToFit = New System.Windows.Forms.CheckBox()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.txtScale = New System.Windows.Forms.TextBox()
		Me.chkUse_Spooler = New System.Windows.Forms.CheckBox()
		Me.TabPage7 = New System.Windows.Forms.TabPage()
		Me.GroupBox4 = New System.Windows.Forms.GroupBox()
		Me.chkConvert_ToPDF = New System.Windows.Forms.CheckBox()
		Me.chkConvert_Enable_3D_PDF = New System.Windows.Forms.CheckBox()
		Me.chkConvert_SaveSheetsToIndividualPDF = New System.Windows.Forms.CheckBox()
		Me.chkExport_ToDWG = New System.Windows.Forms.CheckBox()
		Me.chkExport_ToDWG_Scale1To1 = New System.Windows.Forms.CheckBox()
		Me.chkSaveToDXF = New System.Windows.Forms.CheckBox()
		Me.chkSaveToeDrawings = New System.Windows.Forms.CheckBox()
		Me.chkSaveToIGES = New System.Windows.Forms.CheckBox()
		Me.chkSaveToJPG = New System.Windows.Forms.CheckBox()
		Me.chkSaveToSTEP = New System.Windows.Forms.CheckBox()
		Me.chkSaveToSTL = New System.Windows.Forms.CheckBox()
		Me.chkSaveToTIF = New System.Windows.Forms.CheckBox()
		Me.chkSaveToCATIA = New System.Windows.Forms.CheckBox()
		Me.GroupBox12 = New System.Windows.Forms.GroupBox()
		Me.radUseInitialFileLocationConvertion = New System.Windows.Forms.RadioButton()
		Me.radUseFolderConvertion = New System.Windows.Forms.RadioButton()
		Me.txtConvertedFileLocation = New System.Windows.Forms.TextBox()
		Me.btnSelectConvertedFileLocation = New System.Windows.Forms.Button()
		Me.TabPage8 = New System.Windows.Forms.TabPage()
		Me.GroupBox5 = New System.Windows.Forms.GroupBox()
		Me.radUseThisName = New System.Windows.Forms.RadioButton()
		Me.txtZipFileName = New System.Windows.Forms.TextBox()
		Me.radZipFilesIndividually = New System.Windows.Forms.RadioButton()
		Me.GroupBox1 = New System.Windows.Forms.GroupBox()
		Me.txtZipFileLocation = New System.Windows.Forms.TextBox()
		Me.btnSelectZipFileLocation = New System.Windows.Forms.Button()
		Me.TabPage20 = New System.Windows.Forms.TabPage()
		Me.GroupBox33 = New System.Windows.Forms.GroupBox()
		Me.radReplace_Text__1Pair = New System.Windows.Forms.RadioButton()
		Me.radReplace_Text__Multiple_Pairs = New System.Windows.Forms.RadioButton()
		Me.grpReplace_Text__1Pair = New System.Windows.Forms.GroupBox()
		Me.Label39 = New System.Windows.Forms.Label()
		Me.txtFindText = New System.Windows.Forms.TextBox()
		Me.Label40 = New System.Windows.Forms.Label()
		Me.txtReplaceText = New System.Windows.Forms.TextBox()
		Me.grpReplace_Text__Multiple_Pairs = New System.Windows.Forms.GroupBox()
		Me.txtReplace_Text__Select_Source_ExcelFile = New System.Windows.Forms.TextBox()
		Me.btnReplace_Text__Select_Source_ExcelFile = New System.Windows.Forms.Button()
		Me.Label33 = New System.Windows.Forms.Label()
		Me.txtReplace_Text__SheetNumber = New System.Windows.Forms.TextBox()
		Me.Label36 = New System.Windows.Forms.Label()
		Me.txtReplace_Text__FindTextColumn = New System.Windows.Forms.TextBox()
		Me.Label37 = New System.Windows.Forms.Label()
		Me.txtReplace_Text__ReplaceTextColumn = New System.Windows.Forms.TextBox()
		Me.Label38 = New System.Windows.Forms.Label()
		Me.txtReplace_Text__StartAtRow = New System.Windows.Forms.TextBox()
		Me.GroupBox32 = New System.Windows.Forms.GroupBox()
		Me.radReplace_Text__Preview = New System.Windows.Forms.RadioButton()
		Me.radReplace_Text__Replace = New System.Windows.Forms.RadioButton()
		Me.GroupBox31 = New System.Windows.Forms.GroupBox()
		Me.chkReplace_Text__CaseSensitive = New System.Windows.Forms.CheckBox()
		Me.TabPage11 = New System.Windows.Forms.TabPage()
		Me.GroupBox15 = New System.Windows.Forms.GroupBox()
		Me.chkExportFlatPatternDWG = New System.Windows.Forms.CheckBox()
		Me.chkExportFlatPatternDXF = New System.Windows.Forms.CheckBox()
		Me.GroupBox14 = New System.Windows.Forms.GroupBox()
		Me.radExportFlatPatternUseInitialSolidWorksFileLoc = New System.Windows.Forms.RadioButton()
		Me.radExportFlatPatternUseFolder = New System.Windows.Forms.RadioButton()
		Me.txtExportFlatPatternUseFolder = New System.Windows.Forms.TextBox()
		Me.btnExportFlatPatternUseFolder = New System.Windows.Forms.Button()
		Me.GroupBox16 = New System.Windows.Forms.GroupBox()
		Me.chkRemoveBendLines = New System.Windows.Forms.CheckBox()
		Me.chkAddSheetmetalThicknessSufix = New System.Windows.Forms.CheckBox()
		Me.chkConfigNameSufix = New System.Windows.Forms.CheckBox()
		Me.TabPage12 = New System.Windows.Forms.TabPage()
		Me.GroupBox18 = New System.Windows.Forms.GroupBox()
		Me.chkProEConfigToProEPart = New System.Windows.Forms.CheckBox()
		Me.chkConfigToACIS = New System.Windows.Forms.CheckBox()
		Me.chkConfigToCGR = New System.Windows.Forms.CheckBox()
		Me.chkConfigToeDrawing = New System.Windows.Forms.CheckBox()
		Me.chkConfigToIGES = New System.Windows.Forms.CheckBox()
		Me.chkConfigToJPEG = New System.Windows.Forms.CheckBox()
		Me.chkConfigToParasolid = New System.Windows.Forms.CheckBox()
		Me.chkConfigToSTEP = New System.Windows.Forms.CheckBox()
		Me.chkConfigToSTL = New System.Windows.Forms.CheckBox()
		Me.chkConfigToTif = New System.Windows.Forms.CheckBox()
		Me.chkConfigToVRML = New System.Windows.Forms.CheckBox()
		Me.GroupBox19 = New System.Windows.Forms.GroupBox()
		Me.radSaveConfig_UseInitialSWFileLoc = New System.Windows.Forms.RadioButton()
		Me.radSaveConfig_UseFolder = New System.Windows.Forms.RadioButton()
		Me.txtSaveConfig_UseFolder = New System.Windows.Forms.TextBox()
		Me.btnSaveConfig_UseFolder = New System.Windows.Forms.Button()
		Me.GroupBox17 = New System.Windows.Forms.GroupBox()
		Me.chkSaveConfig_PrefixWithFileName = New System.Windows.Forms.CheckBox()
		Me.chkSaveConfig_DeleteDesignTable = New System.Windows.Forms.CheckBox()
		Me.TabPage17 = New System.Windows.Forms.TabPage()
		Me.GroupBox26 = New System.Windows.Forms.GroupBox()
		Me.radSaveConfigAsDrawings_UseInitialSWFileLoc = New System.Windows.Forms.RadioButton()
		Me.radSaveConfigAsDrawings_UseFolder = New System.Windows.Forms.RadioButton()
		Me.txtSaveConfigAsDrawings_UseFolder = New System.Windows.Forms.TextBox()
		Me.btnSaveConfigAsDrawings_UseFolder = New System.Windows.Forms.Button()
		Me.GroupBox27 = New System.Windows.Forms.GroupBox()
		Me.chkSaveConfigAsDrawings_PrefixWithFileName = New System.Windows.Forms.CheckBox()
		Me.TabPage13 = New System.Windows.Forms.TabPage()
		Me.GroupBox22 = New System.Windows.Forms.GroupBox()
		Me.chkIso = New System.Windows.Forms.CheckBox()
		Me.chkFront = New System.Windows.Forms.CheckBox()
		Me.chkBack = New System.Windows.Forms.CheckBox()
		Me.chkLeft = New System.Windows.Forms.CheckBox()
		Me.chkRight = New System.Windows.Forms.CheckBox()
		Me.chkTop = New System.Windows.Forms.CheckBox()
		Me.chkBottom = New System.Windows.Forms.CheckBox()
		Me.GroupBox21 = New System.Windows.Forms.GroupBox()
		Me.chkView_JPEG = New System.Windows.Forms.CheckBox()
		Me.chkView_TIF = New System.Windows.Forms.CheckBox()
		Me.GroupBox20 = New System.Windows.Forms.GroupBox()
		Me.radView_UseInitialSWFileLoc = New System.Windows.Forms.RadioButton()
		Me.radView_UseFolder = New System.Windows.Forms.RadioButton()
		Me.txtView_UseFolder = New System.Windows.Forms.TextBox()
		Me.btnView_UseFolder = New System.Windows.Forms.Button()
		Me.TabPage14 = New System.Windows.Forms.TabPage()
		Me.chkListDependents_Traverseflag = New System.Windows.Forms.CheckBox()
		Me.TabPage15 = New System.Windows.Forms.TabPage()
		Me.chkIncludeMassPropertiesOfHiddenBodies = New System.Windows.Forms.CheckBox()
		Me.TabPage25 = New System.Windows.Forms.TabPage()
		Me.TabPage16 = New System.Windows.Forms.TabPage()
		Me.GroupBox8 = New System.Windows.Forms.GroupBox()
		Me.radBOM_CurrentConfiguration = New System.Windows.Forms.RadioButton()
		Me.radBOM_AllConfigurations = New System.Windows.Forms.RadioButton()
		Me.ListBoxTempBOM = New System.Windows.Forms.ListBox()
		Me.TabPage18 = New System.Windows.Forms.TabPage()
		Me.GroupBox28 = New System.Windows.Forms.GroupBox()
		Me.radVisibility_DisplayVisibility = New System.Windows.Forms.RadioButton()
		Me.radVisibility_MakeAllComponentsVisible = New System.Windows.Forms.RadioButton()
		Me.TabPage19 = New System.Windows.Forms.TabPage()
		Me.TabPage21 = New System.Windows.Forms.TabPage()
		Me.GroupBox34 = New System.Windows.Forms.GroupBox()
		Me.txtGenerate_Assembly__Select_Source_ExcelFile = New System.Windows.Forms.TextBox()
		Me.btnGenerate_Assembly__Select_Source_ExcelFile = New System.Windows.Forms.Button()
		Me.Label47 = New System.Windows.Forms.Label()
		Me.txtGenerate_Assembly__SheetNumber = New System.Windows.Forms.TextBox()
		Me.Label42 = New System.Windows.Forms.Label()
		Me.txtGenerate_Assembly__StartAtRow = New System.Windows.Forms.TextBox()
		Me.grpSheetOptions = New System.Windows.Forms.GroupBox()
		Me.radActiveSheet = New System.Windows.Forms.RadioButton()
		Me.radAllSheets = New System.Windows.Forms.RadioButton()
		Me.radSpecifySheetNumber = New System.Windows.Forms.RadioButton()
		Me.txtSpecifySheetNumber = New System.Windows.Forms.TextBox()
		Me.GroupBox29 = New System.Windows.Forms.GroupBox()
		Me.chkForceRebuild = New System.Windows.Forms.CheckBox()
		Me.Label34 = New System.Windows.Forms.Label()
		Me.txtFileCountBeforeRestartSW = New System.Windows.Forms.TextBox()
		Me.Label35 = New System.Windows.Forms.Label()
		Me.txtSWPath = New System.Windows.Forms.TextBox()
		Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
		Me.PictureBox1 = New System.Windows.Forms.PictureBox()
		Me.lblHide1 = New System.Windows.Forms.Label()
		Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
		Me.PictureBox2 = New System.Windows.Forms.PictureBox()
		Me.lblHide2 = New System.Windows.Forms.Label()
		Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
		Me.PictureBox3 = New System.Windows.Forms.PictureBox()
		Me.lblHide3 = New System.Windows.Forms.Label()
		Me.btnStartBatch = New System.Windows.Forms.Button()
		Me.btnExit = New System.Windows.Forms.Button()
		Me.btnOptions = New System.Windows.Forms.Button()
		Me.btnr = New System.Windows.Forms.Button()
		Me.Image1 = New System.Windows.Forms.PictureBox()
		Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
		Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
		Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
		Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
		Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
		Me.tabFilesSelection_BatchResults.SuspendLayout()
		Me.TabPage9.SuspendLayout()
		Me.tabFileSelection.SuspendLayout()
		Me.TabPage1.SuspendLayout()
		Me.TabPage2.SuspendLayout()
		Me.GroupBox9.SuspendLayout()
		Me.GroupBox10.SuspendLayout()
		Me.GroupBox11.SuspendLayout()
		Me.TabPage23.SuspendLayout()
		Me.GroupBox35.SuspendLayout()
		Me.GroupBox37.SuspendLayout()
		Me.TabPage4.SuspendLayout()
		Me.TabPage3.SuspendLayout()
		Me.TabPage5.SuspendLayout()
		Me.TabPage24.SuspendLayout()
		Me.TabPage10.SuspendLayout()
		Me.TabPage22.SuspendLayout()
		CType(Me.picBarCodes, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tabAction.SuspendLayout()
		Me.TabPage6.SuspendLayout()
		Me.GroupBox2.SuspendLayout()
		Me.GroupBox3.SuspendLayout()
		Me.grpDrawing_Orientation.SuspendLayout()
		Me.grpNumber_of_Copies.SuspendLayout()
		Me.grpScale.SuspendLayout()
		Me.TabPage7.SuspendLayout()
		Me.GroupBox4.SuspendLayout()
		Me.GroupBox12.SuspendLayout()
		Me.TabPage8.SuspendLayout()
		Me.GroupBox5.SuspendLayout()
		Me.GroupBox1.SuspendLayout()
		Me.TabPage20.SuspendLayout()
		Me.GroupBox33.SuspendLayout()
		Me.grpReplace_Text__1Pair.SuspendLayout()
		Me.grpReplace_Text__Multiple_Pairs.SuspendLayout()
		Me.GroupBox32.SuspendLayout()
		Me.GroupBox31.SuspendLayout()
		Me.TabPage11.SuspendLayout()
		Me.GroupBox15.SuspendLayout()
		Me.GroupBox14.SuspendLayout()
		Me.GroupBox16.SuspendLayout()
		Me.TabPage12.SuspendLayout()
		Me.GroupBox18.SuspendLayout()
		Me.GroupBox19.SuspendLayout()
		Me.GroupBox17.SuspendLayout()
		Me.TabPage17.SuspendLayout()
		Me.GroupBox26.SuspendLayout()
		Me.GroupBox27.SuspendLayout()
		Me.TabPage13.SuspendLayout()
		Me.GroupBox22.SuspendLayout()
		Me.GroupBox21.SuspendLayout()
		Me.GroupBox20.SuspendLayout()
		Me.TabPage14.SuspendLayout()
		Me.TabPage15.SuspendLayout()
		Me.TabPage25.SuspendLayout()
		Me.TabPage16.SuspendLayout()
		Me.GroupBox8.SuspendLayout()
		Me.TabPage18.SuspendLayout()
		Me.GroupBox28.SuspendLayout()
		Me.TabPage19.SuspendLayout()
		Me.TabPage21.SuspendLayout()
		Me.GroupBox34.SuspendLayout()
		Me.grpSheetOptions.SuspendLayout()
		Me.GroupBox29.SuspendLayout()
		Me.TableLayoutPanel1.SuspendLayout()
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.TableLayoutPanel2.SuspendLayout()
		CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.TableLayoutPanel3.SuspendLayout()
		CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.StatusStrip1.SuspendLayout()
		Me.SuspendLayout()
		'
		'tabFilesSelection_BatchResults
		'
		Me.tabFilesSelection_BatchResults.Controls.Add(Me.TabPage9)
		Me.tabFilesSelection_BatchResults.Controls.Add(Me.TabPage10)
		Me.tabFilesSelection_BatchResults.Controls.Add(Me.TabPage22)
		Me.tabFilesSelection_BatchResults.Location = New System.Drawing.Point(8, 8)
		Me.tabFilesSelection_BatchResults.Name = "tabFilesSelection_BatchResults"
		Me.tabFilesSelection_BatchResults.SelectedIndex = 0
		Me.tabFilesSelection_BatchResults.Size = New System.Drawing.Size(456, 630)
		Me.tabFilesSelection_BatchResults.TabIndex = 0
		'
		'TabPage9
		'
		Me.TabPage9.Controls.Add(Me.tabFileSelection)
		Me.TabPage9.Name = "TabPage9"
		Me.TabPage9.TabIndex = 0
		Me.TabPage9.Text = "File Selection"
		'
		'tabFileSelection
		'
		Me.tabFileSelection.Controls.Add(Me.TabPage1)
		Me.tabFileSelection.Controls.Add(Me.TabPage2)
		Me.tabFileSelection.Controls.Add(Me.TabPage23)
		Me.tabFileSelection.Controls.Add(Me.TabPage4)
		Me.tabFileSelection.Controls.Add(Me.TabPage3)
		Me.tabFileSelection.Controls.Add(Me.TabPage5)
		Me.tabFileSelection.Controls.Add(Me.TabPage24)
		Me.tabFileSelection.Dock = System.Windows.Forms.DockStyle.Fill
		Me.tabFileSelection.ItemSize = New System.Drawing.Size(150, 20)
		Me.tabFileSelection.Multiline = True
		Me.tabFileSelection.Name = "tabFileSelection"
		Me.tabFileSelection.SelectedIndex = 0
		Me.tabFileSelection.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
		Me.tabFileSelection.TabIndex = 0
		'
		'TabPage1
		'
		Me.TabPage1.Controls.Add(Me.btnSelectFiles)
		Me.TabPage1.Controls.Add(Me.btnPaste)
		Me.TabPage1.Controls.Add(Me.UserDGV_DragDrop)
		Me.TabPage1.Name = "TabPage1"
		Me.TabPage1.TabIndex = 0
		Me.TabPage1.Text = "Drag and Drop"
		'
		'btnSelectFiles
		'
		Me.btnSelectFiles.Location = New System.Drawing.Point(6, 6)
		Me.btnSelectFiles.Name = "btnSelectFiles"
		Me.btnSelectFiles.Size = New System.Drawing.Size(110, 24)
		Me.btnSelectFiles.TabIndex = 0
		Me.btnSelectFiles.Text = "Select Files..."
		Me.btnSelectFiles.UseVisualStyleBackColor = True
		'
		'btnPaste
		'
		Me.btnPaste.Location = New System.Drawing.Point(122, 6)
		Me.btnPaste.Name = "btnPaste"
		Me.btnPaste.Size = New System.Drawing.Size(110, 24)
		Me.btnPaste.TabIndex = 1
		Me.btnPaste.Text = "Paste"
		Me.btnPaste.UseVisualStyleBackColor = True
		'
		'UserDGV_DragDrop
		'
		Me.UserDGV_DragDrop.AllowDrop = True
		Me.UserDGV_DragDrop.Location = New System.Drawing.Point(6, 36)
		Me.UserDGV_DragDrop.Name = "UserDGV_DragDrop"
		Me.UserDGV_DragDrop.Size = New System.Drawing.Size(428, 470)
		Me.UserDGV_DragDrop.TabIndex = 2
		'
		'TabPage2
		'
		Me.TabPage2.Controls.Add(Me.GroupBox9)
		Me.TabPage2.Controls.Add(Me.GroupBox10)
		Me.TabPage2.Controls.Add(Me.GroupBox11)
		Me.TabPage2.Name = "TabPage2"
		Me.TabPage2.TabIndex = 1
		Me.TabPage2.Text = "Load List from Excel"
		'
		'GroupBox9
		'
		Me.GroupBox9.Controls.Add(Me.txtReadDataFromFile)
		Me.GroupBox9.Controls.Add(Me.btnSelectExcelFile)
		Me.GroupBox9.Controls.Add(Me.Label3)
		Me.GroupBox9.Controls.Add(Me.txtReadSheetNumber)
		Me.GroupBox9.Controls.Add(Me.Label4)
		Me.GroupBox9.Controls.Add(Me.txtReadLookUpColumn)
		Me.GroupBox9.Controls.Add(Me.Label5)
		Me.GroupBox9.Controls.Add(Me.txtReadStartAtRow)
		Me.GroupBox9.Location = New System.Drawing.Point(6, 6)
		Me.GroupBox9.Name = "GroupBox9"
		Me.GroupBox9.Size = New System.Drawing.Size(428, 130)
		Me.GroupBox9.TabIndex = 0
		Me.GroupBox9.Text = "Excel File"
		'
		'txtReadDataFromFile
		'
		Me.txtReadDataFromFile.Location = New System.Drawing.Point(10, 20)
		Me.txtReadDataFromFile.Name = "txtReadDataFromFile"
		Me.txtReadDataFromFile.Size = New System.Drawing.Size(318, 20)
		Me.txtReadDataFromFile.TabIndex = 0
		'
		'btnSelectExcelFile
		'
		Me.btnSelectExcelFile.Location = New System.Drawing.Point(334, 18)
		Me.btnSelectExcelFile.Name = "btnSelectExcelFile"
		Me.btnSelectExcelFile.Size = New System.Drawing.Size(84, 24)
		Me.btnSelectExcelFile.TabIndex = 1
		Me.btnSelectExcelFile.Text = "Browse..."
		Me.btnSelectExcelFile.UseVisualStyleBackColor = True
		'
		'Label3
		'
		Me.Label3.Location = New System.Drawing.Point(10, 53)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(96, 20)
		Me.Label3.TabIndex = 2
		Me.Label3.Text = "Sheet Number:"
		'
		'txtReadSheetNumber
		'
		Me.txtReadSheetNumber.Location = New System.Drawing.Point(110, 50)
		Me.txtReadSheetNumber.Name = "txtReadSheetNumber"
		Me.txtReadSheetNumber.Size = New System.Drawing.Size(60, 20)
		Me.txtReadSheetNumber.TabIndex = 3
		Me.txtReadSheetNumber.Text = "1"
		'
		'Label4
		'
		Me.Label4.Location = New System.Drawing.Point(10, 79)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(96, 20)
		Me.Label4.TabIndex = 4
		Me.Label4.Text = "From Column:"
		'
		'txtReadLookUpColumn
		'
		Me.txtReadLookUpColumn.Location = New System.Drawing.Point(110, 76)
		Me.txtReadLookUpColumn.Name = "txtReadLookUpColumn"
		Me.txtReadLookUpColumn.Size = New System.Drawing.Size(60, 20)
		Me.txtReadLookUpColumn.TabIndex = 5
		Me.txtReadLookUpColumn.Text = "A"
		'
		'Label5
		'
		Me.Label5.Location = New System.Drawing.Point(10, 105)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(96, 20)
		Me.Label5.TabIndex = 6
		Me.Label5.Text = "Start at Row:"
		'
		'txtReadStartAtRow
		'
		Me.txtReadStartAtRow.Location = New System.Drawing.Point(110, 102)
		Me.txtReadStartAtRow.Name = "txtReadStartAtRow"
		Me.txtReadStartAtRow.Size = New System.Drawing.Size(60, 20)
		Me.txtReadStartAtRow.TabIndex = 7
		Me.txtReadStartAtRow.Text = "1"
		'
		'GroupBox10
		'
		Me.GroupBox10.Controls.Add(Me.optFileLocationInExcelLoadList)
		Me.GroupBox10.Controls.Add(Me.optUseFolderLoadList)
		Me.GroupBox10.Controls.Add(Me.txtUseFolderListTab)
		Me.GroupBox10.Controls.Add(Me.btnSelectFolderListTab)
		Me.GroupBox10.Location = New System.Drawing.Point(6, 142)
		Me.GroupBox10.Name = "GroupBox10"
		Me.GroupBox10.Size = New System.Drawing.Size(428, 96)
		Me.GroupBox10.TabIndex = 1
		Me.GroupBox10.Text = "File Location"
		'
		'optFileLocationInExcelLoadList
		'
		Me.optFileLocationInExcelLoadList.Checked = True
		Me.optFileLocationInExcelLoadList.Location = New System.Drawing.Point(10, 18)
		Me.optFileLocationInExcelLoadList.Name = "optFileLocationInExcelLoadList"
		Me.optFileLocationInExcelLoadList.Size = New System.Drawing.Size(300, 20)
		Me.optFileLocationInExcelLoadList.TabIndex = 0
		Me.optFileLocationInExcelLoadList.Text = "Path and file name from the Excel list"
		Me.optFileLocationInExcelLoadList.UseVisualStyleBackColor = True
		'
		'optUseFolderLoadList
		'
		Me.optUseFolderLoadList.Location = New System.Drawing.Point(10, 42)
		Me.optUseFolderLoadList.Name = "optUseFolderLoadList"
		Me.optUseFolderLoadList.Size = New System.Drawing.Size(300, 20)
		Me.optUseFolderLoadList.TabIndex = 1
		Me.optUseFolderLoadList.Text = "Use this folder:"
		Me.optUseFolderLoadList.UseVisualStyleBackColor = True
		'
		'txtUseFolderListTab
		'
		Me.txtUseFolderListTab.Location = New System.Drawing.Point(10, 66)
		Me.txtUseFolderListTab.Name = "txtUseFolderListTab"
		Me.txtUseFolderListTab.Size = New System.Drawing.Size(318, 20)
		Me.txtUseFolderListTab.TabIndex = 2
		'
		'btnSelectFolderListTab
		'
		Me.btnSelectFolderListTab.Location = New System.Drawing.Point(334, 64)
		Me.btnSelectFolderListTab.Name = "btnSelectFolderListTab"
		Me.btnSelectFolderListTab.Size = New System.Drawing.Size(84, 24)
		Me.btnSelectFolderListTab.TabIndex = 3
		Me.btnSelectFolderListTab.Text = "Browse..."
		Me.btnSelectFolderListTab.UseVisualStyleBackColor = True
		'
		'GroupBox11
		'
		Me.GroupBox11.Controls.Add(Me.optDuplicatesYes)
		Me.GroupBox11.Controls.Add(Me.optDuplicatesNo)
		Me.GroupBox11.Location = New System.Drawing.Point(6, 244)
		Me.GroupBox11.Name = "GroupBox11"
		Me.GroupBox11.Size = New System.Drawing.Size(428, 48)
		Me.GroupBox11.TabIndex = 2
		Me.GroupBox11.Text = "Duplicates"
		'
		'optDuplicatesYes
		'
		Me.optDuplicatesYes.Checked = True
		Me.optDuplicatesYes.Location = New System.Drawing.Point(10, 18)
		Me.optDuplicatesYes.Name = "optDuplicatesYes"
		Me.optDuplicatesYes.Size = New System.Drawing.Size(200, 20)
		Me.optDuplicatesYes.TabIndex = 0
		Me.optDuplicatesYes.Text = "Process duplicates"
		Me.optDuplicatesYes.UseVisualStyleBackColor = True
		'
		'optDuplicatesNo
		'
		Me.optDuplicatesNo.Location = New System.Drawing.Point(220, 18)
		Me.optDuplicatesNo.Name = "optDuplicatesNo"
		Me.optDuplicatesNo.Size = New System.Drawing.Size(200, 20)
		Me.optDuplicatesNo.TabIndex = 1
		Me.optDuplicatesNo.Text = "Skip duplicates"
		Me.optDuplicatesNo.UseVisualStyleBackColor = True
		'
		'TabPage23
		'
		Me.TabPage23.Controls.Add(Me.GroupBox35)
		Me.TabPage23.Controls.Add(Me.GroupBox37)
		Me.TabPage23.Controls.Add(Me.GroupBox36)
		Me.TabPage23.Name = "TabPage23"
		Me.TabPage23.TabIndex = 2
		Me.TabPage23.Text = "Load List from Excel Auto"
		'
		'GroupBox35
		'
		Me.GroupBox35.Controls.Add(Me.txtLoad_List_from_Excel_Auto__Select_Folder)
		Me.GroupBox35.Controls.Add(Me.btnLoad_List_from_Excel_Auto__Select_Folder)
		Me.GroupBox35.Controls.Add(Me.Label58)
		Me.GroupBox35.Controls.Add(Me.txtLoad_List_from_Excel_Auto__ReadSheetNumber)
		Me.GroupBox35.Controls.Add(Me.Label59)
		Me.GroupBox35.Controls.Add(Me.txtLoad_List_from_Excel_Auto__ReadLookUpColumn)
		Me.GroupBox35.Controls.Add(Me.Label60)
		Me.GroupBox35.Controls.Add(Me.txtLoad_List_from_Excel_Auto__ReadStartAtRow)
		Me.GroupBox35.Location = New System.Drawing.Point(6, 6)
		Me.GroupBox35.Name = "GroupBox35"
		Me.GroupBox35.Size = New System.Drawing.Size(428, 130)
		Me.GroupBox35.TabIndex = 0
		Me.GroupBox35.Text = "Read Excel Files from Folder"
		'
		'txtLoad_List_from_Excel_Auto__Select_Folder
		'
		Me.txtLoad_List_from_Excel_Auto__Select_Folder.Location = New System.Drawing.Point(10, 20)
		Me.txtLoad_List_from_Excel_Auto__Select_Folder.Name = "txtLoad_List_from_Excel_Auto__Select_Folder"
		Me.txtLoad_List_from_Excel_Auto__Select_Folder.Size = New System.Drawing.Size(318, 20)
		Me.txtLoad_List_from_Excel_Auto__Select_Folder.TabIndex = 0
		'
		'btnLoad_List_from_Excel_Auto__Select_Folder
		'
		Me.btnLoad_List_from_Excel_Auto__Select_Folder.Location = New System.Drawing.Point(334, 18)
		Me.btnLoad_List_from_Excel_Auto__Select_Folder.Name = "btnLoad_List_from_Excel_Auto__Select_Folder"
		Me.btnLoad_List_from_Excel_Auto__Select_Folder.Size = New System.Drawing.Size(84, 24)
		Me.btnLoad_List_from_Excel_Auto__Select_Folder.TabIndex = 1
		Me.btnLoad_List_from_Excel_Auto__Select_Folder.Text = "Browse..."
		Me.btnLoad_List_from_Excel_Auto__Select_Folder.UseVisualStyleBackColor = True
		'
		'Label58
		'
		Me.Label58.Location = New System.Drawing.Point(10, 53)
		Me.Label58.Name = "Label58"
		Me.Label58.Size = New System.Drawing.Size(96, 20)
		Me.Label58.TabIndex = 2
		Me.Label58.Text = "Sheet Number:"
		'
		'txtLoad_List_from_Excel_Auto__ReadSheetNumber
		'
		Me.txtLoad_List_from_Excel_Auto__ReadSheetNumber.Location = New System.Drawing.Point(110, 50)
		Me.txtLoad_List_from_Excel_Auto__ReadSheetNumber.Name = "txtLoad_List_from_Excel_Auto__ReadSheetNumber"
		Me.txtLoad_List_from_Excel_Auto__ReadSheetNumber.Size = New System.Drawing.Size(60, 20)
		Me.txtLoad_List_from_Excel_Auto__ReadSheetNumber.TabIndex = 3
		Me.txtLoad_List_from_Excel_Auto__ReadSheetNumber.Text = "1"
		'
		'Label59
		'
		Me.Label59.Location = New System.Drawing.Point(10, 79)
		Me.Label59.Name = "Label59"
		Me.Label59.Size = New System.Drawing.Size(96, 20)
		Me.Label59.TabIndex = 4
		Me.Label59.Text = "From Column:"
		'
		'txtLoad_List_from_Excel_Auto__ReadLookUpColumn
		'
		Me.txtLoad_List_from_Excel_Auto__ReadLookUpColumn.Location = New System.Drawing.Point(110, 76)
		Me.txtLoad_List_from_Excel_Auto__ReadLookUpColumn.Name = "txtLoad_List_from_Excel_Auto__ReadLookUpColumn"
		Me.txtLoad_List_from_Excel_Auto__ReadLookUpColumn.Size = New System.Drawing.Size(60, 20)
		Me.txtLoad_List_from_Excel_Auto__ReadLookUpColumn.TabIndex = 5
		Me.txtLoad_List_from_Excel_Auto__ReadLookUpColumn.Text = "A"
		'
		'Label60
		'
		Me.Label60.Location = New System.Drawing.Point(10, 105)
		Me.Label60.Name = "Label60"
		Me.Label60.Size = New System.Drawing.Size(96, 20)
		Me.Label60.TabIndex = 6
		Me.Label60.Text = "Start at Row:"
		'
		'txtLoad_List_from_Excel_Auto__ReadStartAtRow
		'
		Me.txtLoad_List_from_Excel_Auto__ReadStartAtRow.Location = New System.Drawing.Point(110, 102)
		Me.txtLoad_List_from_Excel_Auto__ReadStartAtRow.Name = "txtLoad_List_from_Excel_Auto__ReadStartAtRow"
		Me.txtLoad_List_from_Excel_Auto__ReadStartAtRow.Size = New System.Drawing.Size(60, 20)
		Me.txtLoad_List_from_Excel_Auto__ReadStartAtRow.TabIndex = 7
		Me.txtLoad_List_from_Excel_Auto__ReadStartAtRow.Text = "1"
		'
		'GroupBox37
		'
		Me.GroupBox37.Controls.Add(Me.txtLoad_List_from_Excel_Auto__Move_Excel_After)
		Me.GroupBox37.Controls.Add(Me.btnLoad_List_from_Excel_Auto__Select_Folder_Move_Excel)
		Me.GroupBox37.Location = New System.Drawing.Point(6, 142)
		Me.GroupBox37.Name = "GroupBox37"
		Me.GroupBox37.Size = New System.Drawing.Size(428, 52)
		Me.GroupBox37.TabIndex = 1
		Me.GroupBox37.Text = "Move Excel Files after Reading to"
		'
		'GroupBox36
		'
		Me.GroupBox36.Controls.Add(Me.radLoad_List_from_Excel_Auto__Duplicates)
		Me.GroupBox36.Controls.Add(Me.RadioButton2)
		Me.GroupBox36.Location = New System.Drawing.Point(6, 200)
		Me.GroupBox36.Name = "GroupBox36"
		Me.GroupBox36.Size = New System.Drawing.Size(428, 48)
		Me.GroupBox36.TabIndex = 2
		Me.GroupBox36.Text = "Duplicates"
		'
		'radLoad_List_from_Excel_Auto__Duplicates
		'
		Me.radLoad_List_from_Excel_Auto__Duplicates.Checked = True
		Me.radLoad_List_from_Excel_Auto__Duplicates.Location = New System.Drawing.Point(10, 18)
		Me.radLoad_List_from_Excel_Auto__Duplicates.Name = "radLoad_List_from_Excel_Auto__Duplicates"
		Me.radLoad_List_from_Excel_Auto__Duplicates.Size = New System.Drawing.Size(200, 20)
		Me.radLoad_List_from_Excel_Auto__Duplicates.TabIndex = 0
		Me.radLoad_List_from_Excel_Auto__Duplicates.Text = "Process duplicates"
		Me.radLoad_List_from_Excel_Auto__Duplicates.UseVisualStyleBackColor = True
		'
		'RadioButton2
		'
		Me.RadioButton2.Location = New System.Drawing.Point(220, 18)
		Me.RadioButton2.Name = "RadioButton2"
		Me.RadioButton2.Size = New System.Drawing.Size(200, 20)
		Me.RadioButton2.TabIndex = 1
		Me.RadioButton2.Text = "Skip duplicates"
		Me.RadioButton2.UseVisualStyleBackColor = True
		'
		'txtLoad_List_from_Excel_Auto__Move_Excel_After
		'
		Me.txtLoad_List_from_Excel_Auto__Move_Excel_After.Location = New System.Drawing.Point(10, 20)
		Me.txtLoad_List_from_Excel_Auto__Move_Excel_After.Name = "txtLoad_List_from_Excel_Auto__Move_Excel_After"
		Me.txtLoad_List_from_Excel_Auto__Move_Excel_After.Size = New System.Drawing.Size(318, 20)
		Me.txtLoad_List_from_Excel_Auto__Move_Excel_After.TabIndex = 0
		'
		'btnLoad_List_from_Excel_Auto__Select_Folder_Move_Excel
		'
		Me.btnLoad_List_from_Excel_Auto__Select_Folder_Move_Excel.Location = New System.Drawing.Point(334, 18)
		Me.btnLoad_List_from_Excel_Auto__Select_Folder_Move_Excel.Name = "btnLoad_List_from_Excel_Auto__Select_Folder_Move_Excel"
		Me.btnLoad_List_from_Excel_Auto__Select_Folder_Move_Excel.Size = New System.Drawing.Size(84, 24)
		Me.btnLoad_List_from_Excel_Auto__Select_Folder_Move_Excel.TabIndex = 1
		Me.btnLoad_List_from_Excel_Auto__Select_Folder_Move_Excel.Text = "Browse..."
		Me.btnLoad_List_from_Excel_Auto__Select_Folder_Move_Excel.UseVisualStyleBackColor = True
		'
		'TabPage4
		'
		Me.TabPage4.Controls.Add(Me.chkUseSubFolders)
		Me.TabPage4.Controls.Add(Me.txtSelectFolderSearchFoldersTab)
		Me.TabPage4.Controls.Add(Me.btnSelectFolderSearchFoldersTab)
		Me.TabPage4.Controls.Add(Me.UserDGV1_SearchFolders)
		Me.TabPage4.Name = "TabPage4"
		Me.TabPage4.TabIndex = 3
		Me.TabPage4.Text = "Search Folder"
		'
		'chkUseSubFolders
		'
		Me.chkUseSubFolders.Location = New System.Drawing.Point(6, 8)
		Me.chkUseSubFolders.Name = "chkUseSubFolders"
		Me.chkUseSubFolders.Size = New System.Drawing.Size(200, 20)
		Me.chkUseSubFolders.TabIndex = 0
		Me.chkUseSubFolders.Text = "Include subfolders"
		Me.chkUseSubFolders.UseVisualStyleBackColor = True
		'
		'txtSelectFolderSearchFoldersTab
		'
		Me.txtSelectFolderSearchFoldersTab.Location = New System.Drawing.Point(6, 36)
		Me.txtSelectFolderSearchFoldersTab.Name = "txtSelectFolderSearchFoldersTab"
		Me.txtSelectFolderSearchFoldersTab.Size = New System.Drawing.Size(322, 20)
		Me.txtSelectFolderSearchFoldersTab.TabIndex = 1
		'
		'btnSelectFolderSearchFoldersTab
		'
		Me.btnSelectFolderSearchFoldersTab.Location = New System.Drawing.Point(334, 34)
		Me.btnSelectFolderSearchFoldersTab.Name = "btnSelectFolderSearchFoldersTab"
		Me.btnSelectFolderSearchFoldersTab.Size = New System.Drawing.Size(100, 24)
		Me.btnSelectFolderSearchFoldersTab.TabIndex = 2
		Me.btnSelectFolderSearchFoldersTab.Text = "Select Folder..."
		Me.btnSelectFolderSearchFoldersTab.UseVisualStyleBackColor = True
		'
		'UserDGV1_SearchFolders
		'
		Me.UserDGV1_SearchFolders.Location = New System.Drawing.Point(6, 64)
		Me.UserDGV1_SearchFolders.Name = "UserDGV1_SearchFolders"
		Me.UserDGV1_SearchFolders.Size = New System.Drawing.Size(428, 442)
		Me.UserDGV1_SearchFolders.TabIndex = 3
		'
		'TabPage3
		'
		Me.TabPage3.Controls.Add(Me.chkCloseAllFiles)
		Me.TabPage3.Name = "TabPage3"
		Me.TabPage3.TabIndex = 4
		Me.TabPage3.Text = "All Open Documents"
		'
		'chkCloseAllFiles
		'
		Me.chkCloseAllFiles.Location = New System.Drawing.Point(6, 8)
		Me.chkCloseAllFiles.Name = "chkCloseAllFiles"
		Me.chkCloseAllFiles.Size = New System.Drawing.Size(300, 20)
		Me.chkCloseAllFiles.TabIndex = 0
		Me.chkCloseAllFiles.Text = "Close all documents after processing"
		Me.chkCloseAllFiles.UseVisualStyleBackColor = True
		'
		'TabPage5
		'
		Me.TabPage5.Name = "TabPage5"
		Me.TabPage5.TabIndex = 5
		Me.TabPage5.Text = "Active Document"
		'
		'TabPage24
		'
		Me.TabPage24.Controls.Add(Me.btnFileSelection_List_Dependents)
		Me.TabPage24.Controls.Add(Me.UserDGV_FileSelection_Dependents)
		Me.TabPage24.Name = "TabPage24"
		Me.TabPage24.TabIndex = 6
		Me.TabPage24.Text = "Dependents"
		'
		'btnFileSelection_List_Dependents
		'
		Me.btnFileSelection_List_Dependents.Location = New System.Drawing.Point(6, 6)
		Me.btnFileSelection_List_Dependents.Name = "btnFileSelection_List_Dependents"
		Me.btnFileSelection_List_Dependents.Size = New System.Drawing.Size(260, 24)
		Me.btnFileSelection_List_Dependents.TabIndex = 0
		Me.btnFileSelection_List_Dependents.Text = "List Dependents of the Active Document"
		Me.btnFileSelection_List_Dependents.UseVisualStyleBackColor = True
		'
		'UserDGV_FileSelection_Dependents
		'
		Me.UserDGV_FileSelection_Dependents.Location = New System.Drawing.Point(6, 36)
		Me.UserDGV_FileSelection_Dependents.Name = "UserDGV_FileSelection_Dependents"
		Me.UserDGV_FileSelection_Dependents.Size = New System.Drawing.Size(428, 470)
		Me.UserDGV_FileSelection_Dependents.TabIndex = 1
		'
		'TabPage10
		'
		Me.TabPage10.Controls.Add(Me.UserDGV1_BatchResults)
		Me.TabPage10.Name = "TabPage10"
		Me.TabPage10.TabIndex = 1
		Me.TabPage10.Text = "Batch Results"
		'
		'UserDGV1_BatchResults
		'
		Me.UserDGV1_BatchResults.Dock = System.Windows.Forms.DockStyle.Fill
		Me.UserDGV1_BatchResults.Name = "UserDGV1_BatchResults"
		Me.UserDGV1_BatchResults.TabIndex = 0
		'
		'TabPage22
		'
		Me.TabPage22.Controls.Add(Me.Label50)
		Me.TabPage22.Controls.Add(Me.cboBarCodes_Type)
		Me.TabPage22.Controls.Add(Me.Label51)
		Me.TabPage22.Controls.Add(Me.txtBarCodes_Text_to_encode)
		Me.TabPage22.Controls.Add(Me.BarCodes_CopyToClipboard)
		Me.TabPage22.Controls.Add(Me.lblBarCodes_Error)
		Me.TabPage22.Controls.Add(Me.picBarCodes)
		Me.TabPage22.Name = "TabPage22"
		Me.TabPage22.TabIndex = 2
		Me.TabPage22.Text = "Bar Codes"
		'
		'Label50
		'
		Me.Label50.Location = New System.Drawing.Point(8, 13)
		Me.Label50.Name = "Label50"
		Me.Label50.Size = New System.Drawing.Size(100, 20)
		Me.Label50.TabIndex = 0
		Me.Label50.Text = "Bar Code Type:"
		'
		'cboBarCodes_Type
		'
		Me.cboBarCodes_Type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboBarCodes_Type.FormattingEnabled = True
		Me.cboBarCodes_Type.Location = New System.Drawing.Point(110, 10)
		Me.cboBarCodes_Type.Name = "cboBarCodes_Type"
		Me.cboBarCodes_Type.Size = New System.Drawing.Size(200, 21)
		Me.cboBarCodes_Type.TabIndex = 1
		'
		'Label51
		'
		Me.Label51.Location = New System.Drawing.Point(8, 41)
		Me.Label51.Name = "Label51"
		Me.Label51.Size = New System.Drawing.Size(100, 20)
		Me.Label51.TabIndex = 2
		Me.Label51.Text = "Text to Encode:"
		'
		'txtBarCodes_Text_to_encode
		'
		Me.txtBarCodes_Text_to_encode.Location = New System.Drawing.Point(110, 38)
		Me.txtBarCodes_Text_to_encode.Name = "txtBarCodes_Text_to_encode"
		Me.txtBarCodes_Text_to_encode.Size = New System.Drawing.Size(328, 20)
		Me.txtBarCodes_Text_to_encode.TabIndex = 3
		'
		'BarCodes_CopyToClipboard
		'
		Me.BarCodes_CopyToClipboard.Location = New System.Drawing.Point(110, 66)
		Me.BarCodes_CopyToClipboard.Name = "BarCodes_CopyToClipboard"
		Me.BarCodes_CopyToClipboard.Size = New System.Drawing.Size(160, 26)
		Me.BarCodes_CopyToClipboard.TabIndex = 4
		Me.BarCodes_CopyToClipboard.Text = "Copy to Clipboard"
		Me.BarCodes_CopyToClipboard.UseVisualStyleBackColor = True
		'
		'lblBarCodes_Error
		'
		Me.lblBarCodes_Error.ForeColor = System.Drawing.Color.Red
		Me.lblBarCodes_Error.Location = New System.Drawing.Point(8, 98)
		Me.lblBarCodes_Error.Name = "lblBarCodes_Error"
		Me.lblBarCodes_Error.Size = New System.Drawing.Size(430, 20)
		Me.lblBarCodes_Error.TabIndex = 5
		'
		'picBarCodes
		'
		Me.picBarCodes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.picBarCodes.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
		Me.picBarCodes.Location = New System.Drawing.Point(8, 122)
		Me.picBarCodes.Name = "picBarCodes"
		Me.picBarCodes.Size = New System.Drawing.Size(430, 250)
		Me.picBarCodes.TabStop = False
		'
		'tabAction
		'
		Me.tabAction.Controls.Add(Me.TabPage6)
		Me.tabAction.Controls.Add(Me.TabPage7)
		Me.tabAction.Controls.Add(Me.TabPage8)
		Me.tabAction.Controls.Add(Me.TabPage20)
		Me.tabAction.Controls.Add(Me.TabPage11)
		Me.tabAction.Controls.Add(Me.TabPage12)
		Me.tabAction.Controls.Add(Me.TabPage17)
		Me.tabAction.Controls.Add(Me.TabPage13)
		Me.tabAction.Controls.Add(Me.TabPage14)
		Me.tabAction.Controls.Add(Me.TabPage15)
		Me.tabAction.Controls.Add(Me.TabPage25)
		Me.tabAction.Controls.Add(Me.TabPage16)
		Me.tabAction.Controls.Add(Me.TabPage18)
		Me.tabAction.Controls.Add(Me.TabPage19)
		Me.tabAction.Controls.Add(Me.TabPage21)
		Me.tabAction.Location = New System.Drawing.Point(472, 8)
		Me.tabAction.ItemSize = New System.Drawing.Size(150, 20)
		Me.tabAction.Multiline = True
		Me.tabAction.Name = "tabAction"
		Me.tabAction.SelectedIndex = 0
		Me.tabAction.Size = New System.Drawing.Size(599, 520)
		Me.tabAction.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
		Me.tabAction.TabIndex = 1
		'
		'TabPage6
		'
		Me.TabPage6.Controls.Add(Me.GroupBox2)
		Me.TabPage6.Controls.Add(Me.GroupBox3)
		Me.TabPage6.Controls.Add(Me.chkUseSizeSavedInDoc)
		Me.TabPage6.Controls.Add(Me.grpDrawing_Orientation)
		Me.TabPage6.Controls.Add(Me.grpNumber_of_Copies)
		Me.TabPage6.Controls.Add(Me.grpScale)
		Me.TabPage6.Controls.Add(Me.chkUse_Spooler)
		Me.TabPage6.Name = "TabPage6"
		Me.TabPage6.TabIndex = 0
		Me.TabPage6.Text = "Print"
		'
		'GroupBox2
		'
		Me.GroupBox2.Controls.Add(Me.lstPlotDevices)
		Me.GroupBox2.Location = New System.Drawing.Point(6, 6)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Size = New System.Drawing.Size(285, 170)
		Me.GroupBox2.TabIndex = 0
		Me.GroupBox2.Text = "Printer"
		'
		'lstPlotDevices
		'
		Me.lstPlotDevices.FormattingEnabled = True
		Me.lstPlotDevices.Location = New System.Drawing.Point(8, 18)
		Me.lstPlotDevices.Name = "lstPlotDevices"
		Me.lstPlotDevices.Size = New System.Drawing.Size(269, 144)
		Me.lstPlotDevices.TabIndex = 0
		'
		'GroupBox3
		'
		Me.GroupBox3.Controls.Add(Me.lstMediaSizes)
		Me.GroupBox3.Location = New System.Drawing.Point(6, 182)
		Me.GroupBox3.Name = "GroupBox3"
		Me.GroupBox3.Size = New System.Drawing.Size(285, 170)
		Me.GroupBox3.TabIndex = 1
		Me.GroupBox3.Text = "Paper Size"
		'
		'lstMediaSizes
		'
		Me.lstMediaSizes.FormattingEnabled = True
		Me.lstMediaSizes.Location = New System.Drawing.Point(8, 18)
		Me.lstMediaSizes.Name = "lstMediaSizes"
		Me.lstMediaSizes.Size = New System.Drawing.Size(269, 144)
		Me.lstMediaSizes.TabIndex = 0
		'
		'chkUseSizeSavedInDoc
		'
		Me.chkUseSizeSavedInDoc.Location = New System.Drawing.Point(10, 358)
		Me.chkUseSizeSavedInDoc.Name = "chkUseSizeSavedInDoc"
		Me.chkUseSizeSavedInDoc.Size = New System.Drawing.Size(570, 20)
		Me.chkUseSizeSavedInDoc.TabIndex = 2
		Me.chkUseSizeSavedInDoc.Text = "Use the paper size saved in the document"
		Me.chkUseSizeSavedInDoc.UseVisualStyleBackColor = True
		'
		'grpDrawing_Orientation
		'
		Me.grpDrawing_Orientation.Controls.Add(Me.radAutoSelectOrientation)
		Me.grpDrawing_Orientation.Controls.Add(Me.rad0Degrees)
		Me.grpDrawing_Orientation.Controls.Add(Me.rad90Degrees)
		Me.grpDrawing_Orientation.Location = New System.Drawing.Point(297, 6)
		Me.grpDrawing_Orientation.Name = "grpDrawing_Orientation"
		Me.grpDrawing_Orientation.Size = New System.Drawing.Size(285, 92)
		Me.grpDrawing_Orientation.TabIndex = 3
		Me.grpDrawing_Orientation.Text = "Orientation"
		'
		'radAutoSelectOrientation
		'
		Me.radAutoSelectOrientation.Checked = True
		Me.radAutoSelectOrientation.Location = New System.Drawing.Point(10, 18)
		Me.radAutoSelectOrientation.Name = "radAutoSelectOrientation"
		Me.radAutoSelectOrientation.Size = New System.Drawing.Size(200, 20)
		Me.radAutoSelectOrientation.TabIndex = 0
		Me.radAutoSelectOrientation.Text = "Auto Select"
		Me.radAutoSelectOrientation.UseVisualStyleBackColor = True
		'
		'rad0Degrees
		'
		Me.rad0Degrees.Location = New System.Drawing.Point(10, 42)
		Me.rad0Degrees.Name = "rad0Degrees"
		Me.rad0Degrees.Size = New System.Drawing.Size(200, 20)
		Me.rad0Degrees.TabIndex = 1
		Me.rad0Degrees.Text = "0 Degrees"
		Me.rad0Degrees.UseVisualStyleBackColor = True
		'
		'rad90Degrees
		'
		Me.rad90Degrees.Location = New System.Drawing.Point(10, 66)
		Me.rad90Degrees.Name = "rad90Degrees"
		Me.rad90Degrees.Size = New System.Drawing.Size(200, 20)
		Me.rad90Degrees.TabIndex = 2
		Me.rad90Degrees.Text = "90 Degrees"
		Me.rad90Degrees.UseVisualStyleBackColor = True
		'
		'grpNumber_of_Copies
		'
		Me.grpNumber_of_Copies.Controls.Add(Me.txtNumberCopies)
		Me.grpNumber_of_Copies.Location = New System.Drawing.Point(297, 104)
		Me.grpNumber_of_Copies.Name = "grpNumber_of_Copies"
		Me.grpNumber_of_Copies.Size = New System.Drawing.Size(285, 48)
		Me.grpNumber_of_Copies.TabIndex = 4
		Me.grpNumber_of_Copies.Text = "Number of Copies"
		'
		'txtNumberCopies
		'
		Me.txtNumberCopies.Location = New System.Drawing.Point(10, 18)
		Me.txtNumberCopies.Name = "txtNumberCopies"
		Me.txtNumberCopies.Size = New System.Drawing.Size(60, 20)
		Me.txtNumberCopies.TabIndex = 0
		Me.txtNumberCopies.Text = "1"
		'
		'grpScale
		'
		Me.grpScale.Controls.Add(Me.chkScaleToFit)
		Me.grpScale.Controls.Add(Me.Label1)
		Me.grpScale.Controls.Add(Me.txtScale)
		Me.grpScale.Location = New System.Drawing.Point(297, 158)
		Me.grpScale.Name = "grpScale"
		Me.grpScale.Size = New System.Drawing.Size(285, 72)
		Me.grpScale.TabIndex = 5
		Me.grpScale.Text = "Scale"
		'
		'chkScaleToFit
		'
		Me.chkScaleToFit.Checked = True
		Me.chkScaleToFit.Location = New System.Drawing.Point(10, 18)
		Me.chkScaleToFit.Name = "chkScaleToFit"
		Me.chkScaleToFit.Size = New System.Drawing.Size(200, 20)
		Me.chkScaleToFit.TabIndex = 0
		Me.chkScaleToFit.Text = "Scale to Fit"
		Me.chkScaleToFit.UseVisualStyleBackColor = True
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(10, 45)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(70, 20)
		Me.Label1.TabIndex = 1
		Me.Label1.Text = "Scale (%):"
		'
		'txtScale
		'
		Me.txtScale.Location = New System.Drawing.Point(80, 42)
		Me.txtScale.Name = "txtScale"
		Me.txtScale.Size = New System.Drawing.Size(60, 20)
		Me.txtScale.TabIndex = 2
		Me.txtScale.Text = "100"
		'
		'chkUse_Spooler
		'
		Me.chkUse_Spooler.Location = New System.Drawing.Point(301, 238)
		Me.chkUse_Spooler.Name = "chkUse_Spooler"
		Me.chkUse_Spooler.Size = New System.Drawing.Size(285, 20)
		Me.chkUse_Spooler.TabIndex = 6
		Me.chkUse_Spooler.Text = "Use the spooler"
		Me.chkUse_Spooler.UseVisualStyleBackColor = True
		'
		'TabPage7
		'
		Me.TabPage7.Controls.Add(Me.GroupBox4)
		Me.TabPage7.Controls.Add(Me.GroupBox12)
		Me.TabPage7.Name = "TabPage7"
		Me.TabPage7.TabIndex = 1
		Me.TabPage7.Text = "Convert"
		'
		'GroupBox4
		'
		Me.GroupBox4.Controls.Add(Me.chkConvert_ToPDF)
		Me.GroupBox4.Controls.Add(Me.chkConvert_Enable_3D_PDF)
		Me.GroupBox4.Controls.Add(Me.chkConvert_SaveSheetsToIndividualPDF)
		Me.GroupBox4.Controls.Add(Me.chkExport_ToDWG)
		Me.GroupBox4.Controls.Add(Me.chkExport_ToDWG_Scale1To1)
		Me.GroupBox4.Controls.Add(Me.chkSaveToDXF)
		Me.GroupBox4.Controls.Add(Me.chkSaveToeDrawings)
		Me.GroupBox4.Controls.Add(Me.chkSaveToIGES)
		Me.GroupBox4.Controls.Add(Me.chkSaveToJPG)
		Me.GroupBox4.Controls.Add(Me.chkSaveToSTEP)
		Me.GroupBox4.Controls.Add(Me.chkSaveToSTL)
		Me.GroupBox4.Controls.Add(Me.chkSaveToTIF)
		Me.GroupBox4.Controls.Add(Me.chkSaveToCATIA)
		Me.GroupBox4.Location = New System.Drawing.Point(6, 6)
		Me.GroupBox4.Name = "GroupBox4"
		Me.GroupBox4.Size = New System.Drawing.Size(580, 196)
		Me.GroupBox4.TabIndex = 0
		Me.GroupBox4.Text = "Convert To"
		'
		'chkConvert_ToPDF
		'
		Me.chkConvert_ToPDF.Location = New System.Drawing.Point(10, 18)
		Me.chkConvert_ToPDF.Name = "chkConvert_ToPDF"
		Me.chkConvert_ToPDF.Size = New System.Drawing.Size(210, 20)
		Me.chkConvert_ToPDF.TabIndex = 0
		Me.chkConvert_ToPDF.Text = "PDF"
		Me.chkConvert_ToPDF.UseVisualStyleBackColor = True
		'
		'chkConvert_Enable_3D_PDF
		'
		Me.chkConvert_Enable_3D_PDF.Location = New System.Drawing.Point(10, 42)
		Me.chkConvert_Enable_3D_PDF.Name = "chkConvert_Enable_3D_PDF"
		Me.chkConvert_Enable_3D_PDF.Size = New System.Drawing.Size(210, 20)
		Me.chkConvert_Enable_3D_PDF.TabIndex = 1
		Me.chkConvert_Enable_3D_PDF.Text = "3D PDF"
		Me.chkConvert_Enable_3D_PDF.UseVisualStyleBackColor = True
		'
		'chkConvert_SaveSheetsToIndividualPDF
		'
		Me.chkConvert_SaveSheetsToIndividualPDF.Location = New System.Drawing.Point(10, 66)
		Me.chkConvert_SaveSheetsToIndividualPDF.Name = "chkConvert_SaveSheetsToIndividualPDF"
		Me.chkConvert_SaveSheetsToIndividualPDF.Size = New System.Drawing.Size(210, 20)
		Me.chkConvert_SaveSheetsToIndividualPDF.TabIndex = 2
		Me.chkConvert_SaveSheetsToIndividualPDF.Text = "One PDF per sheet"
		Me.chkConvert_SaveSheetsToIndividualPDF.UseVisualStyleBackColor = True
		'
		'chkExport_ToDWG
		'
		Me.chkExport_ToDWG.Location = New System.Drawing.Point(10, 90)
		Me.chkExport_ToDWG.Name = "chkExport_ToDWG"
		Me.chkExport_ToDWG.Size = New System.Drawing.Size(210, 20)
		Me.chkExport_ToDWG.TabIndex = 3
		Me.chkExport_ToDWG.Text = "DWG"
		Me.chkExport_ToDWG.UseVisualStyleBackColor = True
		'
		'chkExport_ToDWG_Scale1To1
		'
		Me.chkExport_ToDWG_Scale1To1.Location = New System.Drawing.Point(10, 114)
		Me.chkExport_ToDWG_Scale1To1.Name = "chkExport_ToDWG_Scale1To1"
		Me.chkExport_ToDWG_Scale1To1.Size = New System.Drawing.Size(210, 20)
		Me.chkExport_ToDWG_Scale1To1.TabIndex = 4
		Me.chkExport_ToDWG_Scale1To1.Text = "DWG at scale 1:1"
		Me.chkExport_ToDWG_Scale1To1.UseVisualStyleBackColor = True
		'
		'chkSaveToDXF
		'
		Me.chkSaveToDXF.Location = New System.Drawing.Point(10, 138)
		Me.chkSaveToDXF.Name = "chkSaveToDXF"
		Me.chkSaveToDXF.Size = New System.Drawing.Size(210, 20)
		Me.chkSaveToDXF.TabIndex = 5
		Me.chkSaveToDXF.Text = "DXF"
		Me.chkSaveToDXF.UseVisualStyleBackColor = True
		'
		'chkSaveToeDrawings
		'
		Me.chkSaveToeDrawings.Location = New System.Drawing.Point(10, 162)
		Me.chkSaveToeDrawings.Name = "chkSaveToeDrawings"
		Me.chkSaveToeDrawings.Size = New System.Drawing.Size(210, 20)
		Me.chkSaveToeDrawings.TabIndex = 6
		Me.chkSaveToeDrawings.Text = "eDrawings"
		Me.chkSaveToeDrawings.UseVisualStyleBackColor = True
		'
		'chkSaveToIGES
		'
		Me.chkSaveToIGES.Location = New System.Drawing.Point(300, 18)
		Me.chkSaveToIGES.Name = "chkSaveToIGES"
		Me.chkSaveToIGES.Size = New System.Drawing.Size(210, 20)
		Me.chkSaveToIGES.TabIndex = 7
		Me.chkSaveToIGES.Text = "IGES"
		Me.chkSaveToIGES.UseVisualStyleBackColor = True
		'
		'chkSaveToJPG
		'
		Me.chkSaveToJPG.Location = New System.Drawing.Point(300, 42)
		Me.chkSaveToJPG.Name = "chkSaveToJPG"
		Me.chkSaveToJPG.Size = New System.Drawing.Size(210, 20)
		Me.chkSaveToJPG.TabIndex = 8
		Me.chkSaveToJPG.Text = "JPG"
		Me.chkSaveToJPG.UseVisualStyleBackColor = True
		'
		'chkSaveToSTEP
		'
		Me.chkSaveToSTEP.Location = New System.Drawing.Point(300, 66)
		Me.chkSaveToSTEP.Name = "chkSaveToSTEP"
		Me.chkSaveToSTEP.Size = New System.Drawing.Size(210, 20)
		Me.chkSaveToSTEP.TabIndex = 9
		Me.chkSaveToSTEP.Text = "STEP"
		Me.chkSaveToSTEP.UseVisualStyleBackColor = True
		'
		'chkSaveToSTL
		'
		Me.chkSaveToSTL.Location = New System.Drawing.Point(300, 90)
		Me.chkSaveToSTL.Name = "chkSaveToSTL"
		Me.chkSaveToSTL.Size = New System.Drawing.Size(210, 20)
		Me.chkSaveToSTL.TabIndex = 10
		Me.chkSaveToSTL.Text = "STL"
		Me.chkSaveToSTL.UseVisualStyleBackColor = True
		'
		'chkSaveToTIF
		'
		Me.chkSaveToTIF.Location = New System.Drawing.Point(300, 114)
		Me.chkSaveToTIF.Name = "chkSaveToTIF"
		Me.chkSaveToTIF.Size = New System.Drawing.Size(210, 20)
		Me.chkSaveToTIF.TabIndex = 11
		Me.chkSaveToTIF.Text = "TIF"
		Me.chkSaveToTIF.UseVisualStyleBackColor = True
		'
		'chkSaveToCATIA
		'
		Me.chkSaveToCATIA.Location = New System.Drawing.Point(300, 138)
		Me.chkSaveToCATIA.Name = "chkSaveToCATIA"
		Me.chkSaveToCATIA.Size = New System.Drawing.Size(210, 20)
		Me.chkSaveToCATIA.TabIndex = 12
		Me.chkSaveToCATIA.Text = "CATIA"
		Me.chkSaveToCATIA.UseVisualStyleBackColor = True
		'
		'GroupBox12
		'
		Me.GroupBox12.Controls.Add(Me.radUseInitialFileLocationConvertion)
		Me.GroupBox12.Controls.Add(Me.radUseFolderConvertion)
		Me.GroupBox12.Controls.Add(Me.txtConvertedFileLocation)
		Me.GroupBox12.Controls.Add(Me.btnSelectConvertedFileLocation)
		Me.GroupBox12.Location = New System.Drawing.Point(6, 208)
		Me.GroupBox12.Name = "GroupBox12"
		Me.GroupBox12.Size = New System.Drawing.Size(580, 96)
		Me.GroupBox12.TabIndex = 1
		Me.GroupBox12.Text = "Converted File Location"
		'
		'radUseInitialFileLocationConvertion
		'
		Me.radUseInitialFileLocationConvertion.Checked = True
		Me.radUseInitialFileLocationConvertion.Location = New System.Drawing.Point(10, 18)
		Me.radUseInitialFileLocationConvertion.Name = "radUseInitialFileLocationConvertion"
		Me.radUseInitialFileLocationConvertion.Size = New System.Drawing.Size(300, 20)
		Me.radUseInitialFileLocationConvertion.TabIndex = 0
		Me.radUseInitialFileLocationConvertion.Text = "Initial file location"
		Me.radUseInitialFileLocationConvertion.UseVisualStyleBackColor = True
		'
		'radUseFolderConvertion
		'
		Me.radUseFolderConvertion.Location = New System.Drawing.Point(10, 42)
		Me.radUseFolderConvertion.Name = "radUseFolderConvertion"
		Me.radUseFolderConvertion.Size = New System.Drawing.Size(300, 20)
		Me.radUseFolderConvertion.TabIndex = 1
		Me.radUseFolderConvertion.Text = "Use this folder:"
		Me.radUseFolderConvertion.UseVisualStyleBackColor = True
		'
		'txtConvertedFileLocation
		'
		Me.txtConvertedFileLocation.Location = New System.Drawing.Point(10, 66)
		Me.txtConvertedFileLocation.Name = "txtConvertedFileLocation"
		Me.txtConvertedFileLocation.Size = New System.Drawing.Size(470, 20)
		Me.txtConvertedFileLocation.TabIndex = 2
		'
		'btnSelectConvertedFileLocation
		'
		Me.btnSelectConvertedFileLocation.Location = New System.Drawing.Point(486, 64)
		Me.btnSelectConvertedFileLocation.Name = "btnSelectConvertedFileLocation"
		Me.btnSelectConvertedFileLocation.Size = New System.Drawing.Size(84, 24)
		Me.btnSelectConvertedFileLocation.TabIndex = 3
		Me.btnSelectConvertedFileLocation.Text = "Browse..."
		Me.btnSelectConvertedFileLocation.UseVisualStyleBackColor = True
		'
		'TabPage8
		'
		Me.TabPage8.Controls.Add(Me.GroupBox5)
		Me.TabPage8.Controls.Add(Me.GroupBox1)
		Me.TabPage8.Name = "TabPage8"
		Me.TabPage8.TabIndex = 2
		Me.TabPage8.Text = "Zip"
		'
		'GroupBox5
		'
		Me.GroupBox5.Controls.Add(Me.radUseThisName)
		Me.GroupBox5.Controls.Add(Me.txtZipFileName)
		Me.GroupBox5.Controls.Add(Me.radZipFilesIndividually)
		Me.GroupBox5.Location = New System.Drawing.Point(6, 6)
		Me.GroupBox5.Name = "GroupBox5"
		Me.GroupBox5.Size = New System.Drawing.Size(580, 72)
		Me.GroupBox5.TabIndex = 0
		Me.GroupBox5.Text = "Zip Files"
		'
		'radUseThisName
		'
		Me.radUseThisName.Checked = True
		Me.radUseThisName.Location = New System.Drawing.Point(10, 18)
		Me.radUseThisName.Name = "radUseThisName"
		Me.radUseThisName.Size = New System.Drawing.Size(160, 20)
		Me.radUseThisName.TabIndex = 0
		Me.radUseThisName.Text = "One zip file named:"
		Me.radUseThisName.UseVisualStyleBackColor = True
		'
		'txtZipFileName
		'
		Me.txtZipFileName.Location = New System.Drawing.Point(176, 17)
		Me.txtZipFileName.Name = "txtZipFileName"
		Me.txtZipFileName.Size = New System.Drawing.Size(394, 20)
		Me.txtZipFileName.TabIndex = 1
		'
		'radZipFilesIndividually
		'
		Me.radZipFilesIndividually.Location = New System.Drawing.Point(10, 44)
		Me.radZipFilesIndividually.Name = "radZipFilesIndividually"
		Me.radZipFilesIndividually.Size = New System.Drawing.Size(300, 20)
		Me.radZipFilesIndividually.TabIndex = 2
		Me.radZipFilesIndividually.Text = "One zip file per document"
		Me.radZipFilesIndividually.UseVisualStyleBackColor = True
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.txtZipFileLocation)
		Me.GroupBox1.Controls.Add(Me.btnSelectZipFileLocation)
		Me.GroupBox1.Location = New System.Drawing.Point(6, 84)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(580, 52)
		Me.GroupBox1.TabIndex = 1
		Me.GroupBox1.Text = "Zip File Location"
		'
		'txtZipFileLocation
		'
		Me.txtZipFileLocation.Location = New System.Drawing.Point(10, 20)
		Me.txtZipFileLocation.Name = "txtZipFileLocation"
		Me.txtZipFileLocation.Size = New System.Drawing.Size(470, 20)
		Me.txtZipFileLocation.TabIndex = 0
		'
		'btnSelectZipFileLocation
		'
		Me.btnSelectZipFileLocation.Location = New System.Drawing.Point(486, 18)
		Me.btnSelectZipFileLocation.Name = "btnSelectZipFileLocation"
		Me.btnSelectZipFileLocation.Size = New System.Drawing.Size(84, 24)
		Me.btnSelectZipFileLocation.TabIndex = 1
		Me.btnSelectZipFileLocation.Text = "Browse..."
		Me.btnSelectZipFileLocation.UseVisualStyleBackColor = True
		'
		'TabPage20
		'
		Me.TabPage20.Controls.Add(Me.GroupBox33)
		Me.TabPage20.Controls.Add(Me.grpReplace_Text__1Pair)
		Me.TabPage20.Controls.Add(Me.grpReplace_Text__Multiple_Pairs)
		Me.TabPage20.Controls.Add(Me.GroupBox32)
		Me.TabPage20.Controls.Add(Me.GroupBox31)
		Me.TabPage20.Name = "TabPage20"
		Me.TabPage20.TabIndex = 3
		Me.TabPage20.Text = "Replace Text"
		'
		'GroupBox33
		'
		Me.GroupBox33.Controls.Add(Me.radReplace_Text__1Pair)
		Me.GroupBox33.Controls.Add(Me.radReplace_Text__Multiple_Pairs)
		Me.GroupBox33.Location = New System.Drawing.Point(6, 6)
		Me.GroupBox33.Name = "GroupBox33"
		Me.GroupBox33.Size = New System.Drawing.Size(580, 48)
		Me.GroupBox33.TabIndex = 0
		Me.GroupBox33.Text = "Text Pairs"
		'
		'radReplace_Text__1Pair
		'
		Me.radReplace_Text__1Pair.Checked = True
		Me.radReplace_Text__1Pair.Location = New System.Drawing.Point(10, 18)
		Me.radReplace_Text__1Pair.Name = "radReplace_Text__1Pair"
		Me.radReplace_Text__1Pair.Size = New System.Drawing.Size(150, 20)
		Me.radReplace_Text__1Pair.TabIndex = 0
		Me.radReplace_Text__1Pair.Text = "One pair"
		Me.radReplace_Text__1Pair.UseVisualStyleBackColor = True
		'
		'radReplace_Text__Multiple_Pairs
		'
		Me.radReplace_Text__Multiple_Pairs.Location = New System.Drawing.Point(170, 18)
		Me.radReplace_Text__Multiple_Pairs.Name = "radReplace_Text__Multiple_Pairs"
		Me.radReplace_Text__Multiple_Pairs.Size = New System.Drawing.Size(280, 20)
		Me.radReplace_Text__Multiple_Pairs.TabIndex = 1
		Me.radReplace_Text__Multiple_Pairs.Text = "Pairs from an Excel file"
		Me.radReplace_Text__Multiple_Pairs.UseVisualStyleBackColor = True
		'
		'grpReplace_Text__1Pair
		'
		Me.grpReplace_Text__1Pair.Controls.Add(Me.Label39)
		Me.grpReplace_Text__1Pair.Controls.Add(Me.txtFindText)
		Me.grpReplace_Text__1Pair.Controls.Add(Me.Label40)
		Me.grpReplace_Text__1Pair.Controls.Add(Me.txtReplaceText)
		Me.grpReplace_Text__1Pair.Location = New System.Drawing.Point(6, 60)
		Me.grpReplace_Text__1Pair.Name = "grpReplace_Text__1Pair"
		Me.grpReplace_Text__1Pair.Size = New System.Drawing.Size(580, 76)
		Me.grpReplace_Text__1Pair.TabIndex = 1
		Me.grpReplace_Text__1Pair.Text = "One Pair"
		'
		'Label39
		'
		Me.Label39.Location = New System.Drawing.Point(10, 22)
		Me.Label39.Name = "Label39"
		Me.Label39.Size = New System.Drawing.Size(90, 20)
		Me.Label39.TabIndex = 0
		Me.Label39.Text = "Find text:"
		'
		'txtFindText
		'
		Me.txtFindText.Location = New System.Drawing.Point(100, 19)
		Me.txtFindText.Name = "txtFindText"
		Me.txtFindText.Size = New System.Drawing.Size(470, 20)
		Me.txtFindText.TabIndex = 1
		'
		'Label40
		'
		Me.Label40.Location = New System.Drawing.Point(10, 48)
		Me.Label40.Name = "Label40"
		Me.Label40.Size = New System.Drawing.Size(90, 20)
		Me.Label40.TabIndex = 2
		Me.Label40.Text = "Replace with:"
		'
		'txtReplaceText
		'
		Me.txtReplaceText.Location = New System.Drawing.Point(100, 45)
		Me.txtReplaceText.Name = "txtReplaceText"
		Me.txtReplaceText.Size = New System.Drawing.Size(470, 20)
		Me.txtReplaceText.TabIndex = 3
		'
		'grpReplace_Text__Multiple_Pairs
		'
		Me.grpReplace_Text__Multiple_Pairs.Controls.Add(Me.txtReplace_Text__Select_Source_ExcelFile)
		Me.grpReplace_Text__Multiple_Pairs.Controls.Add(Me.btnReplace_Text__Select_Source_ExcelFile)
		Me.grpReplace_Text__Multiple_Pairs.Controls.Add(Me.Label33)
		Me.grpReplace_Text__Multiple_Pairs.Controls.Add(Me.txtReplace_Text__SheetNumber)
		Me.grpReplace_Text__Multiple_Pairs.Controls.Add(Me.Label36)
		Me.grpReplace_Text__Multiple_Pairs.Controls.Add(Me.txtReplace_Text__FindTextColumn)
		Me.grpReplace_Text__Multiple_Pairs.Controls.Add(Me.Label37)
		Me.grpReplace_Text__Multiple_Pairs.Controls.Add(Me.txtReplace_Text__ReplaceTextColumn)
		Me.grpReplace_Text__Multiple_Pairs.Controls.Add(Me.Label38)
		Me.grpReplace_Text__Multiple_Pairs.Controls.Add(Me.txtReplace_Text__StartAtRow)
		Me.grpReplace_Text__Multiple_Pairs.Location = New System.Drawing.Point(6, 142)
		Me.grpReplace_Text__Multiple_Pairs.Name = "grpReplace_Text__Multiple_Pairs"
		Me.grpReplace_Text__Multiple_Pairs.Size = New System.Drawing.Size(580, 156)
		Me.grpReplace_Text__Multiple_Pairs.TabIndex = 2
		Me.grpReplace_Text__Multiple_Pairs.Text = "Pairs from Excel"
		'
		'txtReplace_Text__Select_Source_ExcelFile
		'
		Me.txtReplace_Text__Select_Source_ExcelFile.Location = New System.Drawing.Point(10, 20)
		Me.txtReplace_Text__Select_Source_ExcelFile.Name = "txtReplace_Text__Select_Source_ExcelFile"
		Me.txtReplace_Text__Select_Source_ExcelFile.Size = New System.Drawing.Size(470, 20)
		Me.txtReplace_Text__Select_Source_ExcelFile.TabIndex = 0
		'
		'btnReplace_Text__Select_Source_ExcelFile
		'
		Me.btnReplace_Text__Select_Source_ExcelFile.Location = New System.Drawing.Point(486, 18)
		Me.btnReplace_Text__Select_Source_ExcelFile.Name = "btnReplace_Text__Select_Source_ExcelFile"
		Me.btnReplace_Text__Select_Source_ExcelFile.Size = New System.Drawing.Size(84, 24)
		Me.btnReplace_Text__Select_Source_ExcelFile.TabIndex = 1
		Me.btnReplace_Text__Select_Source_ExcelFile.Text = "Browse..."
		Me.btnReplace_Text__Select_Source_ExcelFile.UseVisualStyleBackColor = True
		'
		'Label33
		'
		Me.Label33.Location = New System.Drawing.Point(10, 53)
		Me.Label33.Name = "Label33"
		Me.Label33.Size = New System.Drawing.Size(126, 20)
		Me.Label33.TabIndex = 2
		Me.Label33.Text = "Sheet Number:"
		'
		'txtReplace_Text__SheetNumber
		'
		Me.txtReplace_Text__SheetNumber.Location = New System.Drawing.Point(140, 50)
		Me.txtReplace_Text__SheetNumber.Name = "txtReplace_Text__SheetNumber"
		Me.txtReplace_Text__SheetNumber.Size = New System.Drawing.Size(60, 20)
		Me.txtReplace_Text__SheetNumber.TabIndex = 3
		Me.txtReplace_Text__SheetNumber.Text = "1"
		'
		'Label36
		'
		Me.Label36.Location = New System.Drawing.Point(10, 79)
		Me.Label36.Name = "Label36"
		Me.Label36.Size = New System.Drawing.Size(126, 20)
		Me.Label36.TabIndex = 4
		Me.Label36.Text = "Find Text Column:"
		'
		'txtReplace_Text__FindTextColumn
		'
		Me.txtReplace_Text__FindTextColumn.Location = New System.Drawing.Point(140, 76)
		Me.txtReplace_Text__FindTextColumn.Name = "txtReplace_Text__FindTextColumn"
		Me.txtReplace_Text__FindTextColumn.Size = New System.Drawing.Size(60, 20)
		Me.txtReplace_Text__FindTextColumn.TabIndex = 5
		Me.txtReplace_Text__FindTextColumn.Text = "A"
		'
		'Label37
		'
		Me.Label37.Location = New System.Drawing.Point(10, 105)
		Me.Label37.Name = "Label37"
		Me.Label37.Size = New System.Drawing.Size(126, 20)
		Me.Label37.TabIndex = 6
		Me.Label37.Text = "Replace with Column:"
		'
		'txtReplace_Text__ReplaceTextColumn
		'
		Me.txtReplace_Text__ReplaceTextColumn.Location = New System.Drawing.Point(140, 102)
		Me.txtReplace_Text__ReplaceTextColumn.Name = "txtReplace_Text__ReplaceTextColumn"
		Me.txtReplace_Text__ReplaceTextColumn.Size = New System.Drawing.Size(60, 20)
		Me.txtReplace_Text__ReplaceTextColumn.TabIndex = 7
		Me.txtReplace_Text__ReplaceTextColumn.Text = "B"
		'
		'Label38
		'
		Me.Label38.Location = New System.Drawing.Point(10, 131)
		Me.Label38.Name = "Label38"
		Me.Label38.Size = New System.Drawing.Size(126, 20)
		Me.Label38.TabIndex = 8
		Me.Label38.Text = "Start at Row:"
		'
		'txtReplace_Text__StartAtRow
		'
		Me.txtReplace_Text__StartAtRow.Location = New System.Drawing.Point(140, 128)
		Me.txtReplace_Text__StartAtRow.Name = "txtReplace_Text__StartAtRow"
		Me.txtReplace_Text__StartAtRow.Size = New System.Drawing.Size(60, 20)
		Me.txtReplace_Text__StartAtRow.TabIndex = 9
		Me.txtReplace_Text__StartAtRow.Text = "1"
		'
		'GroupBox32
		'
		Me.GroupBox32.Controls.Add(Me.radReplace_Text__Preview)
		Me.GroupBox32.Controls.Add(Me.radReplace_Text__Replace)
		Me.GroupBox32.Location = New System.Drawing.Point(6, 304)
		Me.GroupBox32.Name = "GroupBox32"
		Me.GroupBox32.Size = New System.Drawing.Size(285, 48)
		Me.GroupBox32.TabIndex = 3
		Me.GroupBox32.Text = "Mode"
		'
		'radReplace_Text__Preview
		'
		Me.radReplace_Text__Preview.Checked = True
		Me.radReplace_Text__Preview.Location = New System.Drawing.Point(10, 18)
		Me.radReplace_Text__Preview.Name = "radReplace_Text__Preview"
		Me.radReplace_Text__Preview.Size = New System.Drawing.Size(100, 20)
		Me.radReplace_Text__Preview.TabIndex = 0
		Me.radReplace_Text__Preview.Text = "Preview"
		Me.radReplace_Text__Preview.UseVisualStyleBackColor = True
		'
		'radReplace_Text__Replace
		'
		Me.radReplace_Text__Replace.Location = New System.Drawing.Point(120, 18)
		Me.radReplace_Text__Replace.Name = "radReplace_Text__Replace"
		Me.radReplace_Text__Replace.Size = New System.Drawing.Size(100, 20)
		Me.radReplace_Text__Replace.TabIndex = 1
		Me.radReplace_Text__Replace.Text = "Replace"
		Me.radReplace_Text__Replace.UseVisualStyleBackColor = True
		'
		'GroupBox31
		'
		Me.GroupBox31.Controls.Add(Me.chkReplace_Text__CaseSensitive)
		Me.GroupBox31.Location = New System.Drawing.Point(297, 304)
		Me.GroupBox31.Name = "GroupBox31"
		Me.GroupBox31.Size = New System.Drawing.Size(285, 48)
		Me.GroupBox31.TabIndex = 4
		Me.GroupBox31.Text = "Options"
		'
		'chkReplace_Text__CaseSensitive
		'
		Me.chkReplace_Text__CaseSensitive.Location = New System.Drawing.Point(10, 18)
		Me.chkReplace_Text__CaseSensitive.Name = "chkReplace_Text__CaseSensitive"
		Me.chkReplace_Text__CaseSensitive.Size = New System.Drawing.Size(200, 20)
		Me.chkReplace_Text__CaseSensitive.TabIndex = 0
		Me.chkReplace_Text__CaseSensitive.Text = "Case sensitive"
		Me.chkReplace_Text__CaseSensitive.UseVisualStyleBackColor = True
		'
		'TabPage11
		'
		Me.TabPage11.Controls.Add(Me.GroupBox15)
		Me.TabPage11.Controls.Add(Me.GroupBox14)
		Me.TabPage11.Controls.Add(Me.GroupBox16)
		Me.TabPage11.Name = "TabPage11"
		Me.TabPage11.TabIndex = 4
		Me.TabPage11.Text = "Export Flat Pattern"
		'
		'GroupBox15
		'
		Me.GroupBox15.Controls.Add(Me.chkExportFlatPatternDWG)
		Me.GroupBox15.Controls.Add(Me.chkExportFlatPatternDXF)
		Me.GroupBox15.Location = New System.Drawing.Point(6, 6)
		Me.GroupBox15.Name = "GroupBox15"
		Me.GroupBox15.Size = New System.Drawing.Size(580, 48)
		Me.GroupBox15.TabIndex = 0
		Me.GroupBox15.Text = "File Type"
		'
		'chkExportFlatPatternDWG
		'
		Me.chkExportFlatPatternDWG.Location = New System.Drawing.Point(10, 18)
		Me.chkExportFlatPatternDWG.Name = "chkExportFlatPatternDWG"
		Me.chkExportFlatPatternDWG.Size = New System.Drawing.Size(100, 20)
		Me.chkExportFlatPatternDWG.TabIndex = 0
		Me.chkExportFlatPatternDWG.Text = "DWG"
		Me.chkExportFlatPatternDWG.UseVisualStyleBackColor = True
		'
		'chkExportFlatPatternDXF
		'
		Me.chkExportFlatPatternDXF.Location = New System.Drawing.Point(120, 18)
		Me.chkExportFlatPatternDXF.Name = "chkExportFlatPatternDXF"
		Me.chkExportFlatPatternDXF.Size = New System.Drawing.Size(100, 20)
		Me.chkExportFlatPatternDXF.TabIndex = 1
		Me.chkExportFlatPatternDXF.Text = "DXF"
		Me.chkExportFlatPatternDXF.UseVisualStyleBackColor = True
		'
		'GroupBox14
		'
		Me.GroupBox14.Controls.Add(Me.radExportFlatPatternUseInitialSolidWorksFileLoc)
		Me.GroupBox14.Controls.Add(Me.radExportFlatPatternUseFolder)
		Me.GroupBox14.Controls.Add(Me.txtExportFlatPatternUseFolder)
		Me.GroupBox14.Controls.Add(Me.btnExportFlatPatternUseFolder)
		Me.GroupBox14.Location = New System.Drawing.Point(6, 60)
		Me.GroupBox14.Name = "GroupBox14"
		Me.GroupBox14.Size = New System.Drawing.Size(580, 96)
		Me.GroupBox14.TabIndex = 1
		Me.GroupBox14.Text = "Exported File Location"
		'
		'radExportFlatPatternUseInitialSolidWorksFileLoc
		'
		Me.radExportFlatPatternUseInitialSolidWorksFileLoc.Checked = True
		Me.radExportFlatPatternUseInitialSolidWorksFileLoc.Location = New System.Drawing.Point(10, 18)
		Me.radExportFlatPatternUseInitialSolidWorksFileLoc.Name = "radExportFlatPatternUseInitialSolidWorksFileLoc"
		Me.radExportFlatPatternUseInitialSolidWorksFileLoc.Size = New System.Drawing.Size(300, 20)
		Me.radExportFlatPatternUseInitialSolidWorksFileLoc.TabIndex = 0
		Me.radExportFlatPatternUseInitialSolidWorksFileLoc.Text = "Initial file location"
		Me.radExportFlatPatternUseInitialSolidWorksFileLoc.UseVisualStyleBackColor = True
		'
		'radExportFlatPatternUseFolder
		'
		Me.radExportFlatPatternUseFolder.Location = New System.Drawing.Point(10, 42)
		Me.radExportFlatPatternUseFolder.Name = "radExportFlatPatternUseFolder"
		Me.radExportFlatPatternUseFolder.Size = New System.Drawing.Size(300, 20)
		Me.radExportFlatPatternUseFolder.TabIndex = 1
		Me.radExportFlatPatternUseFolder.Text = "Use this folder:"
		Me.radExportFlatPatternUseFolder.UseVisualStyleBackColor = True
		'
		'txtExportFlatPatternUseFolder
		'
		Me.txtExportFlatPatternUseFolder.Location = New System.Drawing.Point(10, 66)
		Me.txtExportFlatPatternUseFolder.Name = "txtExportFlatPatternUseFolder"
		Me.txtExportFlatPatternUseFolder.Size = New System.Drawing.Size(470, 20)
		Me.txtExportFlatPatternUseFolder.TabIndex = 2
		'
		'btnExportFlatPatternUseFolder
		'
		Me.btnExportFlatPatternUseFolder.Location = New System.Drawing.Point(486, 64)
		Me.btnExportFlatPatternUseFolder.Name = "btnExportFlatPatternUseFolder"
		Me.btnExportFlatPatternUseFolder.Size = New System.Drawing.Size(84, 24)
		Me.btnExportFlatPatternUseFolder.TabIndex = 3
		Me.btnExportFlatPatternUseFolder.Text = "Browse..."
		Me.btnExportFlatPatternUseFolder.UseVisualStyleBackColor = True
		'
		'GroupBox16
		'
		Me.GroupBox16.Controls.Add(Me.chkRemoveBendLines)
		Me.GroupBox16.Controls.Add(Me.chkAddSheetmetalThicknessSufix)
		Me.GroupBox16.Controls.Add(Me.chkConfigNameSufix)
		Me.GroupBox16.Location = New System.Drawing.Point(6, 162)
		Me.GroupBox16.Name = "GroupBox16"
		Me.GroupBox16.Size = New System.Drawing.Size(580, 96)
		Me.GroupBox16.TabIndex = 2
		Me.GroupBox16.Text = "Options"
		'
		'chkRemoveBendLines
		'
		Me.chkRemoveBendLines.Location = New System.Drawing.Point(10, 18)
		Me.chkRemoveBendLines.Name = "chkRemoveBendLines"
		Me.chkRemoveBendLines.Size = New System.Drawing.Size(440, 20)
		Me.chkRemoveBendLines.TabIndex = 0
		Me.chkRemoveBendLines.Text = "Remove bend lines"
		Me.chkRemoveBendLines.UseVisualStyleBackColor = True
		'
		'chkAddSheetmetalThicknessSufix
		'
		Me.chkAddSheetmetalThicknessSufix.Location = New System.Drawing.Point(10, 42)
		Me.chkAddSheetmetalThicknessSufix.Name = "chkAddSheetmetalThicknessSufix"
		Me.chkAddSheetmetalThicknessSufix.Size = New System.Drawing.Size(440, 20)
		Me.chkAddSheetmetalThicknessSufix.TabIndex = 1
		Me.chkAddSheetmetalThicknessSufix.Text = "Add the sheet metal thickness as suffix"
		Me.chkAddSheetmetalThicknessSufix.UseVisualStyleBackColor = True
		'
		'chkConfigNameSufix
		'
		Me.chkConfigNameSufix.Location = New System.Drawing.Point(10, 66)
		Me.chkConfigNameSufix.Name = "chkConfigNameSufix"
		Me.chkConfigNameSufix.Size = New System.Drawing.Size(440, 20)
		Me.chkConfigNameSufix.TabIndex = 2
		Me.chkConfigNameSufix.Text = "Add the configuration name as suffix"
		Me.chkConfigNameSufix.UseVisualStyleBackColor = True
		'
		'TabPage12
		'
		Me.TabPage12.Controls.Add(Me.GroupBox18)
		Me.TabPage12.Controls.Add(Me.GroupBox19)
		Me.TabPage12.Controls.Add(Me.GroupBox17)
		Me.TabPage12.Name = "TabPage12"
		Me.TabPage12.TabIndex = 5
		Me.TabPage12.Text = "Save Config. As Files"
		'
		'GroupBox18
		'
		Me.GroupBox18.Controls.Add(Me.chkProEConfigToProEPart)
		Me.GroupBox18.Controls.Add(Me.chkConfigToACIS)
		Me.GroupBox18.Controls.Add(Me.chkConfigToCGR)
		Me.GroupBox18.Controls.Add(Me.chkConfigToeDrawing)
		Me.GroupBox18.Controls.Add(Me.chkConfigToIGES)
		Me.GroupBox18.Controls.Add(Me.chkConfigToJPEG)
		Me.GroupBox18.Controls.Add(Me.chkConfigToParasolid)
		Me.GroupBox18.Controls.Add(Me.chkConfigToSTEP)
		Me.GroupBox18.Controls.Add(Me.chkConfigToSTL)
		Me.GroupBox18.Controls.Add(Me.chkConfigToTif)
		Me.GroupBox18.Controls.Add(Me.chkConfigToVRML)
		Me.GroupBox18.Location = New System.Drawing.Point(6, 6)
		Me.GroupBox18.Name = "GroupBox18"
		Me.GroupBox18.Size = New System.Drawing.Size(580, 168)
		Me.GroupBox18.TabIndex = 0
		Me.GroupBox18.Text = "Save Each Configuration As"
		'
		'chkProEConfigToProEPart
		'
		Me.chkProEConfigToProEPart.Location = New System.Drawing.Point(10, 18)
		Me.chkProEConfigToProEPart.Name = "chkProEConfigToProEPart"
		Me.chkProEConfigToProEPart.Size = New System.Drawing.Size(210, 20)
		Me.chkProEConfigToProEPart.TabIndex = 0
		Me.chkProEConfigToProEPart.Text = "Part"
		Me.chkProEConfigToProEPart.UseVisualStyleBackColor = True
		'
		'chkConfigToACIS
		'
		Me.chkConfigToACIS.Location = New System.Drawing.Point(10, 42)
		Me.chkConfigToACIS.Name = "chkConfigToACIS"
		Me.chkConfigToACIS.Size = New System.Drawing.Size(210, 20)
		Me.chkConfigToACIS.TabIndex = 1
		Me.chkConfigToACIS.Text = "ACIS"
		Me.chkConfigToACIS.UseVisualStyleBackColor = True
		'
		'chkConfigToCGR
		'
		Me.chkConfigToCGR.Location = New System.Drawing.Point(10, 66)
		Me.chkConfigToCGR.Name = "chkConfigToCGR"
		Me.chkConfigToCGR.Size = New System.Drawing.Size(210, 20)
		Me.chkConfigToCGR.TabIndex = 2
		Me.chkConfigToCGR.Text = "CGR"
		Me.chkConfigToCGR.UseVisualStyleBackColor = True
		'
		'chkConfigToeDrawing
		'
		Me.chkConfigToeDrawing.Location = New System.Drawing.Point(10, 90)
		Me.chkConfigToeDrawing.Name = "chkConfigToeDrawing"
		Me.chkConfigToeDrawing.Size = New System.Drawing.Size(210, 20)
		Me.chkConfigToeDrawing.TabIndex = 3
		Me.chkConfigToeDrawing.Text = "eDrawings"
		Me.chkConfigToeDrawing.UseVisualStyleBackColor = True
		'
		'chkConfigToIGES
		'
		Me.chkConfigToIGES.Location = New System.Drawing.Point(10, 114)
		Me.chkConfigToIGES.Name = "chkConfigToIGES"
		Me.chkConfigToIGES.Size = New System.Drawing.Size(210, 20)
		Me.chkConfigToIGES.TabIndex = 4
		Me.chkConfigToIGES.Text = "IGES"
		Me.chkConfigToIGES.UseVisualStyleBackColor = True
		'
		'chkConfigToJPEG
		'
		Me.chkConfigToJPEG.Location = New System.Drawing.Point(10, 138)
		Me.chkConfigToJPEG.Name = "chkConfigToJPEG"
		Me.chkConfigToJPEG.Size = New System.Drawing.Size(210, 20)
		Me.chkConfigToJPEG.TabIndex = 5
		Me.chkConfigToJPEG.Text = "JPEG"
		Me.chkConfigToJPEG.UseVisualStyleBackColor = True
		'
		'chkConfigToParasolid
		'
		Me.chkConfigToParasolid.Location = New System.Drawing.Point(300, 18)
		Me.chkConfigToParasolid.Name = "chkConfigToParasolid"
		Me.chkConfigToParasolid.Size = New System.Drawing.Size(210, 20)
		Me.chkConfigToParasolid.TabIndex = 6
		Me.chkConfigToParasolid.Text = "Parasolid"
		Me.chkConfigToParasolid.UseVisualStyleBackColor = True
		'
		'chkConfigToSTEP
		'
		Me.chkConfigToSTEP.Location = New System.Drawing.Point(300, 42)
		Me.chkConfigToSTEP.Name = "chkConfigToSTEP"
		Me.chkConfigToSTEP.Size = New System.Drawing.Size(210, 20)
		Me.chkConfigToSTEP.TabIndex = 7
		Me.chkConfigToSTEP.Text = "STEP"
		Me.chkConfigToSTEP.UseVisualStyleBackColor = True
		'
		'chkConfigToSTL
		'
		Me.chkConfigToSTL.Location = New System.Drawing.Point(300, 66)
		Me.chkConfigToSTL.Name = "chkConfigToSTL"
		Me.chkConfigToSTL.Size = New System.Drawing.Size(210, 20)
		Me.chkConfigToSTL.TabIndex = 8
		Me.chkConfigToSTL.Text = "STL"
		Me.chkConfigToSTL.UseVisualStyleBackColor = True
		'
		'chkConfigToTif
		'
		Me.chkConfigToTif.Location = New System.Drawing.Point(300, 90)
		Me.chkConfigToTif.Name = "chkConfigToTif"
		Me.chkConfigToTif.Size = New System.Drawing.Size(210, 20)
		Me.chkConfigToTif.TabIndex = 9
		Me.chkConfigToTif.Text = "TIF"
		Me.chkConfigToTif.UseVisualStyleBackColor = True
		'
		'chkConfigToVRML
		'
		Me.chkConfigToVRML.Location = New System.Drawing.Point(300, 114)
		Me.chkConfigToVRML.Name = "chkConfigToVRML"
		Me.chkConfigToVRML.Size = New System.Drawing.Size(210, 20)
		Me.chkConfigToVRML.TabIndex = 10
		Me.chkConfigToVRML.Text = "VRML"
		Me.chkConfigToVRML.UseVisualStyleBackColor = True
		'
		'GroupBox19
		'
		Me.GroupBox19.Controls.Add(Me.radSaveConfig_UseInitialSWFileLoc)
		Me.GroupBox19.Controls.Add(Me.radSaveConfig_UseFolder)
		Me.GroupBox19.Controls.Add(Me.txtSaveConfig_UseFolder)
		Me.GroupBox19.Controls.Add(Me.btnSaveConfig_UseFolder)
		Me.GroupBox19.Location = New System.Drawing.Point(6, 180)
		Me.GroupBox19.Name = "GroupBox19"
		Me.GroupBox19.Size = New System.Drawing.Size(580, 96)
		Me.GroupBox19.TabIndex = 1
		Me.GroupBox19.Text = "File Location"
		'
		'radSaveConfig_UseInitialSWFileLoc
		'
		Me.radSaveConfig_UseInitialSWFileLoc.Checked = True
		Me.radSaveConfig_UseInitialSWFileLoc.Location = New System.Drawing.Point(10, 18)
		Me.radSaveConfig_UseInitialSWFileLoc.Name = "radSaveConfig_UseInitialSWFileLoc"
		Me.radSaveConfig_UseInitialSWFileLoc.Size = New System.Drawing.Size(300, 20)
		Me.radSaveConfig_UseInitialSWFileLoc.TabIndex = 0
		Me.radSaveConfig_UseInitialSWFileLoc.Text = "Initial file location"
		Me.radSaveConfig_UseInitialSWFileLoc.UseVisualStyleBackColor = True
		'
		'radSaveConfig_UseFolder
		'
		Me.radSaveConfig_UseFolder.Location = New System.Drawing.Point(10, 42)
		Me.radSaveConfig_UseFolder.Name = "radSaveConfig_UseFolder"
		Me.radSaveConfig_UseFolder.Size = New System.Drawing.Size(300, 20)
		Me.radSaveConfig_UseFolder.TabIndex = 1
		Me.radSaveConfig_UseFolder.Text = "Use this folder:"
		Me.radSaveConfig_UseFolder.UseVisualStyleBackColor = True
		'
		'txtSaveConfig_UseFolder
		'
		Me.txtSaveConfig_UseFolder.Location = New System.Drawing.Point(10, 66)
		Me.txtSaveConfig_UseFolder.Name = "txtSaveConfig_UseFolder"
		Me.txtSaveConfig_UseFolder.Size = New System.Drawing.Size(470, 20)
		Me.txtSaveConfig_UseFolder.TabIndex = 2
		'
		'btnSaveConfig_UseFolder
		'
		Me.btnSaveConfig_UseFolder.Location = New System.Drawing.Point(486, 64)
		Me.btnSaveConfig_UseFolder.Name = "btnSaveConfig_UseFolder"
		Me.btnSaveConfig_UseFolder.Size = New System.Drawing.Size(84, 24)
		Me.btnSaveConfig_UseFolder.TabIndex = 3
		Me.btnSaveConfig_UseFolder.Text = "Browse..."
		Me.btnSaveConfig_UseFolder.UseVisualStyleBackColor = True
		'
		'GroupBox17
		'
		Me.GroupBox17.Controls.Add(Me.chkSaveConfig_PrefixWithFileName)
		Me.GroupBox17.Controls.Add(Me.chkSaveConfig_DeleteDesignTable)
		Me.GroupBox17.Location = New System.Drawing.Point(6, 282)
		Me.GroupBox17.Name = "GroupBox17"
		Me.GroupBox17.Size = New System.Drawing.Size(580, 72)
		Me.GroupBox17.TabIndex = 2
		Me.GroupBox17.Text = "Options"
		'
		'chkSaveConfig_PrefixWithFileName
		'
		Me.chkSaveConfig_PrefixWithFileName.Location = New System.Drawing.Point(10, 18)
		Me.chkSaveConfig_PrefixWithFileName.Name = "chkSaveConfig_PrefixWithFileName"
		Me.chkSaveConfig_PrefixWithFileName.Size = New System.Drawing.Size(440, 20)
		Me.chkSaveConfig_PrefixWithFileName.TabIndex = 0
		Me.chkSaveConfig_PrefixWithFileName.Text = "Prefix with the file name"
		Me.chkSaveConfig_PrefixWithFileName.UseVisualStyleBackColor = True
		'
		'chkSaveConfig_DeleteDesignTable
		'
		Me.chkSaveConfig_DeleteDesignTable.Location = New System.Drawing.Point(10, 42)
		Me.chkSaveConfig_DeleteDesignTable.Name = "chkSaveConfig_DeleteDesignTable"
		Me.chkSaveConfig_DeleteDesignTable.Size = New System.Drawing.Size(440, 20)
		Me.chkSaveConfig_DeleteDesignTable.TabIndex = 1
		Me.chkSaveConfig_DeleteDesignTable.Text = "Delete the design table"
		Me.chkSaveConfig_DeleteDesignTable.UseVisualStyleBackColor = True
		'
		'TabPage17
		'
		Me.TabPage17.Controls.Add(Me.GroupBox26)
		Me.TabPage17.Controls.Add(Me.GroupBox27)
		Me.TabPage17.Name = "TabPage17"
		Me.TabPage17.TabIndex = 6
		Me.TabPage17.Text = "Save Config. As Drawings"
		'
		'GroupBox26
		'
		Me.GroupBox26.Controls.Add(Me.radSaveConfigAsDrawings_UseInitialSWFileLoc)
		Me.GroupBox26.Controls.Add(Me.radSaveConfigAsDrawings_UseFolder)
		Me.GroupBox26.Controls.Add(Me.txtSaveConfigAsDrawings_UseFolder)
		Me.GroupBox26.Controls.Add(Me.btnSaveConfigAsDrawings_UseFolder)
		Me.GroupBox26.Location = New System.Drawing.Point(6, 6)
		Me.GroupBox26.Name = "GroupBox26"
		Me.GroupBox26.Size = New System.Drawing.Size(580, 96)
		Me.GroupBox26.TabIndex = 0
		Me.GroupBox26.Text = "File Location"
		'
		'radSaveConfigAsDrawings_UseInitialSWFileLoc
		'
		Me.radSaveConfigAsDrawings_UseInitialSWFileLoc.Checked = True
		Me.radSaveConfigAsDrawings_UseInitialSWFileLoc.Location = New System.Drawing.Point(10, 18)
		Me.radSaveConfigAsDrawings_UseInitialSWFileLoc.Name = "radSaveConfigAsDrawings_UseInitialSWFileLoc"
		Me.radSaveConfigAsDrawings_UseInitialSWFileLoc.Size = New System.Drawing.Size(300, 20)
		Me.radSaveConfigAsDrawings_UseInitialSWFileLoc.TabIndex = 0
		Me.radSaveConfigAsDrawings_UseInitialSWFileLoc.Text = "Initial file location"
		Me.radSaveConfigAsDrawings_UseInitialSWFileLoc.UseVisualStyleBackColor = True
		'
		'radSaveConfigAsDrawings_UseFolder
		'
		Me.radSaveConfigAsDrawings_UseFolder.Location = New System.Drawing.Point(10, 42)
		Me.radSaveConfigAsDrawings_UseFolder.Name = "radSaveConfigAsDrawings_UseFolder"
		Me.radSaveConfigAsDrawings_UseFolder.Size = New System.Drawing.Size(300, 20)
		Me.radSaveConfigAsDrawings_UseFolder.TabIndex = 1
		Me.radSaveConfigAsDrawings_UseFolder.Text = "Use this folder:"
		Me.radSaveConfigAsDrawings_UseFolder.UseVisualStyleBackColor = True
		'
		'txtSaveConfigAsDrawings_UseFolder
		'
		Me.txtSaveConfigAsDrawings_UseFolder.Location = New System.Drawing.Point(10, 66)
		Me.txtSaveConfigAsDrawings_UseFolder.Name = "txtSaveConfigAsDrawings_UseFolder"
		Me.txtSaveConfigAsDrawings_UseFolder.Size = New System.Drawing.Size(470, 20)
		Me.txtSaveConfigAsDrawings_UseFolder.TabIndex = 2
		'
		'btnSaveConfigAsDrawings_UseFolder
		'
		Me.btnSaveConfigAsDrawings_UseFolder.Location = New System.Drawing.Point(486, 64)
		Me.btnSaveConfigAsDrawings_UseFolder.Name = "btnSaveConfigAsDrawings_UseFolder"
		Me.btnSaveConfigAsDrawings_UseFolder.Size = New System.Drawing.Size(84, 24)
		Me.btnSaveConfigAsDrawings_UseFolder.TabIndex = 3
		Me.btnSaveConfigAsDrawings_UseFolder.Text = "Browse..."
		Me.btnSaveConfigAsDrawings_UseFolder.UseVisualStyleBackColor = True
		'
		'GroupBox27
		'
		Me.GroupBox27.Controls.Add(Me.chkSaveConfigAsDrawings_PrefixWithFileName)
		Me.GroupBox27.Location = New System.Drawing.Point(6, 108)
		Me.GroupBox27.Name = "GroupBox27"
		Me.GroupBox27.Size = New System.Drawing.Size(580, 48)
		Me.GroupBox27.TabIndex = 1
		Me.GroupBox27.Text = "Options"
		'
		'chkSaveConfigAsDrawings_PrefixWithFileName
		'
		Me.chkSaveConfigAsDrawings_PrefixWithFileName.Location = New System.Drawing.Point(10, 18)
		Me.chkSaveConfigAsDrawings_PrefixWithFileName.Name = "chkSaveConfigAsDrawings_PrefixWithFileName"
		Me.chkSaveConfigAsDrawings_PrefixWithFileName.Size = New System.Drawing.Size(440, 20)
		Me.chkSaveConfigAsDrawings_PrefixWithFileName.TabIndex = 0
		Me.chkSaveConfigAsDrawings_PrefixWithFileName.Text = "Prefix with the file name"
		Me.chkSaveConfigAsDrawings_PrefixWithFileName.UseVisualStyleBackColor = True
		'
		'TabPage13
		'
		Me.TabPage13.Controls.Add(Me.GroupBox22)
		Me.TabPage13.Controls.Add(Me.GroupBox21)
		Me.TabPage13.Controls.Add(Me.GroupBox20)
		Me.TabPage13.Name = "TabPage13"
		Me.TabPage13.TabIndex = 7
		Me.TabPage13.Text = "View"
		'
		'GroupBox22
		'
		Me.GroupBox22.Controls.Add(Me.chkIso)
		Me.GroupBox22.Controls.Add(Me.chkFront)
		Me.GroupBox22.Controls.Add(Me.chkBack)
		Me.GroupBox22.Controls.Add(Me.chkLeft)
		Me.GroupBox22.Controls.Add(Me.chkRight)
		Me.GroupBox22.Controls.Add(Me.chkTop)
		Me.GroupBox22.Controls.Add(Me.chkBottom)
		Me.GroupBox22.Location = New System.Drawing.Point(6, 6)
		Me.GroupBox22.Name = "GroupBox22"
		Me.GroupBox22.Size = New System.Drawing.Size(285, 192)
		Me.GroupBox22.TabIndex = 0
		Me.GroupBox22.Text = "Views"
		'
		'chkIso
		'
		Me.chkIso.Location = New System.Drawing.Point(10, 18)
		Me.chkIso.Name = "chkIso"
		Me.chkIso.Size = New System.Drawing.Size(210, 20)
		Me.chkIso.TabIndex = 0
		Me.chkIso.Text = "Isometric"
		Me.chkIso.UseVisualStyleBackColor = True
		'
		'chkFront
		'
		Me.chkFront.Location = New System.Drawing.Point(10, 42)
		Me.chkFront.Name = "chkFront"
		Me.chkFront.Size = New System.Drawing.Size(210, 20)
		Me.chkFront.TabIndex = 1
		Me.chkFront.Text = "Front"
		Me.chkFront.UseVisualStyleBackColor = True
		'
		'chkBack
		'
		Me.chkBack.Location = New System.Drawing.Point(10, 66)
		Me.chkBack.Name = "chkBack"
		Me.chkBack.Size = New System.Drawing.Size(210, 20)
		Me.chkBack.TabIndex = 2
		Me.chkBack.Text = "Back"
		Me.chkBack.UseVisualStyleBackColor = True
		'
		'chkLeft
		'
		Me.chkLeft.Location = New System.Drawing.Point(10, 90)
		Me.chkLeft.Name = "chkLeft"
		Me.chkLeft.Size = New System.Drawing.Size(210, 20)
		Me.chkLeft.TabIndex = 3
		Me.chkLeft.Text = "Left"
		Me.chkLeft.UseVisualStyleBackColor = True
		'
		'chkRight
		'
		Me.chkRight.Location = New System.Drawing.Point(10, 114)
		Me.chkRight.Name = "chkRight"
		Me.chkRight.Size = New System.Drawing.Size(210, 20)
		Me.chkRight.TabIndex = 4
		Me.chkRight.Text = "Right"
		Me.chkRight.UseVisualStyleBackColor = True
		'
		'chkTop
		'
		Me.chkTop.Location = New System.Drawing.Point(10, 138)
		Me.chkTop.Name = "chkTop"
		Me.chkTop.Size = New System.Drawing.Size(210, 20)
		Me.chkTop.TabIndex = 5
		Me.chkTop.Text = "Top"
		Me.chkTop.UseVisualStyleBackColor = True
		'
		'chkBottom
		'
		Me.chkBottom.Location = New System.Drawing.Point(10, 162)
		Me.chkBottom.Name = "chkBottom"
		Me.chkBottom.Size = New System.Drawing.Size(210, 20)
		Me.chkBottom.TabIndex = 6
		Me.chkBottom.Text = "Bottom"
		Me.chkBottom.UseVisualStyleBackColor = True
		'
		'GroupBox21
		'
		Me.GroupBox21.Controls.Add(Me.chkView_JPEG)
		Me.GroupBox21.Controls.Add(Me.chkView_TIF)
		Me.GroupBox21.Location = New System.Drawing.Point(297, 6)
		Me.GroupBox21.Name = "GroupBox21"
		Me.GroupBox21.Size = New System.Drawing.Size(285, 72)
		Me.GroupBox21.TabIndex = 1
		Me.GroupBox21.Text = "Image File Type"
		'
		'chkView_JPEG
		'
		Me.chkView_JPEG.Location = New System.Drawing.Point(10, 18)
		Me.chkView_JPEG.Name = "chkView_JPEG"
		Me.chkView_JPEG.Size = New System.Drawing.Size(210, 20)
		Me.chkView_JPEG.TabIndex = 0
		Me.chkView_JPEG.Text = "JPEG"
		Me.chkView_JPEG.UseVisualStyleBackColor = True
		'
		'chkView_TIF
		'
		Me.chkView_TIF.Location = New System.Drawing.Point(10, 42)
		Me.chkView_TIF.Name = "chkView_TIF"
		Me.chkView_TIF.Size = New System.Drawing.Size(210, 20)
		Me.chkView_TIF.TabIndex = 1
		Me.chkView_TIF.Text = "TIF"
		Me.chkView_TIF.UseVisualStyleBackColor = True
		'
		'GroupBox20
		'
		Me.GroupBox20.Controls.Add(Me.radView_UseInitialSWFileLoc)
		Me.GroupBox20.Controls.Add(Me.radView_UseFolder)
		Me.GroupBox20.Controls.Add(Me.txtView_UseFolder)
		Me.GroupBox20.Controls.Add(Me.btnView_UseFolder)
		Me.GroupBox20.Location = New System.Drawing.Point(6, 204)
		Me.GroupBox20.Name = "GroupBox20"
		Me.GroupBox20.Size = New System.Drawing.Size(580, 96)
		Me.GroupBox20.TabIndex = 2
		Me.GroupBox20.Text = "File Location"
		'
		'radView_UseInitialSWFileLoc
		'
		Me.radView_UseInitialSWFileLoc.Checked = True
		Me.radView_UseInitialSWFileLoc.Location = New System.Drawing.Point(10, 18)
		Me.radView_UseInitialSWFileLoc.Name = "radView_UseInitialSWFileLoc"
		Me.radView_UseInitialSWFileLoc.Size = New System.Drawing.Size(300, 20)
		Me.radView_UseInitialSWFileLoc.TabIndex = 0
		Me.radView_UseInitialSWFileLoc.Text = "Initial file location"
		Me.radView_UseInitialSWFileLoc.UseVisualStyleBackColor = True
		'
		'radView_UseFolder
		'
		Me.radView_UseFolder.Location = New System.Drawing.Point(10, 42)
		Me.radView_UseFolder.Name = "radView_UseFolder"
		Me.radView_UseFolder.Size = New System.Drawing.Size(300, 20)
		Me.radView_UseFolder.TabIndex = 1
		Me.radView_UseFolder.Text = "Use this folder:"
		Me.radView_UseFolder.UseVisualStyleBackColor = True
		'
		'txtView_UseFolder
		'
		Me.txtView_UseFolder.Location = New System.Drawing.Point(10, 66)
		Me.txtView_UseFolder.Name = "txtView_UseFolder"
		Me.txtView_UseFolder.Size = New System.Drawing.Size(470, 20)
		Me.txtView_UseFolder.TabIndex = 2
		'
		'btnView_UseFolder
		'
		Me.btnView_UseFolder.Location = New System.Drawing.Point(486, 64)
		Me.btnView_UseFolder.Name = "btnView_UseFolder"
		Me.btnView_UseFolder.Size = New System.Drawing.Size(84, 24)
		Me.btnView_UseFolder.TabIndex = 3
		Me.btnView_UseFolder.Text = "Browse..."
		Me.btnView_UseFolder.UseVisualStyleBackColor = True
		'
		'TabPage14
		'
		Me.TabPage14.Controls.Add(Me.chkListDependents_Traverseflag)
		Me.TabPage14.Name = "TabPage14"
		Me.TabPage14.TabIndex = 8
		Me.TabPage14.Text = "List Dependents"
		'
		'chkListDependents_Traverseflag
		'
		Me.chkListDependents_Traverseflag.Location = New System.Drawing.Point(10, 10)
		Me.chkListDependents_Traverseflag.Name = "chkListDependents_Traverseflag"
		Me.chkListDependents_Traverseflag.Size = New System.Drawing.Size(440, 20)
		Me.chkListDependents_Traverseflag.TabIndex = 0
		Me.chkListDependents_Traverseflag.Text = "List the dependents of the dependents (all levels)"
		Me.chkListDependents_Traverseflag.UseVisualStyleBackColor = True
		'
		'TabPage15
		'
		Me.TabPage15.Controls.Add(Me.chkIncludeMassPropertiesOfHiddenBodies)
		Me.TabPage15.Name = "TabPage15"
		Me.TabPage15.TabIndex = 9
		Me.TabPage15.Text = "List Mass Properties"
		'
		'chkIncludeMassPropertiesOfHiddenBodies
		'
		Me.chkIncludeMassPropertiesOfHiddenBodies.Location = New System.Drawing.Point(10, 10)
		Me.chkIncludeMassPropertiesOfHiddenBodies.Name = "chkIncludeMassPropertiesOfHiddenBodies"
		Me.chkIncludeMassPropertiesOfHiddenBodies.Size = New System.Drawing.Size(440, 20)
		Me.chkIncludeMassPropertiesOfHiddenBodies.TabIndex = 0
		Me.chkIncludeMassPropertiesOfHiddenBodies.Text = "Include the mass properties of hidden bodies"
		Me.chkIncludeMassPropertiesOfHiddenBodies.UseVisualStyleBackColor = True
		'
		'TabPage25
		'
		Me.TabPage25.Name = "TabPage25"
		Me.TabPage25.TabIndex = 10
		Me.TabPage25.Text = "Export BOM"
		'
		'TabPage16
		'
		Me.TabPage16.Controls.Add(Me.GroupBox8)
		Me.TabPage16.Controls.Add(Me.ListBoxTempBOM)
		Me.TabPage16.Name = "TabPage16"
		Me.TabPage16.TabIndex = 11
		Me.TabPage16.Text = "BOM"
		'
		'GroupBox8
		'
		Me.GroupBox8.Controls.Add(Me.radBOM_CurrentConfiguration)
		Me.GroupBox8.Controls.Add(Me.radBOM_AllConfigurations)
		Me.GroupBox8.Location = New System.Drawing.Point(6, 6)
		Me.GroupBox8.Name = "GroupBox8"
		Me.GroupBox8.Size = New System.Drawing.Size(580, 72)
		Me.GroupBox8.TabIndex = 0
		Me.GroupBox8.Text = "Configurations"
		'
		'radBOM_CurrentConfiguration
		'
		Me.radBOM_CurrentConfiguration.Checked = True
		Me.radBOM_CurrentConfiguration.Location = New System.Drawing.Point(10, 18)
		Me.radBOM_CurrentConfiguration.Name = "radBOM_CurrentConfiguration"
		Me.radBOM_CurrentConfiguration.Size = New System.Drawing.Size(300, 20)
		Me.radBOM_CurrentConfiguration.TabIndex = 0
		Me.radBOM_CurrentConfiguration.Text = "Current configuration"
		Me.radBOM_CurrentConfiguration.UseVisualStyleBackColor = True
		'
		'radBOM_AllConfigurations
		'
		Me.radBOM_AllConfigurations.Location = New System.Drawing.Point(10, 42)
		Me.radBOM_AllConfigurations.Name = "radBOM_AllConfigurations"
		Me.radBOM_AllConfigurations.Size = New System.Drawing.Size(300, 20)
		Me.radBOM_AllConfigurations.TabIndex = 1
		Me.radBOM_AllConfigurations.Text = "All configurations"
		Me.radBOM_AllConfigurations.UseVisualStyleBackColor = True
		'
		'ListBoxTempBOM
		'
		Me.ListBoxTempBOM.FormattingEnabled = True
		Me.ListBoxTempBOM.Location = New System.Drawing.Point(6, 84)
		Me.ListBoxTempBOM.Name = "ListBoxTempBOM"
		Me.ListBoxTempBOM.Size = New System.Drawing.Size(580, 95)
		Me.ListBoxTempBOM.TabIndex = 1
		Me.ListBoxTempBOM.Visible = False
		'
		'TabPage18
		'
		Me.TabPage18.Controls.Add(Me.GroupBox28)
		Me.TabPage18.Name = "TabPage18"
		Me.TabPage18.TabIndex = 12
		Me.TabPage18.Text = "Visibility"
		'
		'GroupBox28
		'
		Me.GroupBox28.Controls.Add(Me.radVisibility_DisplayVisibility)
		Me.GroupBox28.Controls.Add(Me.radVisibility_MakeAllComponentsVisible)
		Me.GroupBox28.Location = New System.Drawing.Point(6, 6)
		Me.GroupBox28.Name = "GroupBox28"
		Me.GroupBox28.Size = New System.Drawing.Size(580, 72)
		Me.GroupBox28.TabIndex = 0
		Me.GroupBox28.Text = "Visibility"
		'
		'radVisibility_DisplayVisibility
		'
		Me.radVisibility_DisplayVisibility.Checked = True
		Me.radVisibility_DisplayVisibility.Location = New System.Drawing.Point(10, 18)
		Me.radVisibility_DisplayVisibility.Name = "radVisibility_DisplayVisibility"
		Me.radVisibility_DisplayVisibility.Size = New System.Drawing.Size(440, 20)
		Me.radVisibility_DisplayVisibility.TabIndex = 0
		Me.radVisibility_DisplayVisibility.Text = "Display the visibility of the components"
		Me.radVisibility_DisplayVisibility.UseVisualStyleBackColor = True
		'
		'radVisibility_MakeAllComponentsVisible
		'
		Me.radVisibility_MakeAllComponentsVisible.Location = New System.Drawing.Point(10, 42)
		Me.radVisibility_MakeAllComponentsVisible.Name = "radVisibility_MakeAllComponentsVisible"
		Me.radVisibility_MakeAllComponentsVisible.Size = New System.Drawing.Size(440, 20)
		Me.radVisibility_MakeAllComponentsVisible.TabIndex = 1
		Me.radVisibility_MakeAllComponentsVisible.Text = "Make all components visible"
		Me.radVisibility_MakeAllComponentsVisible.UseVisualStyleBackColor = True
		'
		'TabPage19
		'
		Me.TabPage19.Name = "TabPage19"
		Me.TabPage19.TabIndex = 13
		Me.TabPage19.Text = "Notes"
		'
		'TabPage21
		'
		Me.TabPage21.Controls.Add(Me.GroupBox34)
		Me.TabPage21.Name = "TabPage21"
		Me.TabPage21.TabIndex = 14
		Me.TabPage21.Text = "Generate Assembly"
		'
		'GroupBox34
		'
		Me.GroupBox34.Controls.Add(Me.txtGenerate_Assembly__Select_Source_ExcelFile)
		Me.GroupBox34.Controls.Add(Me.btnGenerate_Assembly__Select_Source_ExcelFile)
		Me.GroupBox34.Controls.Add(Me.Label47)
		Me.GroupBox34.Controls.Add(Me.txtGenerate_Assembly__SheetNumber)
		Me.GroupBox34.Controls.Add(Me.Label42)
		Me.GroupBox34.Controls.Add(Me.txtGenerate_Assembly__StartAtRow)
		Me.GroupBox34.Location = New System.Drawing.Point(6, 6)
		Me.GroupBox34.Name = "GroupBox34"
		Me.GroupBox34.Size = New System.Drawing.Size(580, 104)
		Me.GroupBox34.TabIndex = 0
		Me.GroupBox34.Text = "Source Excel File"
		'
		'txtGenerate_Assembly__Select_Source_ExcelFile
		'
		Me.txtGenerate_Assembly__Select_Source_ExcelFile.Location = New System.Drawing.Point(10, 20)
		Me.txtGenerate_Assembly__Select_Source_ExcelFile.Name = "txtGenerate_Assembly__Select_Source_ExcelFile"
		Me.txtGenerate_Assembly__Select_Source_ExcelFile.Size = New System.Drawing.Size(470, 20)
		Me.txtGenerate_Assembly__Select_Source_ExcelFile.TabIndex = 0
		'
		'btnGenerate_Assembly__Select_Source_ExcelFile
		'
		Me.btnGenerate_Assembly__Select_Source_ExcelFile.Location = New System.Drawing.Point(486, 18)
		Me.btnGenerate_Assembly__Select_Source_ExcelFile.Name = "btnGenerate_Assembly__Select_Source_ExcelFile"
		Me.btnGenerate_Assembly__Select_Source_ExcelFile.Size = New System.Drawing.Size(84, 24)
		Me.btnGenerate_Assembly__Select_Source_ExcelFile.TabIndex = 1
		Me.btnGenerate_Assembly__Select_Source_ExcelFile.Text = "Browse..."
		Me.btnGenerate_Assembly__Select_Source_ExcelFile.UseVisualStyleBackColor = True
		'
		'Label47
		'
		Me.Label47.Location = New System.Drawing.Point(10, 53)
		Me.Label47.Name = "Label47"
		Me.Label47.Size = New System.Drawing.Size(96, 20)
		Me.Label47.TabIndex = 2
		Me.Label47.Text = "Sheet Number:"
		'
		'txtGenerate_Assembly__SheetNumber
		'
		Me.txtGenerate_Assembly__SheetNumber.Location = New System.Drawing.Point(110, 50)
		Me.txtGenerate_Assembly__SheetNumber.Name = "txtGenerate_Assembly__SheetNumber"
		Me.txtGenerate_Assembly__SheetNumber.Size = New System.Drawing.Size(60, 20)
		Me.txtGenerate_Assembly__SheetNumber.TabIndex = 3
		Me.txtGenerate_Assembly__SheetNumber.Text = "1"
		'
		'Label42
		'
		Me.Label42.Location = New System.Drawing.Point(10, 79)
		Me.Label42.Name = "Label42"
		Me.Label42.Size = New System.Drawing.Size(96, 20)
		Me.Label42.TabIndex = 4
		Me.Label42.Text = "Start at Row:"
		'
		'txtGenerate_Assembly__StartAtRow
		'
		Me.txtGenerate_Assembly__StartAtRow.Location = New System.Drawing.Point(110, 76)
		Me.txtGenerate_Assembly__StartAtRow.Name = "txtGenerate_Assembly__StartAtRow"
		Me.txtGenerate_Assembly__StartAtRow.Size = New System.Drawing.Size(60, 20)
		Me.txtGenerate_Assembly__StartAtRow.TabIndex = 5
		Me.txtGenerate_Assembly__StartAtRow.Text = "1"
		'
		'grpSheetOptions
		'
		Me.grpSheetOptions.Controls.Add(Me.radActiveSheet)
		Me.grpSheetOptions.Controls.Add(Me.radAllSheets)
		Me.grpSheetOptions.Controls.Add(Me.radSpecifySheetNumber)
		Me.grpSheetOptions.Controls.Add(Me.txtSpecifySheetNumber)
		Me.grpSheetOptions.Location = New System.Drawing.Point(472, 534)
		Me.grpSheetOptions.Name = "grpSheetOptions"
		Me.grpSheetOptions.Size = New System.Drawing.Size(236, 104)
		Me.grpSheetOptions.TabIndex = 2
		Me.grpSheetOptions.Text = "Sheet Options"
		'
		'radActiveSheet
		'
		Me.radActiveSheet.Location = New System.Drawing.Point(10, 18)
		Me.radActiveSheet.Name = "radActiveSheet"
		Me.radActiveSheet.Size = New System.Drawing.Size(190, 20)
		Me.radActiveSheet.TabIndex = 0
		Me.radActiveSheet.Text = "Active Sheet"
		Me.radActiveSheet.UseVisualStyleBackColor = True
		'
		'radAllSheets
		'
		Me.radAllSheets.Checked = True
		Me.radAllSheets.Location = New System.Drawing.Point(10, 42)
		Me.radAllSheets.Name = "radAllSheets"
		Me.radAllSheets.Size = New System.Drawing.Size(190, 20)
		Me.radAllSheets.TabIndex = 1
		Me.radAllSheets.Text = "All Sheets"
		Me.radAllSheets.UseVisualStyleBackColor = True
		'
		'radSpecifySheetNumber
		'
		Me.radSpecifySheetNumber.Location = New System.Drawing.Point(10, 66)
		Me.radSpecifySheetNumber.Name = "radSpecifySheetNumber"
		Me.radSpecifySheetNumber.Size = New System.Drawing.Size(166, 20)
		Me.radSpecifySheetNumber.TabIndex = 2
		Me.radSpecifySheetNumber.Text = "Specify Sheet Number:"
		Me.radSpecifySheetNumber.UseVisualStyleBackColor = True
		'
		'txtSpecifySheetNumber
		'
		Me.txtSpecifySheetNumber.Location = New System.Drawing.Point(176, 65)
		Me.txtSpecifySheetNumber.Name = "txtSpecifySheetNumber"
		Me.txtSpecifySheetNumber.Size = New System.Drawing.Size(50, 20)
		Me.txtSpecifySheetNumber.TabIndex = 3
		'
		'GroupBox29
		'
		Me.GroupBox29.Controls.Add(Me.chkForceRebuild)
		Me.GroupBox29.Controls.Add(Me.Label34)
		Me.GroupBox29.Controls.Add(Me.txtFileCountBeforeRestartSW)
		Me.GroupBox29.Controls.Add(Me.Label35)
		Me.GroupBox29.Controls.Add(Me.txtSWPath)
		Me.GroupBox29.Location = New System.Drawing.Point(714, 534)
		Me.GroupBox29.Name = "GroupBox29"
		Me.GroupBox29.Size = New System.Drawing.Size(357, 104)
		Me.GroupBox29.TabIndex = 3
		Me.GroupBox29.Text = "SolidWorks"
		'
		'chkForceRebuild
		'
		Me.chkForceRebuild.Location = New System.Drawing.Point(10, 18)
		Me.chkForceRebuild.Name = "chkForceRebuild"
		Me.chkForceRebuild.Size = New System.Drawing.Size(250, 20)
		Me.chkForceRebuild.TabIndex = 0
		Me.chkForceRebuild.Text = "Force rebuild"
		Me.chkForceRebuild.UseVisualStyleBackColor = True
		'
		'Label34
		'
		Me.Label34.Location = New System.Drawing.Point(10, 47)
		Me.Label34.Name = "Label34"
		Me.Label34.Size = New System.Drawing.Size(180, 20)
		Me.Label34.TabIndex = 1
		Me.Label34.Text = "Restart after this many files:"
		'
		'txtFileCountBeforeRestartSW
		'
		Me.txtFileCountBeforeRestartSW.Location = New System.Drawing.Point(190, 44)
		Me.txtFileCountBeforeRestartSW.Name = "txtFileCountBeforeRestartSW"
		Me.txtFileCountBeforeRestartSW.Size = New System.Drawing.Size(50, 20)
		Me.txtFileCountBeforeRestartSW.TabIndex = 2
		'
		'Label35
		'
		Me.Label35.Location = New System.Drawing.Point(10, 73)
		Me.Label35.Name = "Label35"
		Me.Label35.Size = New System.Drawing.Size(60, 20)
		Me.Label35.TabIndex = 3
		Me.Label35.Text = "Program:"
		'
		'txtSWPath
		'
		Me.txtSWPath.Location = New System.Drawing.Point(70, 70)
		Me.txtSWPath.Name = "txtSWPath"
		Me.txtSWPath.Size = New System.Drawing.Size(277, 20)
		Me.txtSWPath.TabIndex = 4
		'
		'TableLayoutPanel1
		'
		Me.TableLayoutPanel1.ColumnCount = 2
		Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
		Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.TableLayoutPanel1.Controls.Add(Me.PictureBox1, 0, 0)
		Me.TableLayoutPanel1.Controls.Add(Me.lblHide1, 1, 0)
		Me.TableLayoutPanel1.Location = New System.Drawing.Point(8, 646)
		Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
		Me.TableLayoutPanel1.RowCount = 1
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.TableLayoutPanel1.Size = New System.Drawing.Size(149, 40)
		Me.TableLayoutPanel1.TabIndex = 4
		'
		'PictureBox1
		'
		Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.PictureBox1.Name = "PictureBox1"
		Me.PictureBox1.TabStop = False
		'
		'lblHide1
		'
		Me.lblHide1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lblHide1.Name = "lblHide1"
		Me.lblHide1.TabIndex = 1
		Me.lblHide1.Text = "Hide"
		'
		'TableLayoutPanel2
		'
		Me.TableLayoutPanel2.ColumnCount = 2
		Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
		Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.TableLayoutPanel2.Controls.Add(Me.PictureBox2, 0, 0)
		Me.TableLayoutPanel2.Controls.Add(Me.lblHide2, 1, 0)
		Me.TableLayoutPanel2.Location = New System.Drawing.Point(161, 646)
		Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
		Me.TableLayoutPanel2.RowCount = 1
		Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.TableLayoutPanel2.Size = New System.Drawing.Size(149, 40)
		Me.TableLayoutPanel2.TabIndex = 5
		'
		'PictureBox2
		'
		Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Fill
		Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.PictureBox2.Name = "PictureBox2"
		Me.PictureBox2.TabStop = False
		'
		'lblHide2
		'
		Me.lblHide2.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lblHide2.Name = "lblHide2"
		Me.lblHide2.TabIndex = 1
		Me.lblHide2.Text = "Hide"
		'
		'TableLayoutPanel3
		'
		Me.TableLayoutPanel3.ColumnCount = 2
		Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
		Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.TableLayoutPanel3.Controls.Add(Me.PictureBox3, 0, 0)
		Me.TableLayoutPanel3.Controls.Add(Me.lblHide3, 1, 0)
		Me.TableLayoutPanel3.Location = New System.Drawing.Point(314, 646)
		Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
		Me.TableLayoutPanel3.RowCount = 1
		Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.TableLayoutPanel3.Size = New System.Drawing.Size(149, 40)
		Me.TableLayoutPanel3.TabIndex = 6
		'
		'PictureBox3
		'
		Me.PictureBox3.Dock = System.Windows.Forms.DockStyle.Fill
		Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.PictureBox3.Name = "PictureBox3"
		Me.PictureBox3.TabStop = False
		'
		'lblHide3
		'
		Me.lblHide3.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lblHide3.Name = "lblHide3"
		Me.lblHide3.TabIndex = 1
		Me.lblHide3.Text = "Hide"
		'
		'btnStartBatch
		'
		Me.btnStartBatch.Location = New System.Drawing.Point(472, 648)
		Me.btnStartBatch.Name = "btnStartBatch"
		Me.btnStartBatch.Size = New System.Drawing.Size(100, 30)
		Me.btnStartBatch.TabIndex = 7
		Me.btnStartBatch.Text = "Start"
		Me.btnStartBatch.UseVisualStyleBackColor = True
		'
		'btnExit
		'
		Me.btnExit.Location = New System.Drawing.Point(578, 648)
		Me.btnExit.Name = "btnExit"
		Me.btnExit.Size = New System.Drawing.Size(100, 30)
		Me.btnExit.TabIndex = 8
		Me.btnExit.Text = "Exit"
		Me.btnExit.UseVisualStyleBackColor = True
		'
		'btnOptions
		'
		Me.btnOptions.Location = New System.Drawing.Point(684, 648)
		Me.btnOptions.Name = "btnOptions"
		Me.btnOptions.Size = New System.Drawing.Size(100, 30)
		Me.btnOptions.TabIndex = 9
		Me.btnOptions.Text = "Options"
		Me.btnOptions.UseVisualStyleBackColor = True
		'
		'btnr
		'
		Me.btnr.Location = New System.Drawing.Point(790, 648)
		Me.btnr.Name = "btnr"
		Me.btnr.Size = New System.Drawing.Size(100, 30)
		Me.btnr.TabIndex = 10
		Me.btnr.Text = "Register"
		Me.btnr.UseVisualStyleBackColor = True
		Me.btnr.Visible = True
		'
		'Image1
		'
		Me.Image1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Image1.Location = New System.Drawing.Point(1031, 644)
		Me.Image1.Name = "Image1"
		Me.Image1.Size = New System.Drawing.Size(40, 40)
		Me.Image1.TabStop = False
		'
		'StatusStrip1
		'
		Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
		Me.StatusStrip1.Name = "StatusStrip1"
		Me.StatusStrip1.TabIndex = 12
		'
		'ToolStripStatusLabel1
		'
		Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
		Me.ToolStripStatusLabel1.Text = "Ready"
		'
		'Timer1
		'
		Me.Timer1.Interval = 1000
		'
		'OpenFileDialog1
		'
		Me.OpenFileDialog1.Multiselect = True
		'
		'Form1
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.ClientSize = New System.Drawing.Size(1079, 722)
		Me.Controls.Add(Me.StatusStrip1)
		Me.Controls.Add(Me.Image1)
		Me.Controls.Add(Me.btnr)
		Me.Controls.Add(Me.btnOptions)
		Me.Controls.Add(Me.btnExit)
		Me.Controls.Add(Me.btnStartBatch)
		Me.Controls.Add(Me.TableLayoutPanel3)
		Me.Controls.Add(Me.TableLayoutPanel2)
		Me.Controls.Add(Me.TableLayoutPanel1)
		Me.Controls.Add(Me.GroupBox29)
		Me.Controls.Add(Me.grpSheetOptions)
		Me.Controls.Add(Me.tabAction)
		Me.Controls.Add(Me.tabFilesSelection_BatchResults)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.MaximizeBox = False
		Me.Name = "Form1"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Batch Print SW"
		Me.StatusStrip1.ResumeLayout(False)
		Me.StatusStrip1.PerformLayout()
		CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
		Me.TableLayoutPanel3.ResumeLayout(False)
		Me.TableLayoutPanel3.PerformLayout()
		CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
		Me.TableLayoutPanel2.ResumeLayout(False)
		Me.TableLayoutPanel2.PerformLayout()
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.TableLayoutPanel1.ResumeLayout(False)
		Me.TableLayoutPanel1.PerformLayout()
		Me.GroupBox29.ResumeLayout(False)
		Me.GroupBox29.PerformLayout()
		Me.grpSheetOptions.ResumeLayout(False)
		Me.grpSheetOptions.PerformLayout()
		Me.GroupBox34.ResumeLayout(False)
		Me.GroupBox34.PerformLayout()
		Me.TabPage21.ResumeLayout(False)
		Me.TabPage21.PerformLayout()
		Me.TabPage19.ResumeLayout(False)
		Me.TabPage19.PerformLayout()
		Me.GroupBox28.ResumeLayout(False)
		Me.GroupBox28.PerformLayout()
		Me.TabPage18.ResumeLayout(False)
		Me.TabPage18.PerformLayout()
		Me.GroupBox8.ResumeLayout(False)
		Me.GroupBox8.PerformLayout()
		Me.TabPage16.ResumeLayout(False)
		Me.TabPage16.PerformLayout()
		Me.TabPage25.ResumeLayout(False)
		Me.TabPage25.PerformLayout()
		Me.TabPage15.ResumeLayout(False)
		Me.TabPage15.PerformLayout()
		Me.TabPage14.ResumeLayout(False)
		Me.TabPage14.PerformLayout()
		Me.GroupBox20.ResumeLayout(False)
		Me.GroupBox20.PerformLayout()
		Me.GroupBox21.ResumeLayout(False)
		Me.GroupBox21.PerformLayout()
		Me.GroupBox22.ResumeLayout(False)
		Me.GroupBox22.PerformLayout()
		Me.TabPage13.ResumeLayout(False)
		Me.TabPage13.PerformLayout()
		Me.GroupBox27.ResumeLayout(False)
		Me.GroupBox27.PerformLayout()
		Me.GroupBox26.ResumeLayout(False)
		Me.GroupBox26.PerformLayout()
		Me.TabPage17.ResumeLayout(False)
		Me.TabPage17.PerformLayout()
		Me.GroupBox17.ResumeLayout(False)
		Me.GroupBox17.PerformLayout()
		Me.GroupBox19.ResumeLayout(False)
		Me.GroupBox19.PerformLayout()
		Me.GroupBox18.ResumeLayout(False)
		Me.GroupBox18.PerformLayout()
		Me.TabPage12.ResumeLayout(False)
		Me.TabPage12.PerformLayout()
		Me.GroupBox16.ResumeLayout(False)
		Me.GroupBox16.PerformLayout()
		Me.GroupBox14.ResumeLayout(False)
		Me.GroupBox14.PerformLayout()
		Me.GroupBox15.ResumeLayout(False)
		Me.GroupBox15.PerformLayout()
		Me.TabPage11.ResumeLayout(False)
		Me.TabPage11.PerformLayout()
		Me.GroupBox31.ResumeLayout(False)
		Me.GroupBox31.PerformLayout()
		Me.GroupBox32.ResumeLayout(False)
		Me.GroupBox32.PerformLayout()
		Me.grpReplace_Text__Multiple_Pairs.ResumeLayout(False)
		Me.grpReplace_Text__Multiple_Pairs.PerformLayout()
		Me.grpReplace_Text__1Pair.ResumeLayout(False)
		Me.grpReplace_Text__1Pair.PerformLayout()
		Me.GroupBox33.ResumeLayout(False)
		Me.GroupBox33.PerformLayout()
		Me.TabPage20.ResumeLayout(False)
		Me.TabPage20.PerformLayout()
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox1.PerformLayout()
		Me.GroupBox5.ResumeLayout(False)
		Me.GroupBox5.PerformLayout()
		Me.TabPage8.ResumeLayout(False)
		Me.TabPage8.PerformLayout()
		Me.GroupBox12.ResumeLayout(False)
		Me.GroupBox12.PerformLayout()
		Me.GroupBox4.ResumeLayout(False)
		Me.GroupBox4.PerformLayout()
		Me.TabPage7.ResumeLayout(False)
		Me.TabPage7.PerformLayout()
		Me.grpScale.ResumeLayout(False)
		Me.grpScale.PerformLayout()
		Me.grpNumber_of_Copies.ResumeLayout(False)
		Me.grpNumber_of_Copies.PerformLayout()
		Me.grpDrawing_Orientation.ResumeLayout(False)
		Me.grpDrawing_Orientation.PerformLayout()
		Me.GroupBox3.ResumeLayout(False)
		Me.GroupBox3.PerformLayout()
		Me.GroupBox2.ResumeLayout(False)
		Me.GroupBox2.PerformLayout()
		Me.TabPage6.ResumeLayout(False)
		Me.TabPage6.PerformLayout()
		Me.tabAction.ResumeLayout(False)
		CType(Me.picBarCodes, System.ComponentModel.ISupportInitialize).EndInit()
		Me.TabPage22.ResumeLayout(False)
		Me.TabPage22.PerformLayout()
		Me.TabPage10.ResumeLayout(False)
		Me.TabPage10.PerformLayout()
		Me.TabPage24.ResumeLayout(False)
		Me.TabPage24.PerformLayout()
		Me.TabPage5.ResumeLayout(False)
		Me.TabPage5.PerformLayout()
		Me.TabPage3.ResumeLayout(False)
		Me.TabPage3.PerformLayout()
		Me.TabPage4.ResumeLayout(False)
		Me.TabPage4.PerformLayout()
		Me.GroupBox37.ResumeLayout(False)
		Me.GroupBox37.PerformLayout()
		Me.GroupBox35.ResumeLayout(False)
		Me.GroupBox35.PerformLayout()
		Me.TabPage23.ResumeLayout(False)
		Me.TabPage23.PerformLayout()
		Me.GroupBox11.ResumeLayout(False)
		Me.GroupBox11.PerformLayout()
		Me.GroupBox10.ResumeLayout(False)
		Me.GroupBox10.PerformLayout()
		Me.GroupBox9.ResumeLayout(False)
		Me.GroupBox9.PerformLayout()
		Me.TabPage2.ResumeLayout(False)
		Me.TabPage2.PerformLayout()
		Me.TabPage1.ResumeLayout(False)
		Me.TabPage1.PerformLayout()
		Me.tabFileSelection.ResumeLayout(False)
		Me.TabPage9.ResumeLayout(False)
		Me.TabPage9.PerformLayout()
		Me.tabFilesSelection_BatchResults.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub

	Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
	Friend WithEvents lstPlotDevices As System.Windows.Forms.ListBox
	Friend WithEvents lstMediaSizes As System.Windows.Forms.ListBox
	Friend WithEvents tabFileSelection As System.Windows.Forms.TabControl
	Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
	Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
	Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
	Friend WithEvents grpDrawing_Orientation As System.Windows.Forms.GroupBox
	Friend WithEvents rad90Degrees As System.Windows.Forms.RadioButton
	Friend WithEvents rad0Degrees As System.Windows.Forms.RadioButton
	Friend WithEvents btnStartBatch As System.Windows.Forms.Button
	Friend WithEvents btnExit As System.Windows.Forms.Button
	Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
	Friend WithEvents grpNumber_of_Copies As System.Windows.Forms.GroupBox
	Friend WithEvents txtNumberCopies As System.Windows.Forms.TextBox
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents Image1 As System.Windows.Forms.PictureBox
	Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
	Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
	Friend WithEvents chkUseSubFolders As System.Windows.Forms.CheckBox
	Friend WithEvents btnSelectFolderSearchFoldersTab As System.Windows.Forms.Button
	Friend WithEvents optProcessActiveDoc As System.Windows.Forms.RadioButton
	Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
	Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
	Friend WithEvents btnSelectFolderListTab As System.Windows.Forms.Button
	Friend WithEvents txtUseFolderListTab As System.Windows.Forms.TextBox
	Friend WithEvents optFileLocationInExcelLoadList As System.Windows.Forms.RadioButton
	Friend WithEvents optUseFolderLoadList As System.Windows.Forms.RadioButton
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents txtReadStartAtRow As System.Windows.Forms.TextBox
	Friend WithEvents txtReadLookUpColumn As System.Windows.Forms.TextBox
	Friend WithEvents txtReadSheetNumber As System.Windows.Forms.TextBox
	Friend WithEvents btnSelectExcelFile As System.Windows.Forms.Button
	Friend WithEvents txtReadDataFromFile As System.Windows.Forms.TextBox
	Friend WithEvents chkCloseAllFiles As System.Windows.Forms.CheckBox
	Friend WithEvents optProcessAllOpenDoc As System.Windows.Forms.RadioButton
	Friend WithEvents chkUseSizeSavedInDoc As System.Windows.Forms.CheckBox
	Friend WithEvents chkConvert_ToPDF As System.Windows.Forms.CheckBox
	Friend WithEvents chkSaveToDXF As System.Windows.Forms.CheckBox
	Friend WithEvents chkSaveToTIF As System.Windows.Forms.CheckBox
	Friend WithEvents chkSaveToJPG As System.Windows.Forms.CheckBox
	Friend WithEvents btnr As System.Windows.Forms.Button
	Friend WithEvents chkScaleToFit As System.Windows.Forms.CheckBox
	Friend WithEvents grpScale As System.Windows.Forms.GroupBox
	Friend WithEvents txtScale As System.Windows.Forms.TextBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents grpSheetOptions As System.Windows.Forms.GroupBox
	Friend WithEvents radSpecifySheetNumber As System.Windows.Forms.RadioButton
	Friend WithEvents radAllSheets As System.Windows.Forms.RadioButton
	Friend WithEvents radActiveSheet As System.Windows.Forms.RadioButton
	Friend WithEvents txtSpecifySheetNumber As System.Windows.Forms.TextBox
	Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
	Friend WithEvents optDuplicatesYes As System.Windows.Forms.RadioButton
	Friend WithEvents optDuplicatesNo As System.Windows.Forms.RadioButton
	Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
	Friend WithEvents btnSelectConvertedFileLocation As System.Windows.Forms.Button
	Friend WithEvents txtConvertedFileLocation As System.Windows.Forms.TextBox
	Friend WithEvents TabPage25 As System.Windows.Forms.TabPage
End Class
