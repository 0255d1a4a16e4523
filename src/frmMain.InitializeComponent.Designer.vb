Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()

        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Dim ElementSize1 As C1.Chart.ElementSize = New C1.Chart.ElementSize()
        Me.StatusBar1 = New System.Windows.Forms.StatusStrip()
        Me.StatusBarPanelText = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusBarPanelProgress = New System.Windows.Forms.ToolStripProgressBar()
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.PrintDialog = New System.Windows.Forms.PrintDialog()
        Me.PageSetupDialog = New System.Windows.Forms.PageSetupDialog()
        Me.PrintDocument = New System.Drawing.Printing.PrintDocument()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.HelpProvider = New System.Windows.Forms.HelpProvider()
        Me.txtProjName = New System.Windows.Forms.TextBox()
        Me.txtProjDesc1 = New System.Windows.Forms.TextBox()
        Me.txtProjDesc2 = New System.Windows.Forms.TextBox()
        Me.txtProjDesc4 = New System.Windows.Forms.TextBox()
        Me.txtProjDesc3 = New System.Windows.Forms.TextBox()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tpInformation = New System.Windows.Forms.TabPage()
        Me.tabInfo = New System.Windows.Forms.TabControl()
        Me.tpWatermark = New System.Windows.Forms.TabPage()
        Me.pnlWatermark = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.tpIntroduction = New System.Windows.Forms.TabPage()
        Me.rtxtIntroduction = New System.Windows.Forms.RichTextBox()
        Me.mnuInfo = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuInfoCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInfoPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.tpLabProcedures = New System.Windows.Forms.TabPage()
        Me.rtxtProcedures = New System.Windows.Forms.RichTextBox()
        Me.tpDataEntry = New System.Windows.Forms.TabPage()
        Me.rtxtDataEntry = New System.Windows.Forms.RichTextBox()
        Me.tpPrimer = New System.Windows.Forms.TabPage()
        Me.rtxtPrimer = New System.Windows.Forms.RichTextBox()
        Me.tpTestDesign = New System.Windows.Forms.TabPage()
        Me.rtxtTestDesign = New System.Windows.Forms.RichTextBox()
        Me.tpReading = New System.Windows.Forms.TabPage()
        Me.rtxtReading = New System.Windows.Forms.RichTextBox()
        Me.tpGeneral = New System.Windows.Forms.TabPage()
        Me.ProgressBar = New System.Windows.Forms.ProgressBar()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtProjComments = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.tpSettings = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.fgBounds = New LtBod.MyFlexGrid()
        Me.grpDataEntryType = New System.Windows.Forms.GroupBox()
        Me.chkDST = New System.Windows.Forms.CheckBox()
        Me.chkShowProcessed = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtMaxRows = New System.Windows.Forms.TextBox()
        Me.txtNtoNBOD = New System.Windows.Forms.TextBox()
        Me.lblNToNBODConversionFactor = New System.Windows.Forms.Label()
        Me.grpSalinityCorrectionMethod = New System.Windows.Forms.GroupBox()
        Me.chkSalinity = New System.Windows.Forms.CheckBox()
        Me.txtConcentration = New System.Windows.Forms.TextBox()
        Me.txtTemperature = New System.Windows.Forms.TextBox()
        Me.lblConcentration = New System.Windows.Forms.Label()
        Me.lblTemperature = New System.Windows.Forms.Label()
        Me.optEnterCorrectionFactorDirectly = New System.Windows.Forms.RadioButton()
        Me.optSampleSalinityMeasurement = New System.Windows.Forms.RadioButton()
        Me.optSampleConductivityMeasurement = New System.Windows.Forms.RadioButton()
        Me.chkBackupFiles = New System.Windows.Forms.CheckBox()
        Me.tpLabData = New System.Windows.Forms.TabPage()
        Me.tabBOD = New System.Windows.Forms.TabControl()
        Me.tpDataBOD = New System.Windows.Forms.TabPage()
        Me.fgBOD = New LtBod.MyFlexGrid()
        Me.lblBOD = New System.Windows.Forms.Label()
        Me.tpDataNit = New System.Windows.Forms.TabPage()
        Me.fgNit = New LtBod.MyFlexGrid()
        Me.lblNit = New System.Windows.Forms.Label()
        Me.tpInfoBOD = New System.Windows.Forms.TabPage()
        Me.rtxtDataDescription = New System.Windows.Forms.RichTextBox()
        Me.tpGraphs = New System.Windows.Forms.TabPage()
        Me.chtData = New C1.Win.Chart.FlexChart()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnOptions = New System.Windows.Forms.Button()
        Me.btnShowAll = New System.Windows.Forms.Button()
        Me.chkLegend = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lstParameters = New System.Windows.Forms.CheckedListBox()
        Me.btnShowNone = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lstTests = New System.Windows.Forms.CheckedListBox()
        Me.chkAxes = New System.Windows.Forms.CheckBox()
        Me.tpProject = New System.Windows.Forms.TabPage()
        Me.lvFileList = New System.Windows.Forms.ListView()
        Me.ContextMenuOtherFiles = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuOtherOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep16 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuOtherAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOtherRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.ilLargeIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.ilSmallIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.Label10 = New System.Windows.Forms.Label()
        Me.tbProjectFiles = New System.Windows.Forms.ToolStrip()
        Me.tbBtnProjAdd = New System.Windows.Forms.ToolStripButton()
        Me.tbBtnProjRemove = New System.Windows.Forms.ToolStripButton()
        Me.tbBtnProjSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbBtnProjOpen = New System.Windows.Forms.ToolStripButton()
        Me.tbBtnProjSep2 = New System.Windows.Forms.ToolStripButton()
        Me.tbBtnProjLgIcons = New System.Windows.Forms.ToolStripButton()
        Me.tbBtnProjSmIcons = New System.Windows.Forms.ToolStripButton()
        Me.tbBtnProjList = New System.Windows.Forms.ToolStripButton()
        Me.ImageList32 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolbarMain = New System.Windows.Forms.ToolStrip()
        Me.tsBtnNew = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnOpen = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnOpenLast = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnClose = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsBtnExcel = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnPreview = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnPrint = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnMult = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsBtnRun = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnRunMult = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsBtnCalc = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsBtnHelp = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.lblVersion = New System.Windows.Forms.ToolStripLabel()
        Me.cboVersion = New System.Windows.Forms.ToolStripComboBox()
        Me.ContextMenuCht = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuReturn = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep17 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuNetwork = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuNetworkAddBranch = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNetworkDeleteBranch = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNetworkAppendSegments = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep14 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuNetworkInsertSegment = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNetworkDeleteSegment = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep15 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuNetworkCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNetworkPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.MenuMain = New System.Windows.Forms.MenuStrip()
        Me.msFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.msFileOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.msFileOpenLast = New System.Windows.Forms.ToolStripMenuItem()
        Me.msFileSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.msFileSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.msFileClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.msFileText = New System.Windows.Forms.ToolStripMenuItem()
        Me.msFileExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.msFileSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.msFilePreview = New System.Windows.Forms.ToolStripMenuItem()
        Me.msFilePrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.msFileMru = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.msFileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.msVersion = New System.Windows.Forms.ToolStripMenuItem()
        Me.msVersionNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.msVersionImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.msVersionRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.msVersionOrder = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.msVersionAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.msVersionSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.msAnalyze = New System.Windows.Forms.ToolStripMenuItem()
        Me.msAnalyzeSimple = New System.Windows.Forms.ToolStripMenuItem()
        Me.msAnalyzeMulti = New System.Windows.Forms.ToolStripMenuItem()
        Me.msReports = New System.Windows.Forms.ToolStripMenuItem()
        Me.msReportsGeneral = New System.Windows.Forms.ToolStripMenuItem()
        Me.msReportsBodData = New System.Windows.Forms.ToolStripMenuItem()
        Me.msReportsNitData = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.msReportsMultiple = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator()
        Me.msReportsOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.msTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.msToolsCalculator = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.msToolsSynthetic = New System.Windows.Forms.ToolStripMenuItem()
        Me.msHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.msHelpWhatsThis = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator()
        Me.msHelpIntroduction = New System.Windows.Forms.ToolStripMenuItem()
        Me.msHelpAmplified = New System.Windows.Forms.ToolStripMenuItem()
        Me.msHelpSpecifications = New System.Windows.Forms.ToolStripMenuItem()
        Me.msHelpWorksheets = New System.Windows.Forms.ToolStripMenuItem()
        Me.msWSAnalysis = New System.Windows.Forms.ToolStripMenuItem()
        Me.msWSDO = New System.Windows.Forms.ToolStripMenuItem()
        Me.msWSNit = New System.Windows.Forms.ToolStripMenuItem()
        Me.msWSSubmittal = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.msHelpStdMethods = New System.Windows.Forms.ToolStripMenuItem()
        Me.msHelpSOP = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripSeparator()
        Me.msHelpTechSupport = New System.Windows.Forms.ToolStripMenuItem()
        Me.msHelpVersionHistory = New System.Windows.Forms.ToolStripMenuItem()
        Me.msHelpConfigure = New System.Windows.Forms.ToolStripMenuItem()
        Me.msHelpUpdates = New System.Windows.Forms.ToolStripMenuItem()
        Me.msHelpAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.StatusBar1.SuspendLayout()
        Me.tabMain.SuspendLayout()
        Me.tpInformation.SuspendLayout()
        Me.tabInfo.SuspendLayout()
        Me.tpWatermark.SuspendLayout()
        Me.pnlWatermark.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpIntroduction.SuspendLayout()
        Me.mnuInfo.SuspendLayout()
        Me.tpLabProcedures.SuspendLayout()
        Me.tpDataEntry.SuspendLayout()
        Me.tpPrimer.SuspendLayout()
        Me.tpTestDesign.SuspendLayout()
        Me.tpReading.SuspendLayout()
        Me.tpGeneral.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tpSettings.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.fgBounds, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDataEntryType.SuspendLayout()
        Me.grpSalinityCorrectionMethod.SuspendLayout()
        Me.tpLabData.SuspendLayout()
        Me.tabBOD.SuspendLayout()
        Me.tpDataBOD.SuspendLayout()
        CType(Me.fgBOD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpDataNit.SuspendLayout()
        CType(Me.fgNit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpInfoBOD.SuspendLayout()
        Me.tpGraphs.SuspendLayout()
        CType(Me.chtData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.tpProject.SuspendLayout()
        Me.ContextMenuOtherFiles.SuspendLayout()
        Me.tbProjectFiles.SuspendLayout()
        Me.ToolbarMain.SuspendLayout()
        Me.ContextMenuCht.SuspendLayout()
        Me.ContextMenuNetwork.SuspendLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusBar1
        '
        Me.HelpProvider.SetHelpString(Me.StatusBar1, "The status bar displays the project name and number of tests in the current projec" & _
        "t.")
        Me.StatusBar1.AutoSize = False 'Mono sizes an auto-sized strip by its label, 5 pixels while the label is empty
        Me.StatusBar1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusBarPanelText, Me.StatusBarPanelProgress})
        Me.StatusBar1.Location = New System.Drawing.Point(0, 488)
        Me.StatusBar1.Name = "StatusBar1"
        Me.HelpProvider.SetShowHelp(Me.StatusBar1, True)
        Me.StatusBar1.Size = New System.Drawing.Size(968, 22)
        Me.StatusBar1.TabIndex = 3
        Me.StatusBar1.Text = "StatusBar1"
        '
        'StatusBarPanelText
        '
        Me.StatusBarPanelText.Name = "StatusBarPanelText"
        Me.StatusBarPanelText.Size = New System.Drawing.Size(0, 17)
        '
        'StatusBarPanelProgress
        '
        Me.StatusBarPanelProgress.Name = "StatusBarPanelProgress"
        Me.StatusBarPanelProgress.Size = New System.Drawing.Size(120, 19)
        Me.StatusBarPanelProgress.Visible = False
        '
        'SaveFileDialog
        '
        '
        'PrintDialog
        '
        Me.PrintDialog.UseEXDialog = True
        '
        'PageSetupDialog
        '
        '
        'PrintDocument
        '
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Silver
        Me.ImageList.Images.SetKeyName(0, "")
        Me.ImageList.Images.SetKeyName(1, "")
        Me.ImageList.Images.SetKeyName(2, "")
        Me.ImageList.Images.SetKeyName(3, "")
        Me.ImageList.Images.SetKeyName(4, "")
        Me.ImageList.Images.SetKeyName(5, "")
        Me.ImageList.Images.SetKeyName(6, "")
        Me.ImageList.Images.SetKeyName(7, "")
        Me.ImageList.Images.SetKeyName(8, "")
        Me.ImageList.Images.SetKeyName(9, "")
        Me.ImageList.Images.SetKeyName(10, "")
        Me.ImageList.Images.SetKeyName(11, "")
        Me.ImageList.Images.SetKeyName(12, "")
        Me.ImageList.Images.SetKeyName(13, "")
        Me.ImageList.Images.SetKeyName(14, "")
        Me.ImageList.Images.SetKeyName(15, "")
        Me.ImageList.Images.SetKeyName(16, "")
        Me.ImageList.Images.SetKeyName(17, "")
        Me.ImageList.Images.SetKeyName(18, "")
        Me.ImageList.Images.SetKeyName(19, "")
        Me.ImageList.Images.SetKeyName(20, "")
        Me.ImageList.Images.SetKeyName(21, "")
        Me.ImageList.Images.SetKeyName(22, "")
        Me.ImageList.Images.SetKeyName(23, "")
        Me.ImageList.Images.SetKeyName(24, "")
        '
        'txtProjName
        '
        Me.txtProjName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpProvider.SetHelpString(Me.txtProjName, "Enter a descriptive name for this test.")
        Me.txtProjName.Location = New System.Drawing.Point(115, 30)
        Me.txtProjName.Name = "txtProjName"
        Me.HelpProvider.SetShowHelp(Me.txtProjName, True)
        Me.txtProjName.Size = New System.Drawing.Size(581, 23)
        Me.txtProjName.TabIndex = 1
        Me.txtProjName.Text = "txtProjName"
        '
        'txtProjDesc1
        '
        Me.txtProjDesc1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpProvider.SetHelpString(Me.txtProjDesc1, resources.GetString("txtProjDesc1.HelpString"))
        Me.txtProjDesc1.Location = New System.Drawing.Point(115, 69)
        Me.txtProjDesc1.Name = "txtProjDesc1"
        Me.HelpProvider.SetShowHelp(Me.txtProjDesc1, True)
        Me.txtProjDesc1.Size = New System.Drawing.Size(581, 23)
        Me.txtProjDesc1.TabIndex = 3
        Me.txtProjDesc1.Text = "txtProjDesc1"
        '
        'txtProjDesc2
        '
        Me.txtProjDesc2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpProvider.SetHelpString(Me.txtProjDesc2, resources.GetString("txtProjDesc2.HelpString"))
        Me.txtProjDesc2.Location = New System.Drawing.Point(115, 98)
        Me.txtProjDesc2.Name = "txtProjDesc2"
        Me.HelpProvider.SetShowHelp(Me.txtProjDesc2, True)
        Me.txtProjDesc2.Size = New System.Drawing.Size(581, 23)
        Me.txtProjDesc2.TabIndex = 4
        Me.txtProjDesc2.Text = "txtProjDesc2"
        '
        'txtProjDesc4
        '
        Me.txtProjDesc4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpProvider.SetHelpString(Me.txtProjDesc4, resources.GetString("txtProjDesc4.HelpString"))
        Me.txtProjDesc4.Location = New System.Drawing.Point(115, 158)
        Me.txtProjDesc4.Name = "txtProjDesc4"
        Me.HelpProvider.SetShowHelp(Me.txtProjDesc4, True)
        Me.txtProjDesc4.Size = New System.Drawing.Size(581, 23)
        Me.txtProjDesc4.TabIndex = 6
        Me.txtProjDesc4.Text = "txtProjDesc4"
        '
        'txtProjDesc3
        '
        Me.txtProjDesc3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpProvider.SetHelpString(Me.txtProjDesc3, resources.GetString("txtProjDesc3.HelpString"))
        Me.txtProjDesc3.Location = New System.Drawing.Point(115, 128)
        Me.txtProjDesc3.Name = "txtProjDesc3"
        Me.HelpProvider.SetShowHelp(Me.txtProjDesc3, True)
        Me.txtProjDesc3.Size = New System.Drawing.Size(581, 23)
        Me.txtProjDesc3.TabIndex = 5
        Me.txtProjDesc3.Text = "txtProjDesc3"
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tpInformation)
        Me.tabMain.Controls.Add(Me.tpGeneral)
        Me.tabMain.Controls.Add(Me.tpSettings)
        Me.tabMain.Controls.Add(Me.tpLabData)
        Me.tabMain.Controls.Add(Me.tpGraphs)
        Me.tabMain.Controls.Add(Me.tpProject)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.HelpProvider.SetHelpString(Me.tabMain, resources.GetString("tabMain.HelpString"))
        Me.tabMain.HotTrack = True
        Me.tabMain.ImageList = Me.ImageList32
        Me.tabMain.ItemSize = New System.Drawing.Size(130, 35)
        Me.tabMain.Location = New System.Drawing.Point(0, 49)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.HelpProvider.SetShowHelp(Me.tabMain, True)
        Me.tabMain.Size = New System.Drawing.Size(968, 439)
        Me.tabMain.TabIndex = 2
        '
        'tpInformation
        '
        Me.tpInformation.Controls.Add(Me.tabInfo)
        Me.tpInformation.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.tpInformation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tpInformation.ImageIndex = 0
        Me.tpInformation.Location = New System.Drawing.Point(4, 39)
        Me.tpInformation.Name = "tpInformation"
        Me.tpInformation.Size = New System.Drawing.Size(960, 396)
        Me.tpInformation.TabIndex = 0
        Me.tpInformation.Text = "  General  "
        Me.tpInformation.UseVisualStyleBackColor = True
        '
        'tabInfo
        '
        Me.tabInfo.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.tabInfo.Controls.Add(Me.tpWatermark)
        Me.tabInfo.Controls.Add(Me.tpIntroduction)
        Me.tabInfo.Controls.Add(Me.tpLabProcedures)
        Me.tabInfo.Controls.Add(Me.tpDataEntry)
        Me.tabInfo.Controls.Add(Me.tpPrimer)
        Me.tabInfo.Controls.Add(Me.tpTestDesign)
        Me.tabInfo.Controls.Add(Me.tpReading)
        Me.tabInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabInfo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.tabInfo.HotTrack = True
        Me.tabInfo.ItemSize = New System.Drawing.Size(100, 18)
        Me.tabInfo.Location = New System.Drawing.Point(0, 0)
        Me.tabInfo.Name = "tabInfo"
        Me.tabInfo.SelectedIndex = 0
        Me.tabInfo.Size = New System.Drawing.Size(960, 396)
        Me.tabInfo.TabIndex = 0
        '
        'tpWatermark
        '
        Me.tpWatermark.Controls.Add(Me.pnlWatermark)
        Me.tpWatermark.Location = New System.Drawing.Point(4, 4)
        Me.tpWatermark.Name = "tpWatermark"
        Me.tpWatermark.Padding = New System.Windows.Forms.Padding(8)
        Me.tpWatermark.Size = New System.Drawing.Size(952, 370)
        Me.tpWatermark.TabIndex = 0
        Me.tpWatermark.Text = "Welcome to LtBod"
        Me.tpWatermark.UseVisualStyleBackColor = True
        '
        'pnlWatermark
        '
        Me.pnlWatermark.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pnlWatermark.BackColor = System.Drawing.SystemColors.Control
        Me.pnlWatermark.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlWatermark.Controls.Add(Me.PictureBox1)
        Me.pnlWatermark.Location = New System.Drawing.Point(283, 5)
        Me.pnlWatermark.Name = "pnlWatermark"
        Me.pnlWatermark.Size = New System.Drawing.Size(393, 346)
        Me.pnlWatermark.TabIndex = 0
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(391, 343)
        Me.PictureBox1.TabIndex = 13
        Me.PictureBox1.TabStop = False
        '
        'tpIntroduction
        '
        Me.tpIntroduction.Controls.Add(Me.rtxtIntroduction)
        Me.tpIntroduction.Location = New System.Drawing.Point(4, 4)
        Me.tpIntroduction.Name = "tpIntroduction"
        Me.tpIntroduction.Padding = New System.Windows.Forms.Padding(8)
        Me.tpIntroduction.Size = New System.Drawing.Size(728, 370)
        Me.tpIntroduction.TabIndex = 1
        Me.tpIntroduction.Text = "Introduction"
        Me.tpIntroduction.UseVisualStyleBackColor = True
        '
        'rtxtIntroduction
        '
        Me.rtxtIntroduction.BackColor = System.Drawing.SystemColors.Info
        Me.rtxtIntroduction.ContextMenuStrip = Me.mnuInfo
        Me.rtxtIntroduction.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtxtIntroduction.Location = New System.Drawing.Point(8, 8)
        Me.rtxtIntroduction.Name = "rtxtIntroduction"
        Me.rtxtIntroduction.ReadOnly = True
        Me.rtxtIntroduction.Size = New System.Drawing.Size(712, 354)
        Me.rtxtIntroduction.TabIndex = 0
        Me.rtxtIntroduction.Text = ""
        '
        'mnuInfo
        '
        Me.mnuInfo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuInfoCopy, Me.mnuInfoPrint})
        Me.mnuInfo.Name = "mnuInfo"
        Me.mnuInfo.Size = New System.Drawing.Size(145, 48)
        '
        'mnuInfoCopy
        '
        Me.mnuInfoCopy.Name = "mnuInfoCopy"
        Me.mnuInfoCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuInfoCopy.Size = New System.Drawing.Size(144, 22)
        Me.mnuInfoCopy.Text = "&Copy"
        '
        'mnuInfoPrint
        '
        Me.mnuInfoPrint.Name = "mnuInfoPrint"
        Me.mnuInfoPrint.Size = New System.Drawing.Size(144, 22)
        Me.mnuInfoPrint.Text = "&Print..."
        Me.mnuInfoPrint.Visible = False
        '
        'tpLabProcedures
        '
        Me.tpLabProcedures.Controls.Add(Me.rtxtProcedures)
        Me.tpLabProcedures.Location = New System.Drawing.Point(4, 4)
        Me.tpLabProcedures.Name = "tpLabProcedures"
        Me.tpLabProcedures.Padding = New System.Windows.Forms.Padding(8)
        Me.tpLabProcedures.Size = New System.Drawing.Size(728, 370)
        Me.tpLabProcedures.TabIndex = 2
        Me.tpLabProcedures.Text = "Lab Procedures"
        Me.tpLabProcedures.UseVisualStyleBackColor = True
        '
        'rtxtProcedures
        '
        Me.rtxtProcedures.BackColor = System.Drawing.SystemColors.Info
        Me.rtxtProcedures.ContextMenuStrip = Me.mnuInfo
        Me.rtxtProcedures.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtxtProcedures.Location = New System.Drawing.Point(8, 8)
        Me.rtxtProcedures.Name = "rtxtProcedures"
        Me.rtxtProcedures.ReadOnly = True
        Me.rtxtProcedures.Size = New System.Drawing.Size(712, 354)
        Me.rtxtProcedures.TabIndex = 0
        Me.rtxtProcedures.Text = ""
        '
        'tpDataEntry
        '
        Me.tpDataEntry.Controls.Add(Me.rtxtDataEntry)
        Me.tpDataEntry.Location = New System.Drawing.Point(4, 4)
        Me.tpDataEntry.Name = "tpDataEntry"
        Me.tpDataEntry.Padding = New System.Windows.Forms.Padding(8)
        Me.tpDataEntry.Size = New System.Drawing.Size(728, 370)
        Me.tpDataEntry.TabIndex = 3
        Me.tpDataEntry.Text = "Data Entry"
        Me.tpDataEntry.UseVisualStyleBackColor = True
        '
        'rtxtDataEntry
        '
        Me.rtxtDataEntry.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtxtDataEntry.BackColor = System.Drawing.SystemColors.Info
        Me.rtxtDataEntry.Location = New System.Drawing.Point(10, 10)
        Me.rtxtDataEntry.Name = "rtxtDataEntry"
        Me.rtxtDataEntry.Size = New System.Drawing.Size(706, 344)
        Me.rtxtDataEntry.TabIndex = 0
        Me.rtxtDataEntry.Text = ""
        '
        'tpPrimer
        '
        Me.tpPrimer.Controls.Add(Me.rtxtPrimer)
        Me.tpPrimer.Location = New System.Drawing.Point(4, 4)
        Me.tpPrimer.Name = "tpPrimer"
        Me.tpPrimer.Padding = New System.Windows.Forms.Padding(8)
        Me.tpPrimer.Size = New System.Drawing.Size(728, 370)
        Me.tpPrimer.TabIndex = 4
        Me.tpPrimer.Text = "LtBod Primer"
        Me.tpPrimer.UseVisualStyleBackColor = True
        '
        'rtxtPrimer
        '
        Me.rtxtPrimer.BackColor = System.Drawing.SystemColors.Info
        Me.rtxtPrimer.ContextMenuStrip = Me.mnuInfo
        Me.rtxtPrimer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtxtPrimer.Location = New System.Drawing.Point(8, 8)
        Me.rtxtPrimer.Name = "rtxtPrimer"
        Me.rtxtPrimer.ReadOnly = True
        Me.rtxtPrimer.Size = New System.Drawing.Size(712, 354)
        Me.rtxtPrimer.TabIndex = 0
        Me.rtxtPrimer.Text = ""
        '
        'tpTestDesign
        '
        Me.tpTestDesign.Controls.Add(Me.rtxtTestDesign)
        Me.tpTestDesign.Location = New System.Drawing.Point(4, 4)
        Me.tpTestDesign.Name = "tpTestDesign"
        Me.tpTestDesign.Padding = New System.Windows.Forms.Padding(8)
        Me.tpTestDesign.Size = New System.Drawing.Size(728, 370)
        Me.tpTestDesign.TabIndex = 5
        Me.tpTestDesign.Text = "Test Specifications"
        Me.tpTestDesign.UseVisualStyleBackColor = True
        '
        'rtxtTestDesign
        '
        Me.rtxtTestDesign.BackColor = System.Drawing.SystemColors.Info
        Me.rtxtTestDesign.ContextMenuStrip = Me.mnuInfo
        Me.rtxtTestDesign.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtxtTestDesign.Location = New System.Drawing.Point(8, 8)
        Me.rtxtTestDesign.Name = "rtxtTestDesign"
        Me.rtxtTestDesign.ReadOnly = True
        Me.rtxtTestDesign.Size = New System.Drawing.Size(712, 354)
        Me.rtxtTestDesign.TabIndex = 0
        Me.rtxtTestDesign.Text = ""
        '
        'tpReading
        '
        Me.tpReading.Controls.Add(Me.rtxtReading)
        Me.tpReading.Location = New System.Drawing.Point(4, 4)
        Me.tpReading.Name = "tpReading"
        Me.tpReading.Padding = New System.Windows.Forms.Padding(8)
        Me.tpReading.Size = New System.Drawing.Size(728, 370)
        Me.tpReading.TabIndex = 6
        Me.tpReading.Text = "Reading List"
        Me.tpReading.UseVisualStyleBackColor = True
        '
        'rtxtReading
        '
        Me.rtxtReading.BackColor = System.Drawing.SystemColors.Info
        Me.rtxtReading.ContextMenuStrip = Me.mnuInfo
        Me.rtxtReading.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtxtReading.Location = New System.Drawing.Point(8, 8)
        Me.rtxtReading.Name = "rtxtReading"
        Me.rtxtReading.ReadOnly = True
        Me.rtxtReading.Size = New System.Drawing.Size(712, 354)
        Me.rtxtReading.TabIndex = 0
        Me.rtxtReading.Text = ""
        '
        'tpGeneral
        '
        Me.tpGeneral.Controls.Add(Me.ProgressBar)
        Me.tpGeneral.Controls.Add(Me.GroupBox1)
        Me.tpGeneral.Controls.Add(Me.txtProjComments)
        Me.tpGeneral.Controls.Add(Me.Label28)
        Me.tpGeneral.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tpGeneral.ImageIndex = 8
        Me.tpGeneral.Location = New System.Drawing.Point(4, 39)
        Me.tpGeneral.Name = "tpGeneral"
        Me.tpGeneral.Size = New System.Drawing.Size(736, 396)
        Me.tpGeneral.TabIndex = 1
        Me.tpGeneral.Text = "Description"
        Me.tpGeneral.UseVisualStyleBackColor = True
        '
        'ProgressBar
        '
        Me.ProgressBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar.Location = New System.Drawing.Point(480, 365)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(226, 20)
        Me.ProgressBar.TabIndex = 3
        Me.ProgressBar.Value = 50
        Me.ProgressBar.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.txtProjDesc1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtProjName)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtProjDesc2)
        Me.GroupBox1.Controls.Add(Me.txtProjDesc4)
        Me.GroupBox1.Controls.Add(Me.txtProjDesc3)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(715, 197)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Sample Name and Description"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(10, 69)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(86, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "&Description:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Sample &Name:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtProjComments
        '
        Me.txtProjComments.AcceptsReturn = True
        Me.txtProjComments.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpProvider.SetHelpString(Me.txtProjComments, "Enter additional comments pertaining to this lab test. You may enter as many line" & _
        "s as you want.")
        Me.txtProjComments.Location = New System.Drawing.Point(125, 226)
        Me.txtProjComments.Multiline = True
        Me.txtProjComments.Name = "txtProjComments"
        Me.HelpProvider.SetShowHelp(Me.txtProjComments, True)
        Me.txtProjComments.Size = New System.Drawing.Size(581, 145)
        Me.txtProjComments.TabIndex = 2
        Me.txtProjComments.Text = "txtProjName"
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(19, 226)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(96, 40)
        Me.Label28.TabIndex = 1
        Me.Label28.Text = "Additional &Comments:"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tpSettings
        '
        Me.tpSettings.Controls.Add(Me.GroupBox3)
        Me.tpSettings.Controls.Add(Me.grpDataEntryType)
        Me.tpSettings.Controls.Add(Me.grpSalinityCorrectionMethod)
        Me.tpSettings.Controls.Add(Me.chkBackupFiles)
        Me.tpSettings.ImageIndex = 2
        Me.tpSettings.Location = New System.Drawing.Point(4, 39)
        Me.tpSettings.Name = "tpSettings"
        Me.tpSettings.Size = New System.Drawing.Size(736, 396)
        Me.tpSettings.TabIndex = 2
        Me.tpSettings.Text = "   Options   "
        Me.tpSettings.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.fgBounds)
        Me.GroupBox3.Location = New System.Drawing.Point(10, 226)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(715, 153)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "&Quality Control"
        '
        'fgBounds
        '
        Me.fgBounds.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fgBounds.ColumnInfo = "10,1,0,0,0,-1,Columns:"
        Me.fgBounds.ColumnPickerInfo.SearchMode = C1.Win.FlexGrid.ColumnPickerSearchMode.Contains
        Me.fgBounds.ColumnPickerInfo.ShowColumnMenuItem = False
        Me.fgBounds.ColumnPickerInfo.ShowToolButton = False
        Me.fgBounds.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.fgBounds.KeyActionTab = C1.Win.FlexGrid.KeyActionEnum.MoveAcross
        Me.fgBounds.Location = New System.Drawing.Point(8, 24)
        Me.fgBounds.Name = "fgBounds"
        Me.fgBounds.Rows.DefaultSize = 20
        Me.fgBounds.Size = New System.Drawing.Size(1211, 205)
        Me.fgBounds.TabIndex = 0
        Me.fgBounds.UseCompatibleTextRendering = False
        '
        'grpDataEntryType
        '
        Me.grpDataEntryType.Controls.Add(Me.chkDST)
        Me.grpDataEntryType.Controls.Add(Me.chkShowProcessed)
        Me.grpDataEntryType.Controls.Add(Me.Label5)
        Me.grpDataEntryType.Controls.Add(Me.txtMaxRows)
        Me.grpDataEntryType.Controls.Add(Me.txtNtoNBOD)
        Me.grpDataEntryType.Controls.Add(Me.lblNToNBODConversionFactor)
        Me.grpDataEntryType.Location = New System.Drawing.Point(10, 10)
        Me.grpDataEntryType.Name = "grpDataEntryType"
        Me.grpDataEntryType.Size = New System.Drawing.Size(307, 148)
        Me.grpDataEntryType.TabIndex = 0
        Me.grpDataEntryType.TabStop = False
        Me.grpDataEntryType.Text = "Data Entry"
        '
        'chkDST
        '
        Me.HelpProvider.SetHelpString(Me.chkDST, resources.GetString("chkDST.HelpString"))
        Me.chkDST.Location = New System.Drawing.Point(10, 59)
        Me.chkDST.Name = "chkDST"
        Me.HelpProvider.SetShowHelp(Me.chkDST, True)
        Me.chkDST.Size = New System.Drawing.Size(268, 20)
        Me.chkDST.TabIndex = 2
        Me.chkDST.Text = "Ad&just for Daylight Saving Time?"
        '
        'chkShowProcessed
        '
        Me.chkShowProcessed.Checked = True
        Me.chkShowProcessed.CheckState = System.Windows.Forms.CheckState.Checked
        Me.HelpProvider.SetHelpString(Me.chkShowProcessed, "If checked, elapsed time and BOD are computed and displayed in read-only columns o" & _
        "f the data entry grids.")
        Me.chkShowProcessed.Location = New System.Drawing.Point(10, 89)
        Me.chkShowProcessed.Name = "chkShowProcessed"
        Me.HelpProvider.SetShowHelp(Me.chkShowProcessed, True)
        Me.chkShowProcessed.Size = New System.Drawing.Size(230, 19)
        Me.chkShowProcessed.TabIndex = 3
        Me.chkShowProcessed.Text = "&Show Processed Data in Grid?"
        '
        'Label5
        '
        Me.HelpProvider.SetHelpString(Me.Label5, "This number determines the maximum number of rows in data entry grids. A smaller n" & _
        "umber makes it a little easier to scroll around in your data.")
        Me.Label5.Location = New System.Drawing.Point(10, 30)
        Me.Label5.Name = "Label5"
        Me.HelpProvider.SetShowHelp(Me.Label5, True)
        Me.Label5.Size = New System.Drawing.Size(220, 19)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Ma&ximum rows in data entry grids:"
        '
        'txtMaxRows
        '
        Me.HelpProvider.SetHelpString(Me.txtMaxRows, "This number determines the maximum number of rows in data entry grids. A smaller n" & _
        "umber makes it a little easier to scroll around in your data.")
        Me.txtMaxRows.Location = New System.Drawing.Point(240, 27)
        Me.txtMaxRows.Name = "txtMaxRows"
        Me.HelpProvider.SetShowHelp(Me.txtMaxRows, True)
        Me.txtMaxRows.Size = New System.Drawing.Size(58, 23)
        Me.txtMaxRows.TabIndex = 1
        Me.txtMaxRows.Text = "100"
        '
        'txtNtoNBOD
        '
        Me.HelpProvider.SetHelpString(Me.txtNtoNBOD, "This is the multiplier used to convert reductions in NO3 to NBOD.")
        Me.txtNtoNBOD.Location = New System.Drawing.Point(240, 116)
        Me.txtNtoNBOD.Name = "txtNtoNBOD"
        Me.HelpProvider.SetShowHelp(Me.txtNtoNBOD, True)
        Me.txtNtoNBOD.Size = New System.Drawing.Size(58, 23)
        Me.txtNtoNBOD.TabIndex = 4
        Me.txtNtoNBOD.Text = "4.57"
        '
        'lblNToNBODConversionFactor
        '
        Me.HelpProvider.SetHelpString(Me.lblNToNBODConversionFactor, "This is the multiplier used to convert reductions in NO3 to NBOD.")
        Me.lblNToNBODConversionFactor.Location = New System.Drawing.Point(10, 118)
        Me.lblNToNBODConversionFactor.Name = "lblNToNBODConversionFactor"
        Me.HelpProvider.SetShowHelp(Me.lblNToNBODConversionFactor, True)
        Me.lblNToNBODConversionFactor.Size = New System.Drawing.Size(240, 20)
        Me.lblNToNBODConversionFactor.TabIndex = 5
        Me.lblNToNBODConversionFactor.Text = "Oxygen Consumed by Nitrogen &Ratio:"
        '
        'grpSalinityCorrectionMethod
        '
        Me.grpSalinityCorrectionMethod.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpSalinityCorrectionMethod.Controls.Add(Me.chkSalinity)
        Me.grpSalinityCorrectionMethod.Controls.Add(Me.txtConcentration)
        Me.grpSalinityCorrectionMethod.Controls.Add(Me.txtTemperature)
        Me.grpSalinityCorrectionMethod.Controls.Add(Me.lblConcentration)
        Me.grpSalinityCorrectionMethod.Controls.Add(Me.lblTemperature)
        Me.grpSalinityCorrectionMethod.Controls.Add(Me.optEnterCorrectionFactorDirectly)
        Me.grpSalinityCorrectionMethod.Controls.Add(Me.optSampleSalinityMeasurement)
        Me.grpSalinityCorrectionMethod.Controls.Add(Me.optSampleConductivityMeasurement)
        Me.grpSalinityCorrectionMethod.Location = New System.Drawing.Point(326, 10)
        Me.grpSalinityCorrectionMethod.Name = "grpSalinityCorrectionMethod"
        Me.grpSalinityCorrectionMethod.Size = New System.Drawing.Size(399, 207)
        Me.grpSalinityCorrectionMethod.TabIndex = 2
        Me.grpSalinityCorrectionMethod.TabStop = False
        Me.grpSalinityCorrectionMethod.Text = "Salinity Correction Method"
        '
        'chkSalinity
        '
        Me.chkSalinity.Location = New System.Drawing.Point(10, 30)
        Me.chkSalinity.Name = "chkSalinity"
        Me.chkSalinity.Size = New System.Drawing.Size(259, 19)
        Me.chkSalinity.TabIndex = 0
        Me.chkSalinity.Text = "Correct DO Measurements for Salinity"
        '
        'txtConcentration
        '
        Me.txtConcentration.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtConcentration.Enabled = False
        Me.HelpProvider.SetHelpString(Me.txtConcentration, "The conductivity, salinity, or correction factor are entered here.")
        Me.txtConcentration.Location = New System.Drawing.Point(240, 175)
        Me.txtConcentration.Name = "txtConcentration"
        Me.HelpProvider.SetShowHelp(Me.txtConcentration, True)
        Me.txtConcentration.Size = New System.Drawing.Size(149, 23)
        Me.txtConcentration.TabIndex = 7
        '
        'txtTemperature
        '
        Me.txtTemperature.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTemperature.Enabled = False
        Me.HelpProvider.SetHelpString(Me.txtTemperature, "The salinity adjustment factor is computed using this value for temperature.")
        Me.txtTemperature.Location = New System.Drawing.Point(240, 145)
        Me.txtTemperature.Name = "txtTemperature"
        Me.HelpProvider.SetShowHelp(Me.txtTemperature, True)
        Me.txtTemperature.Size = New System.Drawing.Size(149, 23)
        Me.txtTemperature.TabIndex = 5
        '
        'lblConcentration
        '
        Me.lblConcentration.Enabled = False
        Me.HelpProvider.SetHelpString(Me.lblConcentration, "The conductivity, salinity, or correction factor are entered here.")
        Me.lblConcentration.Location = New System.Drawing.Point(38, 177)
        Me.lblConcentration.Name = "lblConcentration"
        Me.HelpProvider.SetShowHelp(Me.lblConcentration, True)
        Me.lblConcentration.Size = New System.Drawing.Size(192, 20)
        Me.lblConcentration.TabIndex = 6
        Me.lblConcentration.Text = "Conductivity at &25°C (uMhos):"
        '
        'lblTemperature
        '
        Me.lblTemperature.Enabled = False
        Me.HelpProvider.SetHelpString(Me.lblTemperature, "The salinity adjustment factor is computed using this value for temperature.")
        Me.lblTemperature.Location = New System.Drawing.Point(38, 148)
        Me.lblTemperature.Name = "lblTemperature"
        Me.HelpProvider.SetShowHelp(Me.lblTemperature, True)
        Me.lblTemperature.Size = New System.Drawing.Size(192, 19)
        Me.lblTemperature.TabIndex = 4
        Me.lblTemperature.Text = "&Water Temperature (°C):"
        '
        'optEnterCorrectionFactorDirectly
        '
        Me.optEnterCorrectionFactorDirectly.Enabled = False
        Me.HelpProvider.SetHelpString(Me.optEnterCorrectionFactorDirectly, "The DO correction factor for salinity is directly entered below.")
        Me.optEnterCorrectionFactorDirectly.Location = New System.Drawing.Point(19, 118)
        Me.optEnterCorrectionFactorDirectly.Name = "optEnterCorrectionFactorDirectly"
        Me.HelpProvider.SetShowHelp(Me.optEnterCorrectionFactorDirectly, True)
        Me.optEnterCorrectionFactorDirectly.Size = New System.Drawing.Size(259, 20)
        Me.optEnterCorrectionFactorDirectly.TabIndex = 3
        Me.optEnterCorrectionFactorDirectly.Text = "Enter Correction &Factor Directly"
        '
        'optSampleSalinityMeasurement
        '
        Me.optSampleSalinityMeasurement.Enabled = False
        Me.HelpProvider.SetHelpString(Me.optSampleSalinityMeasurement, "Sample DO will be corrected for salinity based on a single measured value entered" & _
        " below.")
        Me.optSampleSalinityMeasurement.Location = New System.Drawing.Point(19, 59)
        Me.optSampleSalinityMeasurement.Name = "optSampleSalinityMeasurement"
        Me.HelpProvider.SetShowHelp(Me.optSampleSalinityMeasurement, True)
        Me.optSampleSalinityMeasurement.Size = New System.Drawing.Size(259, 20)
        Me.optSampleSalinityMeasurement.TabIndex = 1
        Me.optSampleSalinityMeasurement.Text = "Sample &Salinity Measurement"
        '
        'optSampleConductivityMeasurement
        '
        Me.optSampleConductivityMeasurement.Enabled = False
        Me.HelpProvider.SetHelpString(Me.optSampleConductivityMeasurement, "Sample DO will be corrected for salinity which is estimated using a single value " & _
        "for measured conductivity entered below.")
        Me.optSampleConductivityMeasurement.Location = New System.Drawing.Point(19, 89)
        Me.optSampleConductivityMeasurement.Name = "optSampleConductivityMeasurement"
        Me.HelpProvider.SetShowHelp(Me.optSampleConductivityMeasurement, True)
        Me.optSampleConductivityMeasurement.Size = New System.Drawing.Size(259, 19)
        Me.optSampleConductivityMeasurement.TabIndex = 2
        Me.optSampleConductivityMeasurement.Text = "Sample &Conductivity Measurement"
        '
        'chkBackupFiles
        '
        Me.chkBackupFiles.Checked = True
        Me.chkBackupFiles.CheckState = System.Windows.Forms.CheckState.Checked
        Me.HelpProvider.SetHelpString(Me.chkBackupFiles, "If checked, a backup file (.BAK) will be created each time you save your project.")
        Me.chkBackupFiles.Location = New System.Drawing.Point(10, 177)
        Me.chkBackupFiles.Name = "chkBackupFiles"
        Me.HelpProvider.SetShowHelp(Me.chkBackupFiles, True)
        Me.chkBackupFiles.Size = New System.Drawing.Size(307, 20)
        Me.chkBackupFiles.TabIndex = 1
        Me.chkBackupFiles.Text = "Save &backup every time project file is saved? "
        Me.chkBackupFiles.Visible = False
        '
        'tpLabData
        '
        Me.tpLabData.Controls.Add(Me.tabBOD)
        Me.tpLabData.ImageIndex = 7
        Me.tpLabData.Location = New System.Drawing.Point(4, 39)
        Me.tpLabData.Name = "tpLabData"
        Me.tpLabData.Size = New System.Drawing.Size(736, 396)
        Me.tpLabData.TabIndex = 3
        Me.tpLabData.Text = "  Lab Data  "
        Me.tpLabData.UseVisualStyleBackColor = True
        '
        'tabBOD
        '
        Me.tabBOD.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.tabBOD.Controls.Add(Me.tpDataBOD)
        Me.tabBOD.Controls.Add(Me.tpDataNit)
        Me.tabBOD.Controls.Add(Me.tpInfoBOD)
        Me.tabBOD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabBOD.HotTrack = True
        Me.tabBOD.Location = New System.Drawing.Point(0, 0)
        Me.tabBOD.Name = "tabBOD"
        Me.tabBOD.SelectedIndex = 0
        Me.tabBOD.Size = New System.Drawing.Size(736, 396)
        Me.tabBOD.TabIndex = 0
        '
        'tpDataBOD
        '
        Me.tpDataBOD.Controls.Add(Me.fgBOD)
        Me.tpDataBOD.Controls.Add(Me.lblBOD)
        Me.tpDataBOD.Location = New System.Drawing.Point(4, 4)
        Me.tpDataBOD.Name = "tpDataBOD"
        Me.tpDataBOD.Padding = New System.Windows.Forms.Padding(8, 8, 8, 24)
        Me.tpDataBOD.Size = New System.Drawing.Size(728, 368)
        Me.tpDataBOD.TabIndex = 0
        Me.tpDataBOD.Text = "DO/BOD"
        Me.tpDataBOD.UseVisualStyleBackColor = True
        '
        'fgBOD
        '
        Me.fgBOD.ColumnInfo = "10,1,0,0,0,-1,Columns:"
        Me.fgBOD.ColumnPickerInfo.SearchMode = C1.Win.FlexGrid.ColumnPickerSearchMode.Contains
        Me.fgBOD.ColumnPickerInfo.ShowColumnMenuItem = False
        Me.fgBOD.ColumnPickerInfo.ShowToolButton = False
        Me.fgBOD.Dock = System.Windows.Forms.DockStyle.Top
        Me.fgBOD.KeyActionTab = C1.Win.FlexGrid.KeyActionEnum.MoveAcross
        Me.fgBOD.Location = New System.Drawing.Point(8, 8)
        Me.fgBOD.Name = "fgBOD"
        Me.fgBOD.Rows.DefaultSize = 20
        Me.fgBOD.Size = New System.Drawing.Size(712, 415)
        Me.fgBOD.TabIndex = 0
        Me.fgBOD.UseCompatibleTextRendering = False
        '
        'lblBOD
        '
        Me.lblBOD.AutoSize = True
        Me.lblBOD.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblBOD.Location = New System.Drawing.Point(8, 329)
        Me.lblBOD.Name = "lblBOD"
        Me.lblBOD.Size = New System.Drawing.Size(44, 15)
        Me.lblBOD.TabIndex = 1
        Me.lblBOD.Text = "lblBOD"
        '
        'tpDataNit
        '
        Me.tpDataNit.Controls.Add(Me.fgNit)
        Me.tpDataNit.Controls.Add(Me.lblNit)
        Me.tpDataNit.Location = New System.Drawing.Point(4, 4)
        Me.tpDataNit.Name = "tpDataNit"
        Me.tpDataNit.Padding = New System.Windows.Forms.Padding(8, 8, 8, 24)
        Me.tpDataNit.Size = New System.Drawing.Size(728, 368)
        Me.tpDataNit.TabIndex = 1
        Me.tpDataNit.Text = "Nitrogen"
        Me.tpDataNit.UseVisualStyleBackColor = True
        '
        'fgNit
        '
        Me.fgNit.ColumnInfo = "10,1,0,0,0,-1,Columns:"
        Me.fgNit.ColumnPickerInfo.SearchMode = C1.Win.FlexGrid.ColumnPickerSearchMode.Contains
        Me.fgNit.ColumnPickerInfo.ShowColumnMenuItem = False
        Me.fgNit.ColumnPickerInfo.ShowToolButton = False
        Me.fgNit.Dock = System.Windows.Forms.DockStyle.Top
        Me.fgNit.KeyActionTab = C1.Win.FlexGrid.KeyActionEnum.MoveAcross
        Me.fgNit.Location = New System.Drawing.Point(8, 8)
        Me.fgNit.Name = "fgNit"
        Me.fgNit.Rows.DefaultSize = 20
        Me.fgNit.Size = New System.Drawing.Size(712, 415)
        Me.fgNit.TabIndex = 0
        Me.fgNit.UseCompatibleTextRendering = False
        '
        'lblNit
        '
        Me.lblNit.AutoSize = True
        Me.lblNit.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblNit.Location = New System.Drawing.Point(8, 329)
        Me.lblNit.Name = "lblNit"
        Me.lblNit.Size = New System.Drawing.Size(41, 15)
        Me.lblNit.TabIndex = 1
        Me.lblNit.Text = "Label6"
        '
        'tpInfoBOD
        '
        Me.tpInfoBOD.Controls.Add(Me.rtxtDataDescription)
        Me.tpInfoBOD.Location = New System.Drawing.Point(4, 4)
        Me.tpInfoBOD.Name = "tpInfoBOD"
        Me.tpInfoBOD.Padding = New System.Windows.Forms.Padding(8)
        Me.tpInfoBOD.Size = New System.Drawing.Size(728, 368)
        Me.tpInfoBOD.TabIndex = 2
        Me.tpInfoBOD.Text = "Data Description"
        Me.tpInfoBOD.UseVisualStyleBackColor = True
        '
        'rtxtDataDescription
        '
        Me.rtxtDataDescription.BackColor = System.Drawing.SystemColors.Info
        Me.rtxtDataDescription.ContextMenuStrip = Me.mnuInfo
        Me.rtxtDataDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtxtDataDescription.Location = New System.Drawing.Point(8, 8)
        Me.rtxtDataDescription.Name = "rtxtDataDescription"
        Me.rtxtDataDescription.ReadOnly = True
        Me.rtxtDataDescription.Size = New System.Drawing.Size(712, 352)
        Me.rtxtDataDescription.TabIndex = 0
        Me.rtxtDataDescription.Text = ""
        '
        'tpGraphs
        '
        Me.tpGraphs.Controls.Add(Me.chtData)
        Me.tpGraphs.Controls.Add(Me.Splitter1)
        Me.tpGraphs.Controls.Add(Me.Label4)
        Me.tpGraphs.Controls.Add(Me.Panel1)
        Me.tpGraphs.ImageIndex = 6
        Me.tpGraphs.Location = New System.Drawing.Point(4, 39)
        Me.tpGraphs.Name = "tpGraphs"
        Me.tpGraphs.Size = New System.Drawing.Size(736, 396)
        Me.tpGraphs.TabIndex = 4
        Me.tpGraphs.Text = "   Graphs   "
        Me.tpGraphs.UseVisualStyleBackColor = True
        '
        'chtData
        '
        Me.chtData.AnimationLoad.Direction = C1.Chart.AnimationDirection.Y
        Me.chtData.AnimationLoad.Duration = 400
        Me.chtData.AnimationLoad.Easing = C1.Chart.Easing.Linear
        Me.chtData.AnimationLoad.Type = C1.Chart.AnimationType.All
        Me.chtData.AnimationSettings = C1.Chart.AnimationSettings.None
        Me.chtData.AnimationUpdate.Duration = 400
        Me.chtData.AnimationUpdate.Easing = C1.Chart.Easing.Linear
        Me.chtData.AnimationUpdate.Type = C1.Chart.AnimationType.All
        Me.chtData.AxisX.AxisLine = True
        Me.chtData.AxisX.Chart = Me.chtData
        Me.chtData.AxisX.DataSource = Nothing
        Me.chtData.AxisX.GroupProvider = Nothing
        Me.chtData.AxisX.GroupSeparator = C1.Chart.AxisGroupSeparator.None
        Me.chtData.AxisX.GroupTitleAlignment = C1.Chart.AxisLabelAlignment.Center
        Me.chtData.AxisX.GroupVisibilityLevel = 0
        Me.chtData.AxisX.LabelMax = False
        Me.chtData.AxisX.LabelMin = False
        Me.chtData.AxisX.PlotAreaName = Nothing
        Me.chtData.AxisX.TimeUnit = C1.Chart.TimeUnits.Day
        Me.chtData.AxisY.AxisLine = False
        Me.chtData.AxisY.Chart = Me.chtData
        Me.chtData.AxisY.DataSource = Nothing
        Me.chtData.AxisY.GroupProvider = Nothing
        Me.chtData.AxisY.GroupSeparator = C1.Chart.AxisGroupSeparator.None
        Me.chtData.AxisY.GroupTitleAlignment = C1.Chart.AxisLabelAlignment.Center
        Me.chtData.AxisY.GroupVisibilityLevel = 0
        Me.chtData.AxisY.LabelMax = False
        Me.chtData.AxisY.LabelMin = False
        Me.chtData.AxisY.PlotAreaName = Nothing
        Me.chtData.AxisY.TimeUnit = C1.Chart.TimeUnits.Day
        Me.chtData.BackColor = System.Drawing.SystemColors.Window
        Me.chtData.DataLabel.Angle = 0
        Me.chtData.DataLabel.Border = False
        Me.chtData.DataLabel.ConnectingLine = False
        Me.chtData.DataLabel.Content = Nothing
        Me.chtData.DataLabel.ContentOptions = C1.Chart.ContentOptions.WordWrap
        Me.chtData.DataLabel.MaxAutoLabels = 100
        Me.chtData.DataLabel.MaxLines = 0
        Me.chtData.DataLabel.MaxWidth = 0
        Me.chtData.DataLabel.Offset = 0
        Me.chtData.DataLabel.Overlapping = C1.Chart.LabelOverlapping.Show
        Me.chtData.DataLabel.OverlappingOptions = C1.Chart.LabelOverlappingOptions.OutsidePlotArea
        Me.chtData.DataLabel.Position = C1.Chart.LabelPosition.None
        Me.chtData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chtData.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.HelpProvider.SetHelpString(Me.chtData, "test")
        Me.chtData.Legend.ItemMaxWidth = 0
        Me.chtData.Legend.Orientation = C1.Chart.Orientation.Auto
        Me.chtData.Legend.Position = C1.Chart.Position.Left
        Me.chtData.Legend.Reversed = False
        Me.chtData.Legend.ScrollBars = C1.Chart.LegendScrollBars.None
        Me.chtData.Legend.TextWrapping = C1.Chart.TextWrapping.None
        Me.chtData.Legend.Title = Nothing
        Me.chtData.Location = New System.Drawing.Point(0, 0)
        Me.chtData.Margin = New System.Windows.Forms.Padding(10)
        Me.chtData.Name = "chtData"
        ElementSize1.SizeType = C1.Chart.ElementSizeType.Percentage
        ElementSize1.Value = 70.0R
        Me.chtData.Options.ClusterSize = ElementSize1
        Me.chtData.PlotMargin = New System.Windows.Forms.Padding(0)
        Me.chtData.SelectedSeries = Nothing
        Me.chtData.SelectionStyle.StrokeColor = System.Drawing.Color.Red
        Me.HelpProvider.SetShowHelp(Me.chtData, True)
        Me.chtData.Size = New System.Drawing.Size(575, 396)
        Me.chtData.TabIndex = 0
        Me.chtData.ToolTip.Content = ""
        '
        'Splitter1
        '
        Me.Splitter1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter1.Location = New System.Drawing.Point(575, 0)
        Me.Splitter1.MinExtra = 200
        Me.Splitter1.MinSize = 120
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(7, 396)
        Me.Splitter1.TabIndex = 2
        Me.Splitter1.TabStop = False
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label4.Location = New System.Drawing.Point(229, 146)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(134, 49)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Select Parameter and Test to Show Graph"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnOptions)
        Me.Panel1.Controls.Add(Me.btnShowAll)
        Me.Panel1.Controls.Add(Me.chkLegend)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.lstParameters)
        Me.Panel1.Controls.Add(Me.btnShowNone)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.lstTests)
        Me.Panel1.Controls.Add(Me.chkAxes)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(582, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(154, 396)
        Me.Panel1.TabIndex = 3
        '
        'btnOptions
        '
        Me.btnOptions.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.HelpProvider.SetHelpString(Me.btnOptions, "Display the ""Graph Options"" dialog which lets you control how graphs appear. ")
        Me.btnOptions.Location = New System.Drawing.Point(19, 274)
        Me.btnOptions.Name = "btnOptions"
        Me.HelpProvider.SetShowHelp(Me.btnOptions, True)
        Me.btnOptions.Size = New System.Drawing.Size(115, 26)
        Me.btnOptions.TabIndex = 6
        Me.btnOptions.Text = "Graph &Options..."
        Me.ToolTip.SetToolTip(Me.btnOptions, "Specify advanced graph options")
        Me.btnOptions.UseVisualStyleBackColor = True
        '
        'btnShowAll
        '
        Me.btnShowAll.Location = New System.Drawing.Point(10, 187)
        Me.btnShowAll.Name = "btnShowAll"
        Me.btnShowAll.Size = New System.Drawing.Size(62, 26)
        Me.btnShowAll.TabIndex = 2
        Me.btnShowAll.Text = "&All"
        Me.btnShowAll.UseVisualStyleBackColor = True
        '
        'chkLegend
        '
        Me.chkLegend.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.chkLegend.AutoSize = True
        Me.HelpProvider.SetHelpString(Me.chkLegend, "Display a legend on the graph.")
        Me.chkLegend.Location = New System.Drawing.Point(10, 217)
        Me.chkLegend.Name = "chkLegend"
        Me.HelpProvider.SetShowHelp(Me.chkLegend, True)
        Me.chkLegend.Size = New System.Drawing.Size(97, 19)
        Me.chkLegend.TabIndex = 4
        Me.chkLegend.Text = "Show &Legend"
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point)
        Me.HelpProvider.SetHelpString(Me.Label3, "This is a list of available parameters that can be graphed.")
        Me.Label3.Location = New System.Drawing.Point(19, 6)
        Me.Label3.Name = "Label3"
        Me.HelpProvider.SetShowHelp(Me.Label3, True)
        Me.Label3.Size = New System.Drawing.Size(115, 20)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Parameters:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lstParameters
        '
        Me.lstParameters.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstParameters.CheckOnClick = True
        Me.HelpProvider.SetHelpString(Me.lstParameters, "This is a list of available parameters that can be graphed.")
        Me.lstParameters.Items.AddRange(New Object() {"TBOD (mg/L)", "NBOD (mg/L)", "NO3 (mg/L as N)", "NH3 (mg/L as N)", "TKN (mg/L as N)", "Lab DO (mg/L)", "Total DO (mg/L)", "Temp (°C)"})
        Me.lstParameters.Location = New System.Drawing.Point(10, 30)
        Me.lstParameters.Name = "lstParameters"
        Me.HelpProvider.SetShowHelp(Me.lstParameters, True)
        Me.lstParameters.Size = New System.Drawing.Size(134, 148)
        Me.lstParameters.TabIndex = 1
        '
        'btnShowNone
        '
        Me.btnShowNone.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnShowNone.Location = New System.Drawing.Point(82, 187)
        Me.btnShowNone.Name = "btnShowNone"
        Me.btnShowNone.Size = New System.Drawing.Size(62, 26)
        Me.btnShowNone.TabIndex = 3
        Me.btnShowNone.Text = "&None"
        Me.btnShowNone.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point)
        Me.HelpProvider.SetHelpString(Me.Label6, "This lists all the lab tests in the current project. You can check one or more th" & _
        "an one if you want to compare the raw data for multiple tests.")
        Me.Label6.Location = New System.Drawing.Point(19, 309)
        Me.Label6.Name = "Label6"
        Me.HelpProvider.SetShowHelp(Me.Label6, True)
        Me.Label6.Size = New System.Drawing.Size(120, 20)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "Tests:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lstTests
        '
        Me.lstTests.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstTests.CheckOnClick = True
        Me.HelpProvider.SetHelpString(Me.lstTests, "This lists all the lab tests in the current project. You can check one or more th" & _
        "an one if you want to compare the raw data for multiple tests.")
        Me.lstTests.HorizontalScrollbar = True
        Me.lstTests.Items.AddRange(New Object() {"TBOD (mg/L)", "NBOD (mg/L)", "Temp (°C)", "DO (mg/L)", "Total DO (mg/L)", "TKN (mg/L as N)", "NH3 (mg/L as N)", "NO3 (mg/L as N)"})
        Me.lstTests.Location = New System.Drawing.Point(10, 332)
        Me.lstTests.Name = "lstTests"
        Me.HelpProvider.SetShowHelp(Me.lstTests, True)
        Me.lstTests.Size = New System.Drawing.Size(134, 22)
        Me.lstTests.TabIndex = 8
        '
        'chkAxes
        '
        Me.chkAxes.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.chkAxes.AutoSize = True
        Me.HelpProvider.SetHelpString(Me.chkAxes, "Check this if you want to force nitrogen data to be displayed on a second y-axis " & _
        "to the right. This is useful if nitrogen data are much smaller than TBOD data.")
        Me.chkAxes.Location = New System.Drawing.Point(10, 246)
        Me.chkAxes.Name = "chkAxes"
        Me.HelpProvider.SetShowHelp(Me.chkAxes, True)
        Me.chkAxes.Size = New System.Drawing.Size(108, 19)
        Me.chkAxes.TabIndex = 5
        Me.chkAxes.Text = "N on &Right Axis"
        '
        'tpProject
        '
        Me.tpProject.Controls.Add(Me.lvFileList)
        Me.tpProject.Controls.Add(Me.Label10)
        Me.tpProject.Controls.Add(Me.tbProjectFiles)
        Me.tpProject.ImageIndex = 4
        Me.tpProject.Location = New System.Drawing.Point(4, 39)
        Me.tpProject.Name = "tpProject"
        Me.tpProject.Size = New System.Drawing.Size(736, 396)
        Me.tpProject.TabIndex = 5
        Me.tpProject.Text = "Other Files"
        Me.tpProject.UseVisualStyleBackColor = True
        '
        'lvFileList
        '
        Me.lvFileList.AllowDrop = True
        Me.lvFileList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvFileList.ContextMenuStrip = Me.ContextMenuOtherFiles
        Me.HelpProvider.SetHelpString(Me.lvFileList, resources.GetString("lvFileList.HelpString"))
        Me.lvFileList.LargeImageList = Me.ilLargeIcons
        Me.lvFileList.Location = New System.Drawing.Point(10, 89)
        Me.lvFileList.Name = "lvFileList"
        Me.HelpProvider.SetShowHelp(Me.lvFileList, True)
        Me.lvFileList.Size = New System.Drawing.Size(715, 285)
        Me.lvFileList.SmallImageList = Me.ilSmallIcons
        Me.lvFileList.TabIndex = 2
        Me.lvFileList.UseCompatibleStateImageBehavior = False
        '
        'ContextMenuOtherFiles
        '
        Me.ContextMenuOtherFiles.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOtherOpen, Me.mnuSep16, Me.mnuOtherAdd, Me.mnuOtherRemove})
        Me.ContextMenuOtherFiles.Name = "ContextMenuOtherFiles"
        Me.ContextMenuOtherFiles.Size = New System.Drawing.Size(163, 76)
        '
        'mnuOtherOpen
        '
        Me.mnuOtherOpen.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
        Me.mnuOtherOpen.Name = "mnuOtherOpen"
        Me.mnuOtherOpen.Size = New System.Drawing.Size(162, 22)
        Me.mnuOtherOpen.Text = "&Open File..."
        '
        'mnuSep16
        '
        Me.mnuSep16.Name = "mnuSep16"
        Me.mnuSep16.Size = New System.Drawing.Size(159, 6)
        '
        'mnuOtherAdd
        '
        Me.mnuOtherAdd.Name = "mnuOtherAdd"
        Me.mnuOtherAdd.ShortcutKeys = System.Windows.Forms.Keys.Insert
        Me.mnuOtherAdd.Size = New System.Drawing.Size(162, 22)
        Me.mnuOtherAdd.Text = "&Add File..."
        '
        'mnuOtherRemove
        '
        Me.mnuOtherRemove.Name = "mnuOtherRemove"
        Me.mnuOtherRemove.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.mnuOtherRemove.Size = New System.Drawing.Size(162, 22)
        Me.mnuOtherRemove.Text = "&Remove File"
        '
        'ilLargeIcons
        '
        Me.ilLargeIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ilLargeIcons.ImageSize = New System.Drawing.Size(32, 32)
        Me.ilLargeIcons.TransparentColor = System.Drawing.Color.Transparent
        '
        'ilSmallIcons
        '
        Me.ilSmallIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ilSmallIcons.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilSmallIcons.TransparentColor = System.Drawing.Color.Transparent
        '
        'Label10
        '
        Me.Label10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.BackColor = System.Drawing.SystemColors.Info
        Me.HelpProvider.SetHelpString(Me.Label10, "These are instructions on how to use the 'Other Project Files' tab.")
        Me.Label10.Location = New System.Drawing.Point(10, 10)
        Me.Label10.Name = "Label10"
        Me.HelpProvider.SetShowHelp(Me.Label10, True)
        Me.Label10.Size = New System.Drawing.Size(715, 50)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Drag and drop your favorite files from Windows Explorer to the list below (or bro" & _
        "wse by clicking the Open icon); double-click on the file to launch the associate" & _
        "d application and load the file."
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbProjectFiles
        '
        Me.tbProjectFiles.Dock = System.Windows.Forms.DockStyle.None
        Me.tbProjectFiles.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.HelpProvider.SetHelpString(Me.tbProjectFiles, resources.GetString("tbProjectFiles.HelpString"))
        Me.tbProjectFiles.ImageList = Me.ImageList
        Me.tbProjectFiles.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbBtnProjAdd, Me.tbBtnProjRemove, Me.tbBtnProjSep1, Me.tbBtnProjOpen, Me.tbBtnProjSep2, Me.tbBtnProjLgIcons, Me.tbBtnProjSmIcons, Me.tbBtnProjList})
        Me.tbProjectFiles.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.tbProjectFiles.Location = New System.Drawing.Point(12, 60)
        Me.tbProjectFiles.Name = "tbProjectFiles"
        Me.HelpProvider.SetShowHelp(Me.tbProjectFiles, True)
        Me.tbProjectFiles.Size = New System.Drawing.Size(170, 25)
        Me.tbProjectFiles.TabIndex = 1
        '
        'tbBtnProjAdd
        '
        Me.tbBtnProjAdd.ImageIndex = 1
        Me.tbBtnProjAdd.Name = "tbBtnProjAdd"
        Me.tbBtnProjAdd.Size = New System.Drawing.Size(23, 22)
        Me.tbBtnProjAdd.Tag = "Add"
        Me.tbBtnProjAdd.ToolTipText = "Add file to list (also drag and drop)"
        '
        'tbBtnProjRemove
        '
        Me.tbBtnProjRemove.ImageIndex = 3
        Me.tbBtnProjRemove.Name = "tbBtnProjRemove"
        Me.tbBtnProjRemove.Size = New System.Drawing.Size(23, 22)
        Me.tbBtnProjRemove.Tag = "Remove"
        Me.tbBtnProjRemove.ToolTipText = "Remove file from list (will not delete file)"
        '
        'tbBtnProjSep1
        '
        Me.tbBtnProjSep1.Name = "tbBtnProjSep1"
        Me.tbBtnProjSep1.Size = New System.Drawing.Size(6, 25)
        '
        'tbBtnProjOpen
        '
        Me.tbBtnProjOpen.ImageIndex = 7
        Me.tbBtnProjOpen.Name = "tbBtnProjOpen"
        Me.tbBtnProjOpen.Size = New System.Drawing.Size(23, 22)
        Me.tbBtnProjOpen.Tag = "Open"
        Me.tbBtnProjOpen.ToolTipText = "Open selected file using associated application (also double-click)"
        '
        'tbBtnProjSep2
        '
        Me.tbBtnProjSep2.Name = "tbBtnProjSep2"
        Me.tbBtnProjSep2.Size = New System.Drawing.Size(23, 22)
        '
        'tbBtnProjLgIcons
        '
        Me.tbBtnProjLgIcons.ImageIndex = 11
        Me.tbBtnProjLgIcons.Name = "tbBtnProjLgIcons"
        Me.tbBtnProjLgIcons.Size = New System.Drawing.Size(23, 22)
        Me.tbBtnProjLgIcons.Tag = "LgIcons"
        Me.tbBtnProjLgIcons.ToolTipText = "Display as large icons"
        '
        'tbBtnProjSmIcons
        '
        Me.tbBtnProjSmIcons.ImageIndex = 12
        Me.tbBtnProjSmIcons.Name = "tbBtnProjSmIcons"
        Me.tbBtnProjSmIcons.Size = New System.Drawing.Size(23, 22)
        Me.tbBtnProjSmIcons.Tag = "SmIcons"
        Me.tbBtnProjSmIcons.ToolTipText = "Display as small icons"
        '
        'tbBtnProjList
        '
        Me.tbBtnProjList.ImageIndex = 13
        Me.tbBtnProjList.Name = "tbBtnProjList"
        Me.tbBtnProjList.Size = New System.Drawing.Size(23, 22)
        Me.tbBtnProjList.Tag = "List"
        Me.tbBtnProjList.ToolTipText = "Display as list"
        '
        'ImageList32
        '
        Me.ImageList32.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList32.ImageStream = CType(resources.GetObject("ImageList32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList32.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList32.Images.SetKeyName(0, "LtBod.ico")
        Me.ImageList32.Images.SetKeyName(1, "Branch.ico")
        Me.ImageList32.Images.SetKeyName(2, "Web_GlobalAppClass.ico")
        Me.ImageList32.Images.SetKeyName(3, "btnH.ico")
        Me.ImageList32.Images.SetKeyName(4, "CLIP07.ICO")
        Me.ImageList32.Images.SetKeyName(5, "Web_XSLT.ico")
        Me.ImageList32.Images.SetKeyName(6, "performance.ico")
        Me.ImageList32.Images.SetKeyName(7, "NOTE16.ICO")
        Me.ImageList32.Images.SetKeyName(8, "NOTE04.ICO")
        '
        'ToolbarMain
        '
        Me.ToolbarMain.AllowMerge = False
        Me.ToolbarMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.HelpProvider.SetHelpString(Me.ToolbarMain, "This toolbar provides a quick alternative to selecting commands from the drop-dow" & _
        "n menus. The purpose of each button is displayed as a tooltip when the mouse hov" & _
        "ers over the button.")
        Me.ToolbarMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnNew, Me.tsBtnOpen, Me.tsBtnOpenLast, Me.tsBtnSave, Me.tsBtnClose, Me.ToolStripSeparator1, Me.tsBtnExcel, Me.tsBtnPreview, Me.tsBtnPrint, Me.tsBtnMult, Me.ToolStripSeparator2, Me.tsBtnRun, Me.tsBtnRunMult, Me.ToolStripSeparator3, Me.tsBtnCalc, Me.ToolStripSeparator5, Me.tsBtnHelp, Me.ToolStripSeparator4, Me.cboVersion, Me.lblVersion})
        Me.ToolbarMain.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolbarMain.Location = New System.Drawing.Point(0, 24)
        Me.ToolbarMain.Name = "ToolbarMain"
        Me.HelpProvider.SetShowHelp(Me.ToolbarMain, True)
        Me.ToolbarMain.Size = New System.Drawing.Size(968, 25)
        Me.ToolbarMain.TabIndex = 1
        Me.ToolbarMain.Text = "ToolStrip1"
        '
        'tsBtnNew
        '
        Me.tsBtnNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnNew.Image = CType(resources.GetObject("tsBtnNew.Image"), System.Drawing.Image)
        Me.tsBtnNew.Name = "tsBtnNew"
        Me.tsBtnNew.Size = New System.Drawing.Size(23, 22)
        Me.tsBtnNew.Text = "New"
        Me.tsBtnNew.ToolTipText = "Build new lab test using a simplified wizard interface"
        '
        'tsBtnOpen
        '
        Me.tsBtnOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnOpen.Image = CType(resources.GetObject("tsBtnOpen.Image"), System.Drawing.Image)
        Me.tsBtnOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnOpen.Name = "tsBtnOpen"
        Me.tsBtnOpen.Size = New System.Drawing.Size(23, 22)
        Me.tsBtnOpen.Text = "Open"
        Me.tsBtnOpen.ToolTipText = "Open existing file which may contain one or more model versions and display in ed" & _
    "itor"
        '
        'tsBtnOpenLast
        '
        Me.tsBtnOpenLast.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnOpenLast.Image = CType(resources.GetObject("tsBtnOpenLast.Image"), System.Drawing.Image)
        Me.tsBtnOpenLast.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnOpenLast.Name = "tsBtnOpenLast"
        Me.tsBtnOpenLast.Size = New System.Drawing.Size(23, 22)
        Me.tsBtnOpenLast.Text = "Last"
        Me.tsBtnOpenLast.ToolTipText = "Open the last project you were working on"
        '
        'tsBtnSave
        '
        Me.tsBtnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnSave.Image = CType(resources.GetObject("tsBtnSave.Image"), System.Drawing.Image)
        Me.tsBtnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnSave.Name = "tsBtnSave"
        Me.tsBtnSave.Size = New System.Drawing.Size(23, 22)
        Me.tsBtnSave.Text = "Save"
        Me.tsBtnSave.ToolTipText = "Save this project to Version 3.0 file"
        '
        'tsBtnClose
        '
        Me.tsBtnClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnClose.Image = CType(resources.GetObject("tsBtnClose.Image"), System.Drawing.Image)
        Me.tsBtnClose.ImageTransparentColor = System.Drawing.Color.White
        Me.tsBtnClose.Name = "tsBtnClose"
        Me.tsBtnClose.Size = New System.Drawing.Size(23, 22)
        Me.tsBtnClose.Text = "Close"
        Me.tsBtnClose.ToolTipText = "Close this project and return to startup screen"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tsBtnExcel
        '
        Me.tsBtnExcel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnExcel.Image = CType(resources.GetObject("tsBtnExcel.Image"), System.Drawing.Image)
        Me.tsBtnExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnExcel.Name = "tsBtnExcel"
        Me.tsBtnExcel.Size = New System.Drawing.Size(23, 22)
        Me.tsBtnExcel.Text = "Excel"
        Me.tsBtnExcel.ToolTipText = "Send some or all input data to Excel spreadsheet file"
        '
        'tsBtnPreview
        '
        Me.tsBtnPreview.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnPreview.Image = CType(resources.GetObject("tsBtnPreview.Image"), System.Drawing.Image)
        Me.tsBtnPreview.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnPreview.Name = "tsBtnPreview"
        Me.tsBtnPreview.Size = New System.Drawing.Size(23, 22)
        Me.tsBtnPreview.Text = "Preview"
        Me.tsBtnPreview.ToolTipText = "Send some or all input data to print preview"
        '
        'tsBtnPrint
        '
        Me.tsBtnPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnPrint.Image = CType(resources.GetObject("tsBtnPrint.Image"), System.Drawing.Image)
        Me.tsBtnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnPrint.Name = "tsBtnPrint"
        Me.tsBtnPrint.Size = New System.Drawing.Size(23, 22)
        Me.tsBtnPrint.Text = "Print"
        Me.tsBtnPrint.ToolTipText = "Send some or all input data to printer"
        '
        'tsBtnMult
        '
        Me.tsBtnMult.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnMult.Image = CType(resources.GetObject("tsBtnMult.Image"), System.Drawing.Image)
        Me.tsBtnMult.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnMult.Name = "tsBtnMult"
        Me.tsBtnMult.Size = New System.Drawing.Size(23, 22)
        Me.tsBtnMult.Text = "Options"
        Me.tsBtnMult.ToolTipText = "Output one or more formal reports to printer, text file, or Excel"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'tsBtnRun
        '
        Me.tsBtnRun.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnRun.Image = CType(resources.GetObject("tsBtnRun.Image"), System.Drawing.Image)
        Me.tsBtnRun.ImageTransparentColor = System.Drawing.Color.Silver
        Me.tsBtnRun.Name = "tsBtnRun"
        Me.tsBtnRun.Size = New System.Drawing.Size(23, 22)
        Me.tsBtnRun.Text = "Run"
        Me.tsBtnRun.ToolTipText = "Perform analysis for the currently selected version and display results"
        '
        'tsBtnRunMult
        '
        Me.tsBtnRunMult.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnRunMult.Image = CType(resources.GetObject("tsBtnRunMult.Image"), System.Drawing.Image)
        Me.tsBtnRunMult.ImageTransparentColor = System.Drawing.Color.Silver
        Me.tsBtnRunMult.Name = "tsBtnRunMult"
        Me.tsBtnRunMult.Size = New System.Drawing.Size(23, 22)
        Me.tsBtnRunMult.Text = "Part"
        Me.tsBtnRunMult.ToolTipText = "Display comparison of this run and previous run"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'tsBtnCalc
        '
        Me.tsBtnCalc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnCalc.Image = CType(resources.GetObject("tsBtnCalc.Image"), System.Drawing.Image)
        Me.tsBtnCalc.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnCalc.Name = "tsBtnCalc"
        Me.tsBtnCalc.Size = New System.Drawing.Size(23, 22)
        Me.tsBtnCalc.Text = "ToolStripButton1"
        Me.tsBtnCalc.ToolTipText = "Open the GaEst Calculator for selected model characteristics"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'tsBtnHelp
        '
        Me.tsBtnHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnHelp.Image = CType(resources.GetObject("tsBtnHelp.Image"), System.Drawing.Image)
        Me.tsBtnHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnHelp.Name = "tsBtnHelp"
        Me.tsBtnHelp.Size = New System.Drawing.Size(23, 22)
        Me.tsBtnHelp.Text = "Help"
        Me.tsBtnHelp.ToolTipText = "Enable ""What's This?"" help; then click on form item to display help text"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'lblVersion
        '
        Me.lblVersion.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(105, 22)
        Me.lblVersion.Text = "Test Name (99/99):"
        '
        'cboVersion
        '
        Me.cboVersion.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cboVersion.AutoToolTip = True
        Me.cboVersion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVersion.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.cboVersion.Name = "cboVersion"
        Me.cboVersion.Size = New System.Drawing.Size(300, 25)
        '
        'ContextMenuCht
        '
        Me.ContextMenuCht.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuReturn, Me.mnuSep17, Me.mnuCopy, Me.mnuPrint})
        Me.ContextMenuCht.Name = "ContextMenuCht"
        Me.ContextMenuCht.Size = New System.Drawing.Size(202, 76)
        '
        'mnuReturn
        '
        Me.mnuReturn.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
        Me.mnuReturn.Name = "mnuReturn"
        Me.mnuReturn.Size = New System.Drawing.Size(201, 22)
        Me.mnuReturn.Text = "&Return to Spreadsheet"
        '
        'mnuSep17
        '
        Me.mnuSep17.Name = "mnuSep17"
        Me.mnuSep17.Size = New System.Drawing.Size(198, 6)
        '
        'mnuCopy
        '
        Me.mnuCopy.Name = "mnuCopy"
        Me.mnuCopy.Size = New System.Drawing.Size(201, 22)
        Me.mnuCopy.Text = "&Copy"
        '
        'mnuPrint
        '
        Me.mnuPrint.Name = "mnuPrint"
        Me.mnuPrint.Size = New System.Drawing.Size(201, 22)
        Me.mnuPrint.Text = "&Print..."
        '
        'ContextMenuNetwork
        '
        Me.ContextMenuNetwork.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNetworkAddBranch, Me.mnuNetworkDeleteBranch, Me.mnuNetworkAppendSegments, Me.mnuSep14, Me.mnuNetworkInsertSegment, Me.mnuNetworkDeleteSegment, Me.mnuSep15, Me.mnuNetworkCopy, Me.mnuNetworkPrint})
        Me.ContextMenuNetwork.Name = "ContextMenuNetwork"
        Me.ContextMenuNetwork.Size = New System.Drawing.Size(220, 170)
        '
        'mnuNetworkAddBranch
        '
        Me.mnuNetworkAddBranch.Name = "mnuNetworkAddBranch"
        Me.mnuNetworkAddBranch.Size = New System.Drawing.Size(219, 22)
        Me.mnuNetworkAddBranch.Text = "&Add Branch..."
        '
        'mnuNetworkDeleteBranch
        '
        Me.mnuNetworkDeleteBranch.Name = "mnuNetworkDeleteBranch"
        Me.mnuNetworkDeleteBranch.Size = New System.Drawing.Size(219, 22)
        Me.mnuNetworkDeleteBranch.Text = "&Delete Branch..."
        '
        'mnuNetworkAppendSegments
        '
        Me.mnuNetworkAppendSegments.Name = "mnuNetworkAppendSegments"
        Me.mnuNetworkAppendSegments.Size = New System.Drawing.Size(219, 22)
        Me.mnuNetworkAppendSegments.Text = "A&ppend Segments..."
        '
        'mnuSep14
        '
        Me.mnuSep14.Name = "mnuSep14"
        Me.mnuSep14.Size = New System.Drawing.Size(216, 6)
        '
        'mnuNetworkInsertSegment
        '
        Me.mnuNetworkInsertSegment.Name = "mnuNetworkInsertSegment"
        Me.mnuNetworkInsertSegment.Size = New System.Drawing.Size(219, 22)
        Me.mnuNetworkInsertSegment.Text = "&Insert Segment..."
        '
        'mnuNetworkDeleteSegment
        '
        Me.mnuNetworkDeleteSegment.Name = "mnuNetworkDeleteSegment"
        Me.mnuNetworkDeleteSegment.Size = New System.Drawing.Size(219, 22)
        Me.mnuNetworkDeleteSegment.Text = "Delete &Segment"
        '
        'mnuSep15
        '
        Me.mnuSep15.Name = "mnuSep15"
        Me.mnuSep15.Size = New System.Drawing.Size(216, 6)
        '
        'mnuNetworkCopy
        '
        Me.mnuNetworkCopy.Name = "mnuNetworkCopy"
        Me.mnuNetworkCopy.Size = New System.Drawing.Size(219, 22)
        Me.mnuNetworkCopy.Text = "Copy Diagram to Clipboard"
        '
        'mnuNetworkPrint
        '
        Me.mnuNetworkPrint.Name = "mnuNetworkPrint"
        Me.mnuNetworkPrint.Size = New System.Drawing.Size(219, 22)
        Me.mnuNetworkPrint.Text = "Print..."
        '
        'ToolTip
        '
        '
        'ErrorProvider
        '
        Me.ErrorProvider.ContainerControl = Me
        '
        'MenuMain
        '
        Me.MenuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.msFile, Me.msVersion, Me.msAnalyze, Me.msReports, Me.msTools, Me.msHelp})
        Me.MenuMain.Location = New System.Drawing.Point(0, 0)
        Me.MenuMain.Name = "MenuMain"
        Me.MenuMain.Size = New System.Drawing.Size(968, 24)
        Me.MenuMain.TabIndex = 0
        Me.MenuMain.Text = "MenuStrip1"
        '
        'msFile
        '
        Me.msFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.msFileOpen, Me.msFileOpenLast, Me.msFileSave, Me.msFileSaveAs, Me.msFileClose, Me.ToolStripMenuItem1, Me.msFileText, Me.msFileExcel, Me.msFileSetup, Me.msFilePreview, Me.msFilePrint, Me.ToolStripMenuItem2, Me.msFileMru, Me.ToolStripMenuItem3, Me.msFileExit})
        Me.msFile.Name = "msFile"
        Me.msFile.Size = New System.Drawing.Size(37, 20)
        Me.msFile.Text = "&File"
        '
        'msFileOpen
        '
        Me.msFileOpen.Image = CType(resources.GetObject("msFileOpen.Image"), System.Drawing.Image)
        Me.msFileOpen.Name = "msFileOpen"
        Me.msFileOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.msFileOpen.Size = New System.Drawing.Size(207, 22)
        Me.msFileOpen.Text = "&Open Project..."
        Me.msFileOpen.ToolTipText = "Open existing file which may contain one or more model versions and display in ed" & _
    "itor"
        '
        'msFileOpenLast
        '
        Me.msFileOpenLast.Image = CType(resources.GetObject("msFileOpenLast.Image"), System.Drawing.Image)
        Me.msFileOpenLast.Name = "msFileOpenLast"
        Me.msFileOpenLast.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.msFileOpenLast.Size = New System.Drawing.Size(207, 22)
        Me.msFileOpenLast.Text = "Open &Last Project"
        Me.msFileOpenLast.ToolTipText = "Open the last project you were working on"
        '
        'msFileSave
        '
        Me.msFileSave.Image = CType(resources.GetObject("msFileSave.Image"), System.Drawing.Image)
        Me.msFileSave.Name = "msFileSave"
        Me.msFileSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.msFileSave.Size = New System.Drawing.Size(207, 22)
        Me.msFileSave.Text = "&Save Project"
        Me.msFileSave.ToolTipText = "Save this project to Version 3.0 file"
        '
        'msFileSaveAs
        '
        Me.msFileSaveAs.Image = CType(resources.GetObject("msFileSaveAs.Image"), System.Drawing.Image)
        Me.msFileSaveAs.Name = "msFileSaveAs"
        Me.msFileSaveAs.Size = New System.Drawing.Size(207, 22)
        Me.msFileSaveAs.Text = "Save Project &As..."
        Me.msFileSaveAs.ToolTipText = "Save this project to a different name (or version 2.2 file)"
        '
        'msFileClose
        '
        Me.msFileClose.Image = CType(resources.GetObject("msFileClose.Image"), System.Drawing.Image)
        Me.msFileClose.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.msFileClose.Name = "msFileClose"
        Me.msFileClose.Size = New System.Drawing.Size(207, 22)
        Me.msFileClose.Text = "&Close Project"
        Me.msFileClose.ToolTipText = "Close this project and return to startup screen"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(204, 6)
        '
        'msFileText
        '
        Me.msFileText.Image = CType(resources.GetObject("msFileText.Image"), System.Drawing.Image)
        Me.msFileText.Name = "msFileText"
        Me.msFileText.Size = New System.Drawing.Size(207, 22)
        Me.msFileText.Text = "Send to Text &File..."
        Me.msFileText.ToolTipText = "Send some or all input data to tab-delimited text file"
        '
        'msFileExcel
        '
        Me.msFileExcel.Image = CType(resources.GetObject("msFileExcel.Image"), System.Drawing.Image)
        Me.msFileExcel.Name = "msFileExcel"
        Me.msFileExcel.Size = New System.Drawing.Size(207, 22)
        Me.msFileExcel.Text = "Send to &Excel..."
        Me.msFileExcel.ToolTipText = "Send some or all input data to Excel spreadsheet file"
        '
        'msFileSetup
        '
        Me.msFileSetup.Name = "msFileSetup"
        Me.msFileSetup.Size = New System.Drawing.Size(207, 22)
        Me.msFileSetup.Text = "Page Se&tup..."
        Me.msFileSetup.ToolTipText = "Setup printer and page size, orientation, margins"
        '
        'msFilePreview
        '
        Me.msFilePreview.Image = CType(resources.GetObject("msFilePreview.Image"), System.Drawing.Image)
        Me.msFilePreview.Name = "msFilePreview"
        Me.msFilePreview.Size = New System.Drawing.Size(207, 22)
        Me.msFilePreview.Text = "Print Pre&view..."
        Me.msFilePreview.ToolTipText = "Send some or all input data to print preview"
        '
        'msFilePrint
        '
        Me.msFilePrint.Image = CType(resources.GetObject("msFilePrint.Image"), System.Drawing.Image)
        Me.msFilePrint.Name = "msFilePrint"
        Me.msFilePrint.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.msFilePrint.Size = New System.Drawing.Size(207, 22)
        Me.msFilePrint.Text = "&Print..."
        Me.msFilePrint.ToolTipText = "Send some or all input data to printer"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(204, 6)
        '
        'msFileMru
        '
        Me.msFileMru.Image = CType(resources.GetObject("msFileMru.Image"), System.Drawing.Image)
        Me.msFileMru.Name = "msFileMru"
        Me.msFileMru.Size = New System.Drawing.Size(207, 22)
        Me.msFileMru.Text = "&Recent Files"
        Me.msFileMru.ToolTipText = "Open recently used file"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(204, 6)
        '
        'msFileExit
        '
        Me.msFileExit.Image = CType(resources.GetObject("msFileExit.Image"), System.Drawing.Image)
        Me.msFileExit.Name = "msFileExit"
        Me.msFileExit.Size = New System.Drawing.Size(207, 22)
        Me.msFileExit.Text = "E&xit LtBod"
        Me.msFileExit.ToolTipText = "Exit application (if there are unsaved changes, you will be prompted to save your" & _
    " changes first)"
        '
        'msVersion
        '
        Me.msVersion.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.msVersionNew, Me.msVersionImport, Me.ToolStripSeparator8, Me.msVersionRemove, Me.msVersionOrder, Me.ToolStripMenuItem5, Me.msVersionAdd, Me.msVersionSave})
        Me.msVersion.Name = "msVersion"
        Me.msVersion.Size = New System.Drawing.Size(61, 20)
        Me.msVersion.Text = "&Lab Test"
        '
        'msVersionNew
        '
        Me.msVersionNew.Image = CType(resources.GetObject("msVersionNew.Image"), System.Drawing.Image)
        Me.msVersionNew.Name = "msVersionNew"
        Me.msVersionNew.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.msVersionNew.Size = New System.Drawing.Size(228, 22)
        Me.msVersionNew.Text = "Create &New..."
        Me.msVersionNew.ToolTipText = "Create new lab test"
        '
        'msVersionImport
        '
        Me.msVersionImport.Image = CType(resources.GetObject("msVersionImport.Image"), System.Drawing.Image)
        Me.msVersionImport.Name = "msVersionImport"
        Me.msVersionImport.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.msVersionImport.Size = New System.Drawing.Size(228, 22)
        Me.msVersionImport.Text = "&Import Lab Test Data..."
        Me.msVersionImport.ToolTipText = "Import lab test data in a variety of text formats"
        Me.msVersionImport.Visible = False
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(225, 6)
        '
        'msVersionRemove
        '
        Me.msVersionRemove.Image = CType(resources.GetObject("msVersionRemove.Image"), System.Drawing.Image)
        Me.msVersionRemove.Name = "msVersionRemove"
        Me.msVersionRemove.Size = New System.Drawing.Size(228, 22)
        Me.msVersionRemove.Text = "&Remove..."
        Me.msVersionRemove.ToolTipText = "Permanently remove one of your lab tests"
        '
        'msVersionOrder
        '
        Me.msVersionOrder.Image = CType(resources.GetObject("msVersionOrder.Image"), System.Drawing.Image)
        Me.msVersionOrder.Name = "msVersionOrder"
        Me.msVersionOrder.Size = New System.Drawing.Size(228, 22)
        Me.msVersionOrder.Text = "Change &Order..."
        Me.msVersionOrder.ToolTipText = "Change the order of the tests in the list"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(225, 6)
        '
        'msVersionAdd
        '
        Me.msVersionAdd.Image = CType(resources.GetObject("msVersionAdd.Image"), System.Drawing.Image)
        Me.msVersionAdd.Name = "msVersionAdd"
        Me.msVersionAdd.Size = New System.Drawing.Size(228, 22)
        Me.msVersionAdd.Text = "&Add from Other LtBod File..."
        Me.msVersionAdd.ToolTipText = "Add another lab test by loading it from a separate file"
        '
        'msVersionSave
        '
        Me.msVersionSave.Image = CType(resources.GetObject("msVersionSave.Image"), System.Drawing.Image)
        Me.msVersionSave.Name = "msVersionSave"
        Me.msVersionSave.Size = New System.Drawing.Size(228, 22)
        Me.msVersionSave.Text = "&Save to New LtBod File..."
        Me.msVersionSave.ToolTipText = "Save one or more lab tests to a separate file"
        '
        'msAnalyze
        '
        Me.msAnalyze.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.msAnalyzeSimple, Me.msAnalyzeMulti})
        Me.msAnalyze.Name = "msAnalyze"
        Me.msAnalyze.Size = New System.Drawing.Size(62, 20)
        Me.msAnalyze.Text = "&Analysis"
        '
        'msAnalyzeSimple
        '
        Me.msAnalyzeSimple.Image = CType(resources.GetObject("msAnalyzeSimple.Image"), System.Drawing.Image)
        Me.msAnalyzeSimple.ImageTransparentColor = System.Drawing.Color.Silver
        Me.msAnalyzeSimple.Name = "msAnalyzeSimple"
        Me.msAnalyzeSimple.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.msAnalyzeSimple.Size = New System.Drawing.Size(201, 22)
        Me.msAnalyzeSimple.Text = "&Standard Analysis..."
        Me.msAnalyzeSimple.ToolTipText = "Analyze your lab data using the standard analysis method"
        '
        'msAnalyzeMulti
        '
        Me.msAnalyzeMulti.Image = CType(resources.GetObject("msAnalyzeMulti.Image"), System.Drawing.Image)
        Me.msAnalyzeMulti.ImageTransparentColor = System.Drawing.Color.Silver
        Me.msAnalyzeMulti.Name = "msAnalyzeMulti"
        Me.msAnalyzeMulti.ShortcutKeys = System.Windows.Forms.Keys.F6
        Me.msAnalyzeMulti.Size = New System.Drawing.Size(201, 22)
        Me.msAnalyzeMulti.Text = "&Advanced Analysis..."
        Me.msAnalyzeMulti.ToolTipText = "Analyze your lab data using the advanced analysis method"
        '
        'msReports
        '
        Me.msReports.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.msReportsGeneral, Me.msReportsBodData, Me.msReportsNitData, Me.ToolStripMenuItem8, Me.msReportsMultiple, Me.ToolStripMenuItem9, Me.msReportsOptions})
        Me.msReports.Name = "msReports"
        Me.msReports.Size = New System.Drawing.Size(59, 20)
        Me.msReports.Text = "&Reports"
        '
        'msReportsGeneral
        '
        Me.msReportsGeneral.Name = "msReportsGeneral"
        Me.msReportsGeneral.Size = New System.Drawing.Size(211, 22)
        Me.msReportsGeneral.Text = "G&eneral Settings"
        Me.msReportsGeneral.ToolTipText = "Print preview the General Settings report that includes the test name and descri" & _
    "ption and test options"
        '
        'msReportsBodData
        '
        Me.msReportsBodData.Name = "msReportsBodData"
        Me.msReportsBodData.Size = New System.Drawing.Size(211, 22)
        Me.msReportsBodData.Text = "Long-Term &BOD Lab Data"
        Me.msReportsBodData.ToolTipText = "Print preview the Long-term BOD Lab Data report that includes the total BOD lab d" & _
    "ata"
        '
        'msReportsNitData
        '
        Me.msReportsNitData.Name = "msReportsNitData"
        Me.msReportsNitData.Size = New System.Drawing.Size(211, 22)
        Me.msReportsNitData.Text = "&Nitrogen Lab Data"
        Me.msReportsNitData.ToolTipText = "Print preview the Nitrogen Lab Data report that includes the nitrogen lab data re" & _
    "sults"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(208, 6)
        '
        'msReportsMultiple
        '
        Me.msReportsMultiple.Image = CType(resources.GetObject("msReportsMultiple.Image"), System.Drawing.Image)
        Me.msReportsMultiple.Name = "msReportsMultiple"
        Me.msReportsMultiple.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.msReportsMultiple.Size = New System.Drawing.Size(211, 22)
        Me.msReportsMultiple.Text = "&Multiple Reports..."
        Me.msReportsMultiple.ToolTipText = "Output one or more formal reports to printer, text file, or Excel"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(208, 6)
        '
        'msReportsOptions
        '
        Me.msReportsOptions.Image = CType(resources.GetObject("msReportsOptions.Image"), System.Drawing.Image)
        Me.msReportsOptions.Name = "msReportsOptions"
        Me.msReportsOptions.Size = New System.Drawing.Size(211, 22)
        Me.msReportsOptions.Text = "Report &Options..."
        Me.msReportsOptions.ToolTipText = "Specify report headers and other report options"
        '
        'msTools
        '
        Me.msTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.msToolsCalculator, Me.ToolStripSeparator6, Me.msToolsSynthetic})
        Me.msTools.Name = "msTools"
        Me.msTools.Size = New System.Drawing.Size(46, 20)
        Me.msTools.Text = "&Tools"
        '
        'msToolsCalculator
        '
        Me.msToolsCalculator.Image = CType(resources.GetObject("msToolsCalculator.Image"), System.Drawing.Image)
        Me.msToolsCalculator.Name = "msToolsCalculator"
        Me.msToolsCalculator.Size = New System.Drawing.Size(180, 22)
        Me.msToolsCalculator.Text = "&Calculator..."
        Me.msToolsCalculator.ToolTipText = "Display a calculator that allows you to understand BOD kinetics and compute DO Sa" & _
    "turation"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(177, 6)
        '
        'msToolsSynthetic
        '
        Me.msToolsSynthetic.Image = CType(resources.GetObject("msToolsSynthetic.Image"), System.Drawing.Image)
        Me.msToolsSynthetic.Name = "msToolsSynthetic"
        Me.msToolsSynthetic.Size = New System.Drawing.Size(180, 22)
        Me.msToolsSynthetic.Text = "&Synthetic Data..."
        Me.msToolsSynthetic.ToolTipText = "Create a synthetic TBOD time series"
        '
        'msHelp
        '
        Me.msHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.msHelpWhatsThis, Me.ToolStripMenuItem10, Me.msHelpIntroduction, Me.msHelpAmplified, Me.msHelpSpecifications, Me.msHelpWorksheets, Me.ToolStripSeparator7, Me.msHelpStdMethods, Me.msHelpSOP, Me.ToolStripMenuItem11, Me.msHelpTechSupport, Me.msHelpVersionHistory, Me.msHelpConfigure, Me.msHelpUpdates, Me.msHelpAbout})
        Me.msHelp.Name = "msHelp"
        Me.msHelp.Size = New System.Drawing.Size(44, 20)
        Me.msHelp.Text = "&Help"
        '
        'msHelpWhatsThis
        '
        Me.msHelpWhatsThis.Image = CType(resources.GetObject("msHelpWhatsThis.Image"), System.Drawing.Image)
        Me.msHelpWhatsThis.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.msHelpWhatsThis.Name = "msHelpWhatsThis"
        Me.msHelpWhatsThis.Size = New System.Drawing.Size(284, 22)
        Me.msHelpWhatsThis.Text = "Enable Context-Sensitive &Help             F1"
        Me.msHelpWhatsThis.ToolTipText = "When selected, the context-sensitive help button on the titlebar "
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(281, 6)
        '
        'msHelpIntroduction
        '
        Me.msHelpIntroduction.Name = "msHelpIntroduction"
        Me.msHelpIntroduction.Size = New System.Drawing.Size(284, 22)
        Me.msHelpIntroduction.Text = "&Introduction to LtBod"
        Me.msHelpIntroduction.ToolTipText = "Display document which introduces the GaDosag model"
        '
        'msHelpAmplified
        '
        Me.msHelpAmplified.Name = "msHelpAmplified"
        Me.msHelpAmplified.Size = New System.Drawing.Size(284, 22)
        Me.msHelpAmplified.Text = "&Amplified LtBod Test Method (EPD)"
        Me.msHelpAmplified.ToolTipText = "Display the PDF document (required Adobe reader)"
        '
        'msHelpSpecifications
        '
        Me.msHelpSpecifications.Name = "msHelpSpecifications"
        Me.msHelpSpecifications.Size = New System.Drawing.Size(284, 22)
        Me.msHelpSpecifications.Text = "&LtBod Test Specifications (EPD)"
        Me.msHelpSpecifications.ToolTipText = "Display the PDF document (required Adobe reader)"
        '
        'msHelpWorksheets
        '
        Me.msHelpWorksheets.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.msWSAnalysis, Me.msWSDO, Me.msWSNit, Me.msWSSubmittal})
        Me.msHelpWorksheets.Name = "msHelpWorksheets"
        Me.msHelpWorksheets.Size = New System.Drawing.Size(284, 22)
        Me.msHelpWorksheets.Text = "LtBod &Worksheets (EPD)"
        Me.msHelpWorksheets.ToolTipText = "Display the PDF document (required Adobe reader)"
        '
        'msWSAnalysis
        '
        Me.msWSAnalysis.Name = "msWSAnalysis"
        Me.msWSAnalysis.Size = New System.Drawing.Size(220, 22)
        Me.msWSAnalysis.Text = "&Analysis Worksheet"
        '
        'msWSDO
        '
        Me.msWSDO.Name = "msWSDO"
        Me.msWSDO.Size = New System.Drawing.Size(220, 22)
        Me.msWSDO.Text = "&DO Lab Data"
        '
        'msWSNit
        '
        Me.msWSNit.Name = "msWSNit"
        Me.msWSNit.Size = New System.Drawing.Size(220, 22)
        Me.msWSNit.Text = "&Nitrogen Lab Data"
        '
        'msWSSubmittal
        '
        Me.msWSSubmittal.Name = "msWSSubmittal"
        Me.msWSSubmittal.Size = New System.Drawing.Size(220, 22)
        Me.msWSSubmittal.Text = "&Lab Sample Submittal Form"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(281, 6)
        '
        'msHelpStdMethods
        '
        Me.msHelpStdMethods.Name = "msHelpStdMethods"
        Me.msHelpStdMethods.Size = New System.Drawing.Size(284, 22)
        Me.msHelpStdMethods.Text = "&Standard Methods 20th Edition"
        Me.msHelpStdMethods.ToolTipText = "Display the PDF document (required Adobe reader)"
        '
        'msHelpSOP
        '
        Me.msHelpSOP.Name = "msHelpSOP"
        Me.msHelpSOP.Size = New System.Drawing.Size(284, 22)
        Me.msHelpSOP.Text = "SO&P 5 LtBod Procedure (NCDENR)"
        Me.msHelpSOP.ToolTipText = "Display the PDF document (required Adobe reader)"
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(281, 6)
        '
        'msHelpTechSupport
        '
        Me.msHelpTechSupport.Image = CType(resources.GetObject("msHelpTechSupport.Image"), System.Drawing.Image)
        Me.msHelpTechSupport.Name = "msHelpTechSupport"
        Me.msHelpTechSupport.Size = New System.Drawing.Size(284, 22)
        Me.msHelpTechSupport.Text = "&Technical Support..."
        Me.msHelpTechSupport.ToolTipText = "Get information about technical support"
        '
        'msHelpVersionHistory
        '
        Me.msHelpVersionHistory.Image = CType(resources.GetObject("msHelpVersionHistory.Image"), System.Drawing.Image)
        Me.msHelpVersionHistory.Name = "msHelpVersionHistory"
        Me.msHelpVersionHistory.Size = New System.Drawing.Size(284, 22)
        Me.msHelpVersionHistory.Text = "&Version History..."
        Me.msHelpVersionHistory.ToolTipText = "Display detailed information about changes made to each program release"
        '
        'msHelpConfigure
        '
        Me.msHelpConfigure.Image = CType(resources.GetObject("msHelpConfigure.Image"), System.Drawing.Image)
        Me.msHelpConfigure.Name = "msHelpConfigure"
        Me.msHelpConfigure.Size = New System.Drawing.Size(284, 22)
        Me.msHelpConfigure.Text = "C&onfigure Updates..."
        Me.msHelpConfigure.ToolTipText = "Configure update manager"
        '
        'msHelpUpdates
        '
        Me.msHelpUpdates.Image = CType(resources.GetObject("msHelpUpdates.Image"), System.Drawing.Image)
        Me.msHelpUpdates.Name = "msHelpUpdates"
        Me.msHelpUpdates.Size = New System.Drawing.Size(284, 22)
        Me.msHelpUpdates.Text = "Check for &Updates"
        Me.msHelpUpdates.ToolTipText = "Check web site for new version of program"
        '
        'msHelpAbout
        '
        Me.msHelpAbout.Image = CType(resources.GetObject("msHelpAbout.Image"), System.Drawing.Image)
        Me.msHelpAbout.Name = "msHelpAbout"
        Me.msHelpAbout.Size = New System.Drawing.Size(284, 22)
        Me.msHelpAbout.Text = "&About LtBod..."
        Me.msHelpAbout.ToolTipText = "Display information about this application"
        '
        'OpenFileDialog
        '
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(968, 510)
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.ToolbarMain)
        Me.Controls.Add(Me.MenuMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(760, 549)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Long-Term BOD Analysis Editor"
        Me.StatusBar1.ResumeLayout(False)
        Me.StatusBar1.PerformLayout()
        Me.tabMain.ResumeLayout(False)
        Me.tpInformation.ResumeLayout(False)
        Me.tabInfo.ResumeLayout(False)
        Me.tpWatermark.ResumeLayout(False)
        Me.pnlWatermark.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpIntroduction.ResumeLayout(False)
        Me.mnuInfo.ResumeLayout(False)
        Me.tpLabProcedures.ResumeLayout(False)
        Me.tpDataEntry.ResumeLayout(False)
        Me.tpPrimer.ResumeLayout(False)
        Me.tpTestDesign.ResumeLayout(False)
        Me.tpReading.ResumeLayout(False)
        Me.tpGeneral.ResumeLayout(False)
        Me.tpGeneral.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tpSettings.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.fgBounds, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDataEntryType.ResumeLayout(False)
        Me.grpDataEntryType.PerformLayout()
        Me.grpSalinityCorrectionMethod.ResumeLayout(False)
        Me.grpSalinityCorrectionMethod.PerformLayout()
        Me.tpLabData.ResumeLayout(False)
        Me.tabBOD.ResumeLayout(False)
        Me.tpDataBOD.ResumeLayout(False)
        Me.tpDataBOD.PerformLayout()
        CType(Me.fgBOD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpDataNit.ResumeLayout(False)
        Me.tpDataNit.PerformLayout()
        CType(Me.fgNit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpInfoBOD.ResumeLayout(False)
        Me.tpGraphs.ResumeLayout(False)
        CType(Me.chtData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.tpProject.ResumeLayout(False)
        Me.tpProject.PerformLayout()
        Me.ContextMenuOtherFiles.ResumeLayout(False)
        Me.tbProjectFiles.ResumeLayout(False)
        Me.tbProjectFiles.PerformLayout()
        Me.ToolbarMain.ResumeLayout(False)
        Me.ToolbarMain.PerformLayout()
        Me.ContextMenuCht.ResumeLayout(False)
        Me.ContextMenuNetwork.ResumeLayout(False)
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuMain.ResumeLayout(False)
        Me.MenuMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
