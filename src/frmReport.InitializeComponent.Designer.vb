Partial Class frmReport
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReport))
        Dim ElementSize1 As C1.Chart.ElementSize = New C1.Chart.ElementSize()
        Dim ElementSize2 As C1.Chart.ElementSize = New C1.Chart.ElementSize()
        Dim ElementSize3 As C1.Chart.ElementSize = New C1.Chart.ElementSize()
        Dim ElementSize4 As C1.Chart.ElementSize = New C1.Chart.ElementSize()
        Me.mnuPopup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuDeleteRows = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSepDeleteRows = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReturn = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGraphOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuShowGraph = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabMain = New System.Windows.Forms.TabControl()
        Me.tpGraphs = New System.Windows.Forms.TabPage()
        Me.chkLegend = New System.Windows.Forms.CheckBox()
        Me.tabDataSeries = New System.Windows.Forms.TabControl()
        Me.tpTBOD = New System.Windows.Forms.TabPage()
        Me.lblFixAndFit = New System.Windows.Forms.Label()
        Me.chkShowNit = New System.Windows.Forms.CheckBox()
        Me.grpBOD = New System.Windows.Forms.GroupBox()
        Me.lblFitBod = New System.Windows.Forms.Label()
        Me.ds3Bod = New LtBod.DataSlider()
        Me.ds1Bod = New LtBod.DataSlider()
        Me.ds5Bod = New LtBod.DataSlider()
        Me.ds4Bod = New LtBod.DataSlider()
        Me.ds2Bod = New LtBod.DataSlider()
        Me.btnLogEntryBod = New System.Windows.Forms.Button()
        Me.btnBestFitBod = New System.Windows.Forms.Button()
        Me.btnShowFitBod = New System.Windows.Forms.Button()
        Me.cboFitBOD = New System.Windows.Forms.ComboBox()
        Me.btnFixAndFit = New System.Windows.Forms.Button()
        Me.tpNBOD = New System.Windows.Forms.TabPage()
        Me.chkShowBod = New System.Windows.Forms.CheckBox()
        Me.grpNit = New System.Windows.Forms.GroupBox()
        Me.lblFitNit = New System.Windows.Forms.Label()
        Me.ds3Nit = New LtBod.DataSlider()
        Me.ds1Nit = New LtBod.DataSlider()
        Me.ds5Nit = New LtBod.DataSlider()
        Me.ds4Nit = New LtBod.DataSlider()
        Me.ds2Nit = New LtBod.DataSlider()
        Me.btnBestFitNit = New System.Windows.Forms.Button()
        Me.btnShowFitNit = New System.Windows.Forms.Button()
        Me.btnLogEntryNit = New System.Windows.Forms.Button()
        Me.cboFitNit = New System.Windows.Forms.ComboBox()
        Me.btnOptions = New System.Windows.Forms.Button()
        Me.chtData = New C1.Win.Chart.FlexChart()
        Me.tpProcedures = New System.Windows.Forms.TabPage()
        Me.rtxtProcedures = New System.Windows.Forms.RichTextBox()
        Me.mnuInfo = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuInfoCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.tpTables = New System.Windows.Forms.TabPage()
        Me.tabTables = New System.Windows.Forms.TabControl()
        Me.tpTBodTable = New System.Windows.Forms.TabPage()
        Me.fgBOD = New LtBod.MyFlexGrid()
        Me.tpNBodTable = New System.Windows.Forms.TabPage()
        Me.fgNit = New LtBod.MyFlexGrid()
        Me.tpMulti = New System.Windows.Forms.TabPage()
        Me.chtMulti = New C1.Win.Chart.FlexChart()
        Me.Splitter = New System.Windows.Forms.Splitter()
        Me.pnlRight = New System.Windows.Forms.Panel()
        Me.grpComponent = New System.Windows.Forms.GroupBox()
        Me.btnDataset = New System.Windows.Forms.Button()
        Me.lblDataset = New System.Windows.Forms.Label()
        Me.optNBOD = New System.Windows.Forms.RadioButton()
        Me.optTBOD = New System.Windows.Forms.RadioButton()
        Me.GrpShow = New System.Windows.Forms.GroupBox()
        Me.chkShowNBOD = New System.Windows.Forms.CheckBox()
        Me.chkShowTBOD = New System.Windows.Forms.CheckBox()
        Me.chkAxesMulti = New System.Windows.Forms.CheckBox()
        Me.chkLegendMulti = New System.Windows.Forms.CheckBox()
        Me.grpFitMulti = New System.Windows.Forms.GroupBox()
        Me.btnBestFitMulti = New System.Windows.Forms.Button()
        Me.lblFitMulti = New System.Windows.Forms.Label()
        Me.btnLogEntryMulti = New System.Windows.Forms.Button()
        Me.btnShowFitMulti = New System.Windows.Forms.Button()
        Me.ds3Multi = New LtBod.DataSlider()
        Me.ds1Multi = New LtBod.DataSlider()
        Me.ds5Multi = New LtBod.DataSlider()
        Me.ds4Multi = New LtBod.DataSlider()
        Me.ds2Multi = New LtBod.DataSlider()
        Me.cboFitMulti = New System.Windows.Forms.ComboBox()
        Me.btnOptionsMulti = New System.Windows.Forms.Button()
        Me.btnAdvancedEditing = New System.Windows.Forms.Button()
        Me.fgMulti = New LtBod.MyFlexGrid()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.tblTop = New System.Windows.Forms.TableLayoutPanel()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.lblComponent = New System.Windows.Forms.Label()
        Me.btnShift = New System.Windows.Forms.Button()
        Me.cboComponent = New System.Windows.Forms.ComboBox()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.tpKineticModels = New System.Windows.Forms.TabPage()
        Me.rtxtInfo = New System.Windows.Forms.RichTextBox()
        Me.Splitter2 = New System.Windows.Forms.Splitter()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnCalculator = New System.Windows.Forms.Button()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboInfo = New System.Windows.Forms.ComboBox()
        Me.chtInfo = New C1.Win.Chart.FlexChart()
        Me.tpLog = New System.Windows.Forms.TabPage()
        Me.fgLog = New LtBod.MyFlexGrid()
        Me.btnClearLog = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.chtGrid = New C1.Win.Chart.FlexChart()
        Me.ProgressBar = New System.Windows.Forms.ProgressBar()
        Me.StatusBar1 = New System.Windows.Forms.StatusStrip()
        Me.StatusBarPanelText = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusBarPanelProgress = New System.Windows.Forms.ToolStripProgressBar()
        Me.HelpProvider = New System.Windows.Forms.HelpProvider()
        Me.ToolbarMain = New System.Windows.Forms.ToolStrip()
        Me.tsBtnClose = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsBtnPrior = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsBtnPreview = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnPrint = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnMult = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsBtnCalc = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnOptions = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsBtnHelp = New System.Windows.Forms.ToolStripButton()
        Me.btnResetData = New System.Windows.Forms.ToolStripButton()
        Me.mnuAdvancedEditing = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuAdvEnable = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAdvKeep = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAdvDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAdvInsert = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAdvShift = New System.Windows.Forms.ToolStripMenuItem()
        Me.msFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.msFileShowPrior = New System.Windows.Forms.ToolStripMenuItem()
        Me.msFileSaveAnalysis = New System.Windows.Forms.ToolStripMenuItem()
        Me.msFileSaveResiduals = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.msFileReset = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.msFileText = New System.Windows.Forms.ToolStripMenuItem()
        Me.msFileExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.msFileSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.msFilePreview = New System.Windows.Forms.ToolStripMenuItem()
        Me.msFilePrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.msFileClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.msReports = New System.Windows.Forms.ToolStripMenuItem()
        Me.msReportsMultiBOD = New System.Windows.Forms.ToolStripMenuItem()
        Me.msReportsTBOD = New System.Windows.Forms.ToolStripMenuItem()
        Me.msReportsNBOD = New System.Windows.Forms.ToolStripMenuItem()
        Me.msReportsLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.msReportsSep = New System.Windows.Forms.ToolStripSeparator()
        Me.msReportsMultiple = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator()
        Me.msReportsOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.msTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.msToolsCalculator = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.msToolsOptions = New System.Windows.Forms.ToolStripMenuItem()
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
        Me.MenuMain = New System.Windows.Forms.MenuStrip()
        Me.mnuPopup.SuspendLayout()
        Me.TabMain.SuspendLayout()
        Me.tpGraphs.SuspendLayout()
        Me.tabDataSeries.SuspendLayout()
        Me.tpTBOD.SuspendLayout()
        Me.grpBOD.SuspendLayout()
        Me.tpNBOD.SuspendLayout()
        Me.grpNit.SuspendLayout()
        CType(Me.chtData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpProcedures.SuspendLayout()
        Me.mnuInfo.SuspendLayout()
        Me.tpTables.SuspendLayout()
        Me.tabTables.SuspendLayout()
        Me.tpTBodTable.SuspendLayout()
        CType(Me.fgBOD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpNBodTable.SuspendLayout()
        CType(Me.fgNit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpMulti.SuspendLayout()
        CType(Me.chtMulti, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlRight.SuspendLayout()
        Me.grpComponent.SuspendLayout()
        Me.GrpShow.SuspendLayout()
        Me.grpFitMulti.SuspendLayout()
        CType(Me.fgMulti, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.tblTop.SuspendLayout()
        Me.tpKineticModels.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.chtInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpLog.SuspendLayout()
        CType(Me.fgLog, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chtGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusBar1.SuspendLayout()
        Me.ToolbarMain.SuspendLayout()
        Me.mnuAdvancedEditing.SuspendLayout()
        Me.MenuMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuPopup
        '
        Me.mnuPopup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDeleteRows, Me.mnuSepDeleteRows, Me.mnuReturn, Me.mnuCopy, Me.mnuPrint, Me.mnuExcel, Me.mnuGraphOptions, Me.mnuShowGraph})
        Me.mnuPopup.Name = "mnuPopup"
        Me.mnuPopup.Size = New System.Drawing.Size(202, 180)
        '
        'mnuDeleteRows
        '
        Me.mnuDeleteRows.Name = "mnuDeleteRows"
        Me.mnuDeleteRows.Size = New System.Drawing.Size(201, 22)
        Me.mnuDeleteRows.Text = "&Delete Rows"
        '
        'mnuSepDeleteRows
        '
        Me.mnuSepDeleteRows.Name = "mnuSepDeleteRows"
        Me.mnuSepDeleteRows.Size = New System.Drawing.Size(201, 22)
        Me.mnuSepDeleteRows.Text = "-"
        '
        'mnuReturn
        '
        Me.mnuReturn.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
        Me.mnuReturn.Name = "mnuReturn"
        Me.mnuReturn.Size = New System.Drawing.Size(201, 22)
        Me.mnuReturn.Text = "&Return to Spreadsheet"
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
        'mnuExcel
        '
        Me.mnuExcel.Name = "mnuExcel"
        Me.mnuExcel.Size = New System.Drawing.Size(201, 22)
        Me.mnuExcel.Text = "Send to E&xcel..."
        '
        'mnuGraphOptions
        '
        Me.mnuGraphOptions.Name = "mnuGraphOptions"
        Me.mnuGraphOptions.Size = New System.Drawing.Size(201, 22)
        Me.mnuGraphOptions.Text = "&Graph Options..."
        '
        'mnuShowGraph
        '
        Me.mnuShowGraph.Name = "mnuShowGraph"
        Me.mnuShowGraph.Size = New System.Drawing.Size(201, 22)
        Me.mnuShowGraph.Text = "&Show Graph"
        '
        'TabMain
        '
        Me.TabMain.Controls.Add(Me.tpGraphs)
        Me.TabMain.Controls.Add(Me.tpProcedures)
        Me.TabMain.Controls.Add(Me.tpTables)
        Me.TabMain.Controls.Add(Me.tpMulti)
        Me.TabMain.Controls.Add(Me.tpKineticModels)
        Me.TabMain.Controls.Add(Me.tpLog)
        Me.TabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpProvider.SetHelpString(Me.TabMain, "This tab control is used to perform LtBod analyses, display the results, and prov" &
        "ide additional help on LtBod analyses.")
        Me.TabMain.HotTrack = True
        Me.TabMain.Location = New System.Drawing.Point(0, 49)
        Me.TabMain.Name = "TabMain"
        Me.TabMain.SelectedIndex = 0
        Me.HelpProvider.SetShowHelp(Me.TabMain, True)
        Me.TabMain.Size = New System.Drawing.Size(827, 510)
        Me.TabMain.TabIndex = 2
        '
        'tpGraphs
        '
        Me.tpGraphs.Controls.Add(Me.chkLegend)
        Me.tpGraphs.Controls.Add(Me.tabDataSeries)
        Me.tpGraphs.Controls.Add(Me.btnOptions)
        Me.tpGraphs.Controls.Add(Me.chtData)
        Me.tpGraphs.Location = New System.Drawing.Point(4, 24)
        Me.tpGraphs.Name = "tpGraphs"
        Me.tpGraphs.Size = New System.Drawing.Size(819, 482)
        Me.tpGraphs.TabIndex = 0
        Me.tpGraphs.Text = "Standard Analysis"
        Me.tpGraphs.UseVisualStyleBackColor = True
        '
        'chkLegend
        '
        Me.chkLegend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkLegend.AutoSize = True
        Me.HelpProvider.SetHelpString(Me.chkLegend, "Check this box to display a legend on the chart.")
        Me.chkLegend.Location = New System.Drawing.Point(576, 450)
        Me.chkLegend.Name = "chkLegend"
        Me.HelpProvider.SetShowHelp(Me.chkLegend, True)
        Me.chkLegend.Size = New System.Drawing.Size(97, 19)
        Me.chkLegend.TabIndex = 2
        Me.chkLegend.Text = "Show &Legend"
        Me.ToolTip.SetToolTip(Me.chkLegend, "Display reach numbers next to data points")
        '
        'tabDataSeries
        '
        Me.tabDataSeries.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.tabDataSeries.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabDataSeries.Controls.Add(Me.tpTBOD)
        Me.tabDataSeries.Controls.Add(Me.tpNBOD)
        Me.tabDataSeries.HotTrack = True
        Me.tabDataSeries.Location = New System.Drawing.Point(539, 10)
        Me.tabDataSeries.Name = "tabDataSeries"
        Me.tabDataSeries.SelectedIndex = 0
        Me.tabDataSeries.Size = New System.Drawing.Size(269, 430)
        Me.tabDataSeries.TabIndex = 1
        '
        'tpTBOD
        '
        Me.tpTBOD.BackColor = System.Drawing.Color.Transparent
        Me.tpTBOD.Controls.Add(Me.lblFixAndFit)
        Me.tpTBOD.Controls.Add(Me.chkShowNit)
        Me.tpTBOD.Controls.Add(Me.grpBOD)
        Me.tpTBOD.Controls.Add(Me.cboFitBOD)
        Me.tpTBOD.Controls.Add(Me.btnFixAndFit)
        Me.tpTBOD.Location = New System.Drawing.Point(4, 4)
        Me.tpTBOD.Name = "tpTBOD"
        Me.tpTBOD.Size = New System.Drawing.Size(261, 402)
        Me.tpTBOD.TabIndex = 0
        Me.tpTBOD.Text = "Fit Total BOD"
        Me.tpTBOD.UseVisualStyleBackColor = True
        '
        'lblFixAndFit
        '
        Me.lblFixAndFit.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblFixAndFit.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblFixAndFit.Location = New System.Drawing.Point(10, 325)
        Me.lblFixAndFit.Name = "lblFixAndFit"
        Me.lblFixAndFit.Size = New System.Drawing.Size(158, 35)
        Me.lblFixAndFit.TabIndex = 2
        Me.lblFixAndFit.Text = "Fit curve to TBOD or NBOD to enable Fix && Fit"
        Me.lblFixAndFit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkShowNit
        '
        Me.chkShowNit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkShowNit.Location = New System.Drawing.Point(10, 363)
        Me.chkShowNit.Name = "chkShowNit"
        Me.chkShowNit.Size = New System.Drawing.Size(240, 20)
        Me.chkShowNit.TabIndex = 4
        Me.chkShowNit.Text = "Show &NBOD Data"
        '
        'grpBOD
        '
        Me.grpBOD.BackColor = System.Drawing.SystemColors.Window
        Me.grpBOD.Controls.Add(Me.lblFitBod)
        Me.grpBOD.Controls.Add(Me.ds3Bod)
        Me.grpBOD.Controls.Add(Me.ds1Bod)
        Me.grpBOD.Controls.Add(Me.ds5Bod)
        Me.grpBOD.Controls.Add(Me.ds4Bod)
        Me.grpBOD.Controls.Add(Me.ds2Bod)
        Me.grpBOD.Controls.Add(Me.btnLogEntryBod)
        Me.grpBOD.Controls.Add(Me.btnBestFitBod)
        Me.grpBOD.Controls.Add(Me.btnShowFitBod)
        Me.grpBOD.Location = New System.Drawing.Point(5, 49)
        Me.grpBOD.Name = "grpBOD"
        Me.grpBOD.Size = New System.Drawing.Size(249, 261)
        Me.grpBOD.TabIndex = 1
        Me.grpBOD.TabStop = False
        Me.grpBOD.Text = "Fit Type..."
        '
        'lblFitBod
        '
        Me.lblFitBod.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFitBod.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblFitBod.Location = New System.Drawing.Point(10, 167)
        Me.lblFitBod.Name = "lblFitBod"
        Me.lblFitBod.Size = New System.Drawing.Size(230, 20)
        Me.lblFitBod.TabIndex = 5
        Me.lblFitBod.Text = "Fit Parameters..."
        Me.lblFitBod.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ds3Bod
        '
        Me.ds3Bod.BackColor = System.Drawing.Color.Transparent
        Me.HelpProvider.SetHelpString(Me.ds3Bod, resources.GetString("ds3Bod.HelpString"))
        Me.ds3Bod.LabelText = "KRate:"
        Me.ds3Bod.Location = New System.Drawing.Point(10, 79)
        Me.ds3Bod.Maximum = 0.1R
        Me.ds3Bod.Minimum = 0.0R
        Me.ds3Bod.Name = "ds3Bod"
        Me.HelpProvider.SetShowHelp(Me.ds3Bod, True)
        Me.ds3Bod.Size = New System.Drawing.Size(230, 24)
        Me.ds3Bod.SmallChange = 0.0001R
        Me.ds3Bod.TabIndex = 2
        Me.ds3Bod.TextFormat = "{0:0.00}"
        Me.ds3Bod.Value = 0.1R
        '
        'ds1Bod
        '
        Me.ds1Bod.BackColor = System.Drawing.Color.Transparent
        Me.HelpProvider.SetHelpString(Me.ds1Bod, resources.GetString("ds1Bod.HelpString"))
        Me.ds1Bod.LabelText = "Weight:"
        Me.ds1Bod.Location = New System.Drawing.Point(10, 20)
        Me.ds1Bod.Maximum = 1.0R
        Me.ds1Bod.Minimum = 0.0R
        Me.ds1Bod.Name = "ds1Bod"
        Me.HelpProvider.SetShowHelp(Me.ds1Bod, True)
        Me.ds1Bod.Size = New System.Drawing.Size(230, 24)
        Me.ds1Bod.SmallChange = 1.0R
        Me.ds1Bod.TabIndex = 0
        Me.ds1Bod.TextFormat = "{0:0.00}"
        Me.ds1Bod.Value = 0.5R
        '
        'ds5Bod
        '
        Me.ds5Bod.BackColor = System.Drawing.Color.Transparent
        Me.HelpProvider.SetHelpString(Me.ds5Bod, resources.GetString("ds5Bod.HelpString"))
        Me.ds5Bod.LabelText = "A:"
        Me.ds5Bod.Location = New System.Drawing.Point(10, 138)
        Me.ds5Bod.Maximum = 0.1R
        Me.ds5Bod.Minimum = 0.0R
        Me.ds5Bod.Name = "ds5Bod"
        Me.HelpProvider.SetShowHelp(Me.ds5Bod, True)
        Me.ds5Bod.Size = New System.Drawing.Size(230, 24)
        Me.ds5Bod.SmallChange = 0.0001R
        Me.ds5Bod.TabIndex = 4
        Me.ds5Bod.TextFormat = "{0:0.00}"
        Me.ds5Bod.Value = 0.1R
        '
        'ds4Bod
        '
        Me.ds4Bod.BackColor = System.Drawing.Color.Transparent
        Me.HelpProvider.SetHelpString(Me.ds4Bod, resources.GetString("ds4Bod.HelpString"))
        Me.ds4Bod.LabelText = "Kn:"
        Me.ds4Bod.Location = New System.Drawing.Point(10, 108)
        Me.ds4Bod.Maximum = 0.1R
        Me.ds4Bod.Minimum = 0.0R
        Me.ds4Bod.Name = "ds4Bod"
        Me.HelpProvider.SetShowHelp(Me.ds4Bod, True)
        Me.ds4Bod.Size = New System.Drawing.Size(230, 25)
        Me.ds4Bod.SmallChange = 0.0001R
        Me.ds4Bod.TabIndex = 3
        Me.ds4Bod.TextFormat = "{0:0.00}"
        Me.ds4Bod.Value = 0.1R
        '
        'ds2Bod
        '
        Me.ds2Bod.BackColor = System.Drawing.Color.Transparent
        Me.HelpProvider.SetHelpString(Me.ds2Bod, resources.GetString("ds2Bod.HelpString"))
        Me.ds2Bod.LabelText = "NBODu:"
        Me.ds2Bod.Location = New System.Drawing.Point(10, 49)
        Me.ds2Bod.Maximum = 100.0R
        Me.ds2Bod.Minimum = 0.0R
        Me.ds2Bod.Name = "ds2Bod"
        Me.HelpProvider.SetShowHelp(Me.ds2Bod, True)
        Me.ds2Bod.Size = New System.Drawing.Size(230, 25)
        Me.ds2Bod.SmallChange = 0.0001R
        Me.ds2Bod.TabIndex = 1
        Me.ds2Bod.TextFormat = "{0:0.00}"
        Me.ds2Bod.Value = 63.16R
        '
        'btnLogEntryBod
        '
        Me.btnLogEntryBod.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpProvider.SetHelpString(Me.btnLogEntryBod, "Make an entry in the Analysis log that records the current status of the analysis" &
        ".")
        Me.btnLogEntryBod.Location = New System.Drawing.Point(134, 226)
        Me.btnLogEntryBod.Name = "btnLogEntryBod"
        Me.HelpProvider.SetShowHelp(Me.btnLogEntryBod, True)
        Me.btnLogEntryBod.Size = New System.Drawing.Size(106, 28)
        Me.btnLogEntryBod.TabIndex = 8
        Me.btnLogEntryBod.Text = "Log &Entry"
        Me.btnLogEntryBod.UseVisualStyleBackColor = True
        '
        'btnBestFitBod
        '
        Me.HelpProvider.SetHelpString(Me.btnBestFitBod, resources.GetString("btnBestFitBod.HelpString"))
        Me.btnBestFitBod.Location = New System.Drawing.Point(10, 192)
        Me.btnBestFitBod.Name = "btnBestFitBod"
        Me.HelpProvider.SetShowHelp(Me.btnBestFitBod, True)
        Me.btnBestFitBod.Size = New System.Drawing.Size(105, 27)
        Me.btnBestFitBod.TabIndex = 6
        Me.btnBestFitBod.Text = "Recalc &Best Fit"
        Me.btnBestFitBod.UseVisualStyleBackColor = True
        '
        'btnShowFitBod
        '
        Me.btnShowFitBod.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpProvider.SetHelpString(Me.btnShowFitBod, "Press this button to display the current parameter values, standard deviations of " &
        "the residuals, and goodness of fit information.")
        Me.btnShowFitBod.Location = New System.Drawing.Point(134, 192)
        Me.btnShowFitBod.Name = "btnShowFitBod"
        Me.HelpProvider.SetShowHelp(Me.btnShowFitBod, True)
        Me.btnShowFitBod.Size = New System.Drawing.Size(106, 27)
        Me.btnShowFitBod.TabIndex = 7
        Me.btnShowFitBod.Text = "&Show Results"
        Me.btnShowFitBod.UseVisualStyleBackColor = True
        '
        'cboFitBOD
        '
        Me.cboFitBOD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HelpProvider.SetHelpString(Me.cboFitBOD, "Select the type of curve fit you wish to apply to the Total BOD data.")
        Me.cboFitBOD.Items.AddRange(New Object() {"No Curve Fits", "First Order Fit", "Lagged First Order Fit", "Logistics Fit", "First Order + Logistics Fit", "Dual First Order Fit"})
        Me.cboFitBOD.Location = New System.Drawing.Point(5, 10)
        Me.cboFitBOD.Name = "cboFitBOD"
        Me.HelpProvider.SetShowHelp(Me.cboFitBOD, True)
        Me.cboFitBOD.Size = New System.Drawing.Size(249, 23)
        Me.cboFitBOD.TabIndex = 0
        '
        'btnFixAndFit
        '
        Me.btnFixAndFit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFixAndFit.Enabled = False
        Me.btnFixAndFit.ForeColor = System.Drawing.Color.Red
        Me.HelpProvider.SetHelpString(Me.btnFixAndFit, "This will allow you to fix the current curve fit, compute a new series of residual" &
        "s, and optionally fit them with a new curve.")
        Me.btnFixAndFit.Location = New System.Drawing.Point(173, 329)
        Me.btnFixAndFit.Name = "btnFixAndFit"
        Me.HelpProvider.SetShowHelp(Me.btnFixAndFit, True)
        Me.btnFixAndFit.Size = New System.Drawing.Size(77, 27)
        Me.btnFixAndFit.TabIndex = 3
        Me.btnFixAndFit.Text = "&Fix && Fit..."
        Me.btnFixAndFit.UseVisualStyleBackColor = True
        '
        'tpNBOD
        '
        Me.tpNBOD.Controls.Add(Me.chkShowBod)
        Me.tpNBOD.Controls.Add(Me.grpNit)
        Me.tpNBOD.Controls.Add(Me.cboFitNit)
        Me.tpNBOD.Location = New System.Drawing.Point(4, 4)
        Me.tpNBOD.Name = "tpNBOD"
        Me.tpNBOD.Size = New System.Drawing.Size(261, 402)
        Me.tpNBOD.TabIndex = 1
        Me.tpNBOD.Text = "Fit Nitrogenous BOD"
        Me.tpNBOD.UseVisualStyleBackColor = True
        '
        'chkShowBod
        '
        Me.chkShowBod.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkShowBod.Location = New System.Drawing.Point(10, 366)
        Me.chkShowBod.Name = "chkShowBod"
        Me.chkShowBod.Size = New System.Drawing.Size(240, 19)
        Me.chkShowBod.TabIndex = 2
        Me.chkShowBod.Text = "Show &TBOD Data"
        '
        'grpNit
        '
        Me.grpNit.BackColor = System.Drawing.SystemColors.Control
        Me.grpNit.Controls.Add(Me.lblFitNit)
        Me.grpNit.Controls.Add(Me.ds3Nit)
        Me.grpNit.Controls.Add(Me.ds1Nit)
        Me.grpNit.Controls.Add(Me.ds5Nit)
        Me.grpNit.Controls.Add(Me.ds4Nit)
        Me.grpNit.Controls.Add(Me.ds2Nit)
        Me.grpNit.Controls.Add(Me.btnBestFitNit)
        Me.grpNit.Controls.Add(Me.btnShowFitNit)
        Me.grpNit.Controls.Add(Me.btnLogEntryNit)
        Me.grpNit.Location = New System.Drawing.Point(5, 49)
        Me.grpNit.Name = "grpNit"
        Me.grpNit.Size = New System.Drawing.Size(249, 261)
        Me.grpNit.TabIndex = 1
        Me.grpNit.TabStop = False
        Me.grpNit.Text = "Fit Type..."
        '
        'lblFitNit
        '
        Me.lblFitNit.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFitNit.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblFitNit.Location = New System.Drawing.Point(10, 167)
        Me.lblFitNit.Name = "lblFitNit"
        Me.lblFitNit.Size = New System.Drawing.Size(230, 20)
        Me.lblFitNit.TabIndex = 5
        Me.lblFitNit.Text = "Fit Parameters..."
        Me.lblFitNit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ds3Nit
        '
        Me.ds3Nit.BackColor = System.Drawing.Color.Transparent
        Me.HelpProvider.SetHelpString(Me.ds3Nit, resources.GetString("ds3Nit.HelpString"))
        Me.ds3Nit.LabelText = "KRate:"
        Me.ds3Nit.Location = New System.Drawing.Point(10, 79)
        Me.ds3Nit.Maximum = 0.1R
        Me.ds3Nit.Minimum = 0.0R
        Me.ds3Nit.Name = "ds3Nit"
        Me.HelpProvider.SetShowHelp(Me.ds3Nit, True)
        Me.ds3Nit.Size = New System.Drawing.Size(230, 24)
        Me.ds3Nit.SmallChange = 0.0001R
        Me.ds3Nit.TabIndex = 2
        Me.ds3Nit.TextFormat = "{0:0.00}"
        Me.ds3Nit.Value = 0.1R
        '
        'ds1Nit
        '
        Me.ds1Nit.BackColor = System.Drawing.Color.Transparent
        Me.HelpProvider.SetHelpString(Me.ds1Nit, resources.GetString("ds1Nit.HelpString"))
        Me.ds1Nit.LabelText = "Weight:"
        Me.ds1Nit.Location = New System.Drawing.Point(10, 20)
        Me.ds1Nit.Maximum = 1.0R
        Me.ds1Nit.Minimum = 0.0R
        Me.ds1Nit.Name = "ds1Nit"
        Me.HelpProvider.SetShowHelp(Me.ds1Nit, True)
        Me.ds1Nit.Size = New System.Drawing.Size(230, 24)
        Me.ds1Nit.SmallChange = 1.0R
        Me.ds1Nit.TabIndex = 0
        Me.ds1Nit.TextFormat = "{0:0.00}"
        Me.ds1Nit.Value = 0.5R
        '
        'ds5Nit
        '
        Me.ds5Nit.BackColor = System.Drawing.Color.Transparent
        Me.HelpProvider.SetHelpString(Me.ds5Nit, resources.GetString("ds5Nit.HelpString"))
        Me.ds5Nit.LabelText = "A:"
        Me.ds5Nit.Location = New System.Drawing.Point(10, 138)
        Me.ds5Nit.Maximum = 0.1R
        Me.ds5Nit.Minimum = 0.0R
        Me.ds5Nit.Name = "ds5Nit"
        Me.HelpProvider.SetShowHelp(Me.ds5Nit, True)
        Me.ds5Nit.Size = New System.Drawing.Size(230, 24)
        Me.ds5Nit.SmallChange = 0.0001R
        Me.ds5Nit.TabIndex = 4
        Me.ds5Nit.TextFormat = "{0:0.00}"
        Me.ds5Nit.Value = 0.1R
        '
        'ds4Nit
        '
        Me.ds4Nit.BackColor = System.Drawing.Color.Transparent
        Me.HelpProvider.SetHelpString(Me.ds4Nit, resources.GetString("ds4Nit.HelpString"))
        Me.ds4Nit.LabelText = "Kn:"
        Me.ds4Nit.Location = New System.Drawing.Point(10, 108)
        Me.ds4Nit.Maximum = 0.1R
        Me.ds4Nit.Minimum = 0.0R
        Me.ds4Nit.Name = "ds4Nit"
        Me.HelpProvider.SetShowHelp(Me.ds4Nit, True)
        Me.ds4Nit.Size = New System.Drawing.Size(230, 25)
        Me.ds4Nit.SmallChange = 0.0001R
        Me.ds4Nit.TabIndex = 3
        Me.ds4Nit.TextFormat = "{0:0.00}"
        Me.ds4Nit.Value = 0.1R
        '
        'ds2Nit
        '
        Me.ds2Nit.BackColor = System.Drawing.Color.Transparent
        Me.HelpProvider.SetHelpString(Me.ds2Nit, resources.GetString("ds2Nit.HelpString"))
        Me.ds2Nit.LabelText = "NBODu:"
        Me.ds2Nit.Location = New System.Drawing.Point(10, 49)
        Me.ds2Nit.Maximum = 100.0R
        Me.ds2Nit.Minimum = 0.0R
        Me.ds2Nit.Name = "ds2Nit"
        Me.HelpProvider.SetShowHelp(Me.ds2Nit, True)
        Me.ds2Nit.Size = New System.Drawing.Size(230, 25)
        Me.ds2Nit.SmallChange = 0.0001R
        Me.ds2Nit.TabIndex = 1
        Me.ds2Nit.TextFormat = "{0:0.00}"
        Me.ds2Nit.Value = 63.16R
        '
        'btnBestFitNit
        '
        Me.HelpProvider.SetHelpString(Me.btnBestFitNit, resources.GetString("btnBestFitNit.HelpString"))
        Me.btnBestFitNit.Location = New System.Drawing.Point(10, 192)
        Me.btnBestFitNit.Name = "btnBestFitNit"
        Me.HelpProvider.SetShowHelp(Me.btnBestFitNit, True)
        Me.btnBestFitNit.Size = New System.Drawing.Size(105, 27)
        Me.btnBestFitNit.TabIndex = 6
        Me.btnBestFitNit.Text = "Recalc &Best Fit"
        Me.btnBestFitNit.UseVisualStyleBackColor = True
        '
        'btnShowFitNit
        '
        Me.HelpProvider.SetHelpString(Me.btnShowFitNit, "Press this button to display the current parameter values, standard deviations of " &
        "the residuals, and goodness of fit information.")
        Me.btnShowFitNit.Location = New System.Drawing.Point(134, 192)
        Me.btnShowFitNit.Name = "btnShowFitNit"
        Me.HelpProvider.SetShowHelp(Me.btnShowFitNit, True)
        Me.btnShowFitNit.Size = New System.Drawing.Size(106, 27)
        Me.btnShowFitNit.TabIndex = 7
        Me.btnShowFitNit.Text = "&Show Results"
        Me.btnShowFitNit.UseVisualStyleBackColor = True
        '
        'btnLogEntryNit
        '
        Me.btnLogEntryNit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpProvider.SetHelpString(Me.btnLogEntryNit, "Make an entry in the Analysis log that records the current status of the analysis" &
        ".")
        Me.btnLogEntryNit.Location = New System.Drawing.Point(134, 226)
        Me.btnLogEntryNit.Name = "btnLogEntryNit"
        Me.HelpProvider.SetShowHelp(Me.btnLogEntryNit, True)
        Me.btnLogEntryNit.Size = New System.Drawing.Size(106, 28)
        Me.btnLogEntryNit.TabIndex = 8
        Me.btnLogEntryNit.Text = "Log &Entry"
        Me.btnLogEntryNit.UseVisualStyleBackColor = True
        '
        'cboFitNit
        '
        Me.cboFitNit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HelpProvider.SetHelpString(Me.cboFitNit, "Select the type of curve fit you wish to apply to the Nitrogenous BOD data.")
        Me.cboFitNit.Items.AddRange(New Object() {"No Curve Fits", "First Order Fit", "Lagged First Order Fit", "Logistics Fit"})
        Me.cboFitNit.Location = New System.Drawing.Point(5, 10)
        Me.cboFitNit.Name = "cboFitNit"
        Me.HelpProvider.SetShowHelp(Me.cboFitNit, True)
        Me.cboFitNit.Size = New System.Drawing.Size(249, 23)
        Me.cboFitNit.TabIndex = 0
        '
        'btnOptions
        '
        Me.btnOptions.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpProvider.SetHelpString(Me.btnOptions, "Display the ""Graph Options"" dialog which lets you control how graphs appear. ")
        Me.btnOptions.Location = New System.Drawing.Point(693, 444)
        Me.btnOptions.Name = "btnOptions"
        Me.HelpProvider.SetShowHelp(Me.btnOptions, True)
        Me.btnOptions.Size = New System.Drawing.Size(115, 26)
        Me.btnOptions.TabIndex = 3
        Me.btnOptions.Text = "Graph &Options..."
        Me.ToolTip.SetToolTip(Me.btnOptions, "Specify advanced graph options")
        Me.btnOptions.UseVisualStyleBackColor = True
        '
        'chtData
        '
        Me.chtData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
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
        Me.chtData.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.HelpProvider.SetHelpString(Me.chtData, "This is a graph of raw, processed, and best-fit data for the specified lab test.")
        Me.chtData.Legend.ItemMaxWidth = 0
        Me.chtData.Legend.Orientation = C1.Chart.Orientation.Auto
        Me.chtData.Legend.Position = C1.Chart.Position.Left
        Me.chtData.Legend.Reversed = False
        Me.chtData.Legend.ScrollBars = C1.Chart.LegendScrollBars.None
        Me.chtData.Legend.TextWrapping = C1.Chart.TextWrapping.None
        Me.chtData.Legend.Title = Nothing
        Me.chtData.Location = New System.Drawing.Point(10, 10)
        Me.chtData.Margin = New System.Windows.Forms.Padding(10)
        Me.chtData.Name = "chtData"
        ElementSize1.SizeType = C1.Chart.ElementSizeType.Percentage
        ElementSize1.Value = 70.0R
        Me.chtData.Options.ClusterSize = ElementSize1
        Me.chtData.PlotMargin = New System.Windows.Forms.Padding(0)
        Me.chtData.SelectedSeries = Nothing
        Me.chtData.SelectionStyle.StrokeColor = System.Drawing.Color.Red
        Me.HelpProvider.SetShowHelp(Me.chtData, True)
        Me.chtData.Size = New System.Drawing.Size(519, 453)
        Me.chtData.TabIndex = 0
        Me.chtData.ToolTip.Content = ""
        '
        'tpProcedures
        '
        Me.tpProcedures.Controls.Add(Me.rtxtProcedures)
        Me.tpProcedures.Location = New System.Drawing.Point(4, 24)
        Me.tpProcedures.Name = "tpProcedures"
        Me.tpProcedures.Padding = New System.Windows.Forms.Padding(8)
        Me.tpProcedures.Size = New System.Drawing.Size(819, 482)
        Me.tpProcedures.TabIndex = 1
        Me.tpProcedures.Text = "Procedures"
        Me.tpProcedures.UseVisualStyleBackColor = True
        '
        'rtxtProcedures
        '
        Me.rtxtProcedures.BackColor = System.Drawing.SystemColors.Info
        Me.rtxtProcedures.ContextMenuStrip = Me.mnuInfo
        Me.rtxtProcedures.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpProvider.SetHelpString(Me.rtxtProcedures, "This text box provides details about the curve fit procedures.")
        Me.rtxtProcedures.Location = New System.Drawing.Point(8, 8)
        Me.rtxtProcedures.Name = "rtxtProcedures"
        Me.HelpProvider.SetShowHelp(Me.rtxtProcedures, True)
        Me.rtxtProcedures.Size = New System.Drawing.Size(803, 466)
        Me.rtxtProcedures.TabIndex = 0
        Me.rtxtProcedures.Text = ""
        '
        'mnuInfo
        '
        Me.mnuInfo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuInfoCopy})
        Me.mnuInfo.Name = "mnuInfo"
        Me.mnuInfo.Size = New System.Drawing.Size(145, 26)
        '
        'mnuInfoCopy
        '
        Me.mnuInfoCopy.Name = "mnuInfoCopy"
        Me.mnuInfoCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuInfoCopy.Size = New System.Drawing.Size(144, 22)
        Me.mnuInfoCopy.Text = "&Copy"
        '
        'tpTables
        '
        Me.tpTables.Controls.Add(Me.tabTables)
        Me.tpTables.Location = New System.Drawing.Point(4, 24)
        Me.tpTables.Name = "tpTables"
        Me.tpTables.Padding = New System.Windows.Forms.Padding(8)
        Me.tpTables.Size = New System.Drawing.Size(819, 482)
        Me.tpTables.TabIndex = 2
        Me.tpTables.Text = "Tables"
        Me.tpTables.UseVisualStyleBackColor = True
        '
        'tabTables
        '
        Me.tabTables.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.tabTables.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabTables.Controls.Add(Me.tpTBodTable)
        Me.tabTables.Controls.Add(Me.tpNBodTable)
        Me.HelpProvider.SetHelpString(Me.tabTables, "This contains tabs for both the original and possibly modified Total and Nitrogeno" &
        "us BOD.")
        Me.tabTables.Location = New System.Drawing.Point(10, 10)
        Me.tabTables.Name = "tabTables"
        Me.tabTables.SelectedIndex = 0
        Me.HelpProvider.SetShowHelp(Me.tabTables, True)
        Me.tabTables.Size = New System.Drawing.Size(798, 459)
        Me.tabTables.TabIndex = 0
        '
        'tpTBodTable
        '
        Me.tpTBodTable.Controls.Add(Me.fgBOD)
        Me.tpTBodTable.Location = New System.Drawing.Point(4, 4)
        Me.tpTBodTable.Name = "tpTBodTable"
        Me.tpTBodTable.Padding = New System.Windows.Forms.Padding(8)
        Me.tpTBodTable.Size = New System.Drawing.Size(790, 431)
        Me.tpTBodTable.TabIndex = 0
        Me.tpTBodTable.Text = "TBOD Fit Results"
        '
        'fgBOD
        '
        Me.fgBOD.AllowDragging = C1.Win.FlexGrid.AllowDraggingEnum.None
        Me.fgBOD.AllowEditing = False
        Me.fgBOD.AllowSorting = C1.Win.FlexGrid.AllowSortingEnum.None
        Me.fgBOD.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.fgBOD.ColumnPickerInfo.SearchMode = C1.Win.FlexGrid.ColumnPickerSearchMode.Default
        Me.fgBOD.ColumnPickerInfo.ShowColumnMenuItem = False
        Me.fgBOD.ColumnPickerInfo.ShowToolButton = False
        Me.fgBOD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpProvider.SetHelpString(Me.fgBOD, "This grid contains tabular results from this test. You can right-click for advanc" &
        "ed options.")
        Me.fgBOD.KeyActionTab = C1.Win.FlexGrid.KeyActionEnum.MoveAcross
        Me.fgBOD.Location = New System.Drawing.Point(8, 8)
        Me.fgBOD.Name = "fgBOD"
        Me.HelpProvider.SetShowHelp(Me.fgBOD, True)
        Me.fgBOD.Size = New System.Drawing.Size(774, 415)
        Me.fgBOD.TabIndex = 0
        Me.fgBOD.UseCompatibleTextRendering = False
        '
        'tpNBodTable
        '
        Me.tpNBodTable.Controls.Add(Me.fgNit)
        Me.tpNBodTable.Location = New System.Drawing.Point(4, 4)
        Me.tpNBodTable.Name = "tpNBodTable"
        Me.tpNBodTable.Padding = New System.Windows.Forms.Padding(8)
        Me.tpNBodTable.Size = New System.Drawing.Size(790, 431)
        Me.tpNBodTable.TabIndex = 1
        Me.tpNBodTable.Text = "NBOD Fit Results"
        '
        'fgNit
        '
        Me.fgNit.AllowDragging = C1.Win.FlexGrid.AllowDraggingEnum.None
        Me.fgNit.AllowEditing = False
        Me.fgNit.AllowSorting = C1.Win.FlexGrid.AllowSortingEnum.None
        Me.fgNit.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.fgNit.ColumnPickerInfo.SearchMode = C1.Win.FlexGrid.ColumnPickerSearchMode.Default
        Me.fgNit.ColumnPickerInfo.ShowColumnMenuItem = False
        Me.fgNit.ColumnPickerInfo.ShowToolButton = False
        Me.fgNit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpProvider.SetHelpString(Me.fgNit, "This grid contains tabular results from this test. You can right-click for advanc" &
        "ed options.")
        Me.fgNit.KeyActionTab = C1.Win.FlexGrid.KeyActionEnum.MoveAcross
        Me.fgNit.Location = New System.Drawing.Point(8, 8)
        Me.fgNit.Name = "fgNit"
        Me.HelpProvider.SetShowHelp(Me.fgNit, True)
        Me.fgNit.Size = New System.Drawing.Size(774, 415)
        Me.fgNit.TabIndex = 0
        Me.fgNit.UseCompatibleTextRendering = False
        '
        'tpMulti
        '
        Me.tpMulti.Controls.Add(Me.chtMulti)
        Me.tpMulti.Controls.Add(Me.Splitter)
        Me.tpMulti.Controls.Add(Me.pnlRight)
        Me.tpMulti.Controls.Add(Me.pnlTop)
        Me.tpMulti.Location = New System.Drawing.Point(4, 24)
        Me.tpMulti.Name = "tpMulti"
        Me.tpMulti.Padding = New System.Windows.Forms.Padding(4)
        Me.tpMulti.Size = New System.Drawing.Size(819, 482)
        Me.tpMulti.TabIndex = 3
        Me.tpMulti.Text = "Advanced Analysis"
        Me.tpMulti.UseVisualStyleBackColor = True
        '
        'chtMulti
        '
        Me.chtMulti.AnimationLoad.Direction = C1.Chart.AnimationDirection.Y
        Me.chtMulti.AnimationLoad.Duration = 400
        Me.chtMulti.AnimationLoad.Easing = C1.Chart.Easing.Linear
        Me.chtMulti.AnimationLoad.Type = C1.Chart.AnimationType.All
        Me.chtMulti.AnimationSettings = C1.Chart.AnimationSettings.None
        Me.chtMulti.AnimationUpdate.Duration = 400
        Me.chtMulti.AnimationUpdate.Easing = C1.Chart.Easing.Linear
        Me.chtMulti.AnimationUpdate.Type = C1.Chart.AnimationType.All
        Me.chtMulti.AxisX.AxisLine = True
        Me.chtMulti.AxisX.Chart = Me.chtMulti
        Me.chtMulti.AxisX.DataSource = Nothing
        Me.chtMulti.AxisX.GroupProvider = Nothing
        Me.chtMulti.AxisX.GroupSeparator = C1.Chart.AxisGroupSeparator.None
        Me.chtMulti.AxisX.GroupTitleAlignment = C1.Chart.AxisLabelAlignment.Center
        Me.chtMulti.AxisX.GroupVisibilityLevel = 0
        Me.chtMulti.AxisX.LabelMax = False
        Me.chtMulti.AxisX.LabelMin = False
        Me.chtMulti.AxisX.PlotAreaName = Nothing
        Me.chtMulti.AxisX.TimeUnit = C1.Chart.TimeUnits.Day
        Me.chtMulti.AxisY.AxisLine = False
        Me.chtMulti.AxisY.Chart = Me.chtMulti
        Me.chtMulti.AxisY.DataSource = Nothing
        Me.chtMulti.AxisY.GroupProvider = Nothing
        Me.chtMulti.AxisY.GroupSeparator = C1.Chart.AxisGroupSeparator.None
        Me.chtMulti.AxisY.GroupTitleAlignment = C1.Chart.AxisLabelAlignment.Center
        Me.chtMulti.AxisY.GroupVisibilityLevel = 0
        Me.chtMulti.AxisY.LabelMax = False
        Me.chtMulti.AxisY.LabelMin = False
        Me.chtMulti.AxisY.PlotAreaName = Nothing
        Me.chtMulti.AxisY.TimeUnit = C1.Chart.TimeUnits.Day
        Me.chtMulti.BackColor = System.Drawing.SystemColors.Window
        Me.chtMulti.ContextMenuStrip = Me.mnuPopup
        Me.chtMulti.DataLabel.Angle = 0
        Me.chtMulti.DataLabel.Border = False
        Me.chtMulti.DataLabel.ConnectingLine = False
        Me.chtMulti.DataLabel.Content = Nothing
        Me.chtMulti.DataLabel.ContentOptions = C1.Chart.ContentOptions.WordWrap
        Me.chtMulti.DataLabel.MaxAutoLabels = 100
        Me.chtMulti.DataLabel.MaxLines = 0
        Me.chtMulti.DataLabel.MaxWidth = 0
        Me.chtMulti.DataLabel.Offset = 0
        Me.chtMulti.DataLabel.Overlapping = C1.Chart.LabelOverlapping.Show
        Me.chtMulti.DataLabel.OverlappingOptions = C1.Chart.LabelOverlappingOptions.OutsidePlotArea
        Me.chtMulti.DataLabel.Position = C1.Chart.LabelPosition.None
        Me.chtMulti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chtMulti.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.HelpProvider.SetHelpString(Me.chtMulti, "test")
        Me.chtMulti.Legend.ItemMaxWidth = 0
        Me.chtMulti.Legend.Orientation = C1.Chart.Orientation.Auto
        Me.chtMulti.Legend.Position = C1.Chart.Position.Left
        Me.chtMulti.Legend.Reversed = False
        Me.chtMulti.Legend.ScrollBars = C1.Chart.LegendScrollBars.None
        Me.chtMulti.Legend.TextWrapping = C1.Chart.TextWrapping.None
        Me.chtMulti.Legend.Title = Nothing
        Me.chtMulti.Location = New System.Drawing.Point(4, 44)
        Me.chtMulti.Margin = New System.Windows.Forms.Padding(10)
        Me.chtMulti.Name = "chtMulti"
        ElementSize2.SizeType = C1.Chart.ElementSizeType.Percentage
        ElementSize2.Value = 70.0R
        Me.chtMulti.Options.ClusterSize = ElementSize2
        Me.chtMulti.PlotMargin = New System.Windows.Forms.Padding(0)
        Me.chtMulti.SelectedSeries = Nothing
        Me.chtMulti.SelectionStyle.StrokeColor = System.Drawing.Color.Red
        Me.HelpProvider.SetShowHelp(Me.chtMulti, True)
        Me.chtMulti.Size = New System.Drawing.Size(559, 434)
        Me.chtMulti.TabIndex = 1
        Me.chtMulti.ToolTip.Content = ""
        '
        'Splitter
        '
        Me.Splitter.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Splitter.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter.Location = New System.Drawing.Point(563, 44)
        Me.Splitter.MinExtra = 204
        Me.Splitter.MinSize = 204
        Me.Splitter.Name = "Splitter"
        Me.Splitter.Size = New System.Drawing.Size(7, 434)
        Me.Splitter.TabIndex = 2
        Me.Splitter.TabStop = False
        '
        'pnlRight
        '
        Me.pnlRight.Controls.Add(Me.grpComponent)
        Me.pnlRight.Controls.Add(Me.GrpShow)
        Me.pnlRight.Controls.Add(Me.grpFitMulti)
        Me.pnlRight.Controls.Add(Me.cboFitMulti)
        Me.pnlRight.Controls.Add(Me.btnOptionsMulti)
        Me.pnlRight.Controls.Add(Me.btnAdvancedEditing)
        Me.pnlRight.Controls.Add(Me.fgMulti)
        Me.pnlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlRight.Location = New System.Drawing.Point(570, 44)
        Me.pnlRight.Name = "pnlRight"
        Me.pnlRight.Size = New System.Drawing.Size(245, 434)
        Me.pnlRight.TabIndex = 3
        '
        'grpComponent
        '
        Me.grpComponent.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.grpComponent.BackColor = System.Drawing.Color.Transparent
        Me.grpComponent.Controls.Add(Me.btnDataset)
        Me.grpComponent.Controls.Add(Me.lblDataset)
        Me.grpComponent.Controls.Add(Me.optNBOD)
        Me.grpComponent.Controls.Add(Me.optTBOD)
        Me.HelpProvider.SetHelpString(Me.grpComponent, "When the first ""raw data"" component is initially selected, you can choose to base " &
        "the component on either Total or Nitrogenous BOD.")
        Me.grpComponent.Location = New System.Drawing.Point(3, 15)
        Me.grpComponent.Name = "grpComponent"
        Me.HelpProvider.SetShowHelp(Me.grpComponent, True)
        Me.grpComponent.Size = New System.Drawing.Size(236, 192)
        Me.grpComponent.TabIndex = 1
        Me.grpComponent.TabStop = False
        Me.grpComponent.Text = "Select Initial Dataset:"
        '
        'btnDataset
        '
        Me.btnDataset.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnDataset.Enabled = False
        Me.btnDataset.Location = New System.Drawing.Point(56, 153)
        Me.btnDataset.Name = "btnDataset"
        Me.btnDataset.Size = New System.Drawing.Size(125, 27)
        Me.btnDataset.TabIndex = 3
        Me.btnDataset.Text = "&Select Dataset"
        Me.btnDataset.UseVisualStyleBackColor = True
        '
        'lblDataset
        '
        Me.lblDataset.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDataset.BackColor = System.Drawing.SystemColors.Info
        Me.lblDataset.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDataset.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblDataset.Location = New System.Drawing.Point(10, 20)
        Me.lblDataset.Name = "lblDataset"
        Me.lblDataset.Size = New System.Drawing.Size(216, 88)
        Me.lblDataset.TabIndex = 0
        Me.lblDataset.Text = "To start your advanced multi-component analysis, you must first select the datase" &
    "t on which your first component will be based, then click ""Select Dataset"":"
        Me.lblDataset.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'optNBOD
        '
        Me.optNBOD.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.optNBOD.Location = New System.Drawing.Point(133, 118)
        Me.optNBOD.Name = "optNBOD"
        Me.optNBOD.Size = New System.Drawing.Size(67, 20)
        Me.optNBOD.TabIndex = 2
        Me.optNBOD.Text = "&NBOD"
        '
        'optTBOD
        '
        Me.optTBOD.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.optTBOD.Location = New System.Drawing.Point(37, 118)
        Me.optTBOD.Name = "optTBOD"
        Me.optTBOD.Size = New System.Drawing.Size(67, 20)
        Me.optTBOD.TabIndex = 1
        Me.optTBOD.Text = "&TBOD"
        '
        'GrpShow
        '
        Me.GrpShow.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.GrpShow.BackColor = System.Drawing.Color.Transparent
        Me.GrpShow.Controls.Add(Me.chkShowNBOD)
        Me.GrpShow.Controls.Add(Me.chkShowTBOD)
        Me.GrpShow.Controls.Add(Me.chkAxesMulti)
        Me.GrpShow.Controls.Add(Me.chkLegendMulti)
        Me.GrpShow.Location = New System.Drawing.Point(2, 323)
        Me.GrpShow.Name = "GrpShow"
        Me.GrpShow.Size = New System.Drawing.Size(125, 109)
        Me.GrpShow.TabIndex = 4
        Me.GrpShow.TabStop = False
        Me.GrpShow.Text = "Show:"
        '
        'chkShowNBOD
        '
        Me.chkShowNBOD.Location = New System.Drawing.Point(10, 39)
        Me.chkShowNBOD.Name = "chkShowNBOD"
        Me.chkShowNBOD.Size = New System.Drawing.Size(105, 20)
        Me.chkShowNBOD.TabIndex = 1
        Me.chkShowNBOD.Text = "&NBOD Data"
        '
        'chkShowTBOD
        '
        Me.chkShowTBOD.Location = New System.Drawing.Point(10, 20)
        Me.chkShowTBOD.Name = "chkShowTBOD"
        Me.chkShowTBOD.Size = New System.Drawing.Size(105, 19)
        Me.chkShowTBOD.TabIndex = 0
        Me.chkShowTBOD.Text = "&TBOD Data"
        '
        'chkAxesMulti
        '
        Me.chkAxesMulti.Enabled = False
        Me.HelpProvider.SetHelpString(Me.chkAxesMulti, "Check this if you want to force nitrogen data to be displayed on a second y-axis " &
        "to the right. This is useful if nitrogen data are much smaller than TBOD data.")
        Me.chkAxesMulti.Location = New System.Drawing.Point(10, 59)
        Me.chkAxesMulti.Name = "chkAxesMulti"
        Me.HelpProvider.SetShowHelp(Me.chkAxesMulti, True)
        Me.chkAxesMulti.Size = New System.Drawing.Size(105, 20)
        Me.chkAxesMulti.TabIndex = 2
        Me.chkAxesMulti.Text = "N on &Rt Axis"
        '
        'chkLegendMulti
        '
        Me.HelpProvider.SetHelpString(Me.chkLegendMulti, "Check this box to display a legend on the chart.")
        Me.chkLegendMulti.Location = New System.Drawing.Point(10, 79)
        Me.chkLegendMulti.Name = "chkLegendMulti"
        Me.HelpProvider.SetShowHelp(Me.chkLegendMulti, True)
        Me.chkLegendMulti.Size = New System.Drawing.Size(105, 19)
        Me.chkLegendMulti.TabIndex = 3
        Me.chkLegendMulti.Text = "&Legend"
        Me.ToolTip.SetToolTip(Me.chkLegendMulti, "Display reach numbers next to data points")
        '
        'grpFitMulti
        '
        Me.grpFitMulti.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpFitMulti.BackColor = System.Drawing.Color.Transparent
        Me.grpFitMulti.Controls.Add(Me.btnBestFitMulti)
        Me.grpFitMulti.Controls.Add(Me.lblFitMulti)
        Me.grpFitMulti.Controls.Add(Me.btnLogEntryMulti)
        Me.grpFitMulti.Controls.Add(Me.btnShowFitMulti)
        Me.grpFitMulti.Controls.Add(Me.ds3Multi)
        Me.grpFitMulti.Controls.Add(Me.ds1Multi)
        Me.grpFitMulti.Controls.Add(Me.ds5Multi)
        Me.grpFitMulti.Controls.Add(Me.ds4Multi)
        Me.grpFitMulti.Controls.Add(Me.ds2Multi)
        Me.grpFitMulti.Location = New System.Drawing.Point(0, 30)
        Me.grpFitMulti.Name = "grpFitMulti"
        Me.grpFitMulti.Size = New System.Drawing.Size(245, 216)
        Me.grpFitMulti.TabIndex = 2
        Me.grpFitMulti.TabStop = False
        Me.grpFitMulti.Text = "Fit Type..."
        Me.grpFitMulti.Visible = False
        '
        'btnBestFitMulti
        '
        Me.btnBestFitMulti.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.HelpProvider.SetHelpString(Me.btnBestFitMulti, resources.GetString("btnBestFitMulti.HelpString"))
        Me.btnBestFitMulti.Location = New System.Drawing.Point(11, 183)
        Me.btnBestFitMulti.Name = "btnBestFitMulti"
        Me.HelpProvider.SetShowHelp(Me.btnBestFitMulti, True)
        Me.btnBestFitMulti.Size = New System.Drawing.Size(67, 29)
        Me.btnBestFitMulti.TabIndex = 6
        Me.btnBestFitMulti.Text = "Re&calc"
        Me.btnBestFitMulti.UseVisualStyleBackColor = True
        '
        'lblFitMulti
        '
        Me.lblFitMulti.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFitMulti.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFitMulti.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblFitMulti.Location = New System.Drawing.Point(10, 162)
        Me.lblFitMulti.Name = "lblFitMulti"
        Me.lblFitMulti.Size = New System.Drawing.Size(220, 20)
        Me.lblFitMulti.TabIndex = 5
        Me.lblFitMulti.Text = "Fit Parameters..."
        Me.lblFitMulti.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnLogEntryMulti
        '
        Me.btnLogEntryMulti.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.HelpProvider.SetHelpString(Me.btnLogEntryMulti, "Make an entry in the Analysis log that records the current status of the analysis" &
        ".")
        Me.btnLogEntryMulti.Location = New System.Drawing.Point(164, 183)
        Me.btnLogEntryMulti.Name = "btnLogEntryMulti"
        Me.HelpProvider.SetShowHelp(Me.btnLogEntryMulti, True)
        Me.btnLogEntryMulti.Size = New System.Drawing.Size(68, 29)
        Me.btnLogEntryMulti.TabIndex = 8
        Me.btnLogEntryMulti.Text = "&Log..."
        Me.btnLogEntryMulti.UseVisualStyleBackColor = True
        '
        'btnShowFitMulti
        '
        Me.btnShowFitMulti.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.HelpProvider.SetHelpString(Me.btnShowFitMulti, "Press this button to display the current parameter values, standard deviations of " &
        "the residuals, and goodness of fit information.")
        Me.btnShowFitMulti.Location = New System.Drawing.Point(88, 183)
        Me.btnShowFitMulti.Name = "btnShowFitMulti"
        Me.HelpProvider.SetShowHelp(Me.btnShowFitMulti, True)
        Me.btnShowFitMulti.Size = New System.Drawing.Size(67, 29)
        Me.btnShowFitMulti.TabIndex = 7
        Me.btnShowFitMulti.Text = "Res&ults"
        Me.btnShowFitMulti.UseVisualStyleBackColor = True
        '
        'ds3Multi
        '
        Me.ds3Multi.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ds3Multi.BackColor = System.Drawing.Color.Transparent
        Me.HelpProvider.SetHelpString(Me.ds3Multi, resources.GetString("ds3Multi.HelpString"))
        Me.ds3Multi.LabelText = "KRate:"
        Me.ds3Multi.Location = New System.Drawing.Point(10, 79)
        Me.ds3Multi.Maximum = 0.1R
        Me.ds3Multi.Minimum = 0.0R
        Me.ds3Multi.Name = "ds3Multi"
        Me.HelpProvider.SetShowHelp(Me.ds3Multi, True)
        Me.ds3Multi.Size = New System.Drawing.Size(225, 24)
        Me.ds3Multi.SmallChange = 0.0001R
        Me.ds3Multi.TabIndex = 2
        Me.ds3Multi.TextFormat = "{0:0.00}"
        Me.ds3Multi.Value = 0.1R
        '
        'ds1Multi
        '
        Me.ds1Multi.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ds1Multi.BackColor = System.Drawing.Color.Transparent
        Me.HelpProvider.SetHelpString(Me.ds1Multi, resources.GetString("ds1Multi.HelpString"))
        Me.ds1Multi.LabelText = "Weight:"
        Me.ds1Multi.Location = New System.Drawing.Point(10, 20)
        Me.ds1Multi.Maximum = 1.0R
        Me.ds1Multi.Minimum = 0.0R
        Me.ds1Multi.Name = "ds1Multi"
        Me.HelpProvider.SetShowHelp(Me.ds1Multi, True)
        Me.ds1Multi.Size = New System.Drawing.Size(225, 24)
        Me.ds1Multi.SmallChange = 1.0R
        Me.ds1Multi.TabIndex = 0
        Me.ds1Multi.TextFormat = "{0:0.00}"
        Me.ds1Multi.Value = 0.5R
        '
        'ds5Multi
        '
        Me.ds5Multi.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ds5Multi.BackColor = System.Drawing.Color.Transparent
        Me.HelpProvider.SetHelpString(Me.ds5Multi, resources.GetString("ds5Multi.HelpString"))
        Me.ds5Multi.LabelText = "A:"
        Me.ds5Multi.Location = New System.Drawing.Point(10, 138)
        Me.ds5Multi.Maximum = 0.1R
        Me.ds5Multi.Minimum = 0.0R
        Me.ds5Multi.Name = "ds5Multi"
        Me.HelpProvider.SetShowHelp(Me.ds5Multi, True)
        Me.ds5Multi.Size = New System.Drawing.Size(225, 24)
        Me.ds5Multi.SmallChange = 0.0001R
        Me.ds5Multi.TabIndex = 4
        Me.ds5Multi.TextFormat = "{0:0.00}"
        Me.ds5Multi.Value = 0.1R
        '
        'ds4Multi
        '
        Me.ds4Multi.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ds4Multi.BackColor = System.Drawing.Color.Transparent
        Me.HelpProvider.SetHelpString(Me.ds4Multi, resources.GetString("ds4Multi.HelpString"))
        Me.ds4Multi.LabelText = "Kn:"
        Me.ds4Multi.Location = New System.Drawing.Point(10, 108)
        Me.ds4Multi.Maximum = 0.1R
        Me.ds4Multi.Minimum = 0.0R
        Me.ds4Multi.Name = "ds4Multi"
        Me.HelpProvider.SetShowHelp(Me.ds4Multi, True)
        Me.ds4Multi.Size = New System.Drawing.Size(225, 25)
        Me.ds4Multi.SmallChange = 0.0001R
        Me.ds4Multi.TabIndex = 3
        Me.ds4Multi.TextFormat = "{0:0.00}"
        Me.ds4Multi.Value = 0.1R
        '
        'ds2Multi
        '
        Me.ds2Multi.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ds2Multi.BackColor = System.Drawing.Color.Transparent
        Me.HelpProvider.SetHelpString(Me.ds2Multi, resources.GetString("ds2Multi.HelpString"))
        Me.ds2Multi.LabelText = "NBODu:"
        Me.ds2Multi.Location = New System.Drawing.Point(10, 49)
        Me.ds2Multi.Maximum = 100.0R
        Me.ds2Multi.Minimum = 0.0R
        Me.ds2Multi.Name = "ds2Multi"
        Me.HelpProvider.SetShowHelp(Me.ds2Multi, True)
        Me.ds2Multi.Size = New System.Drawing.Size(225, 25)
        Me.ds2Multi.SmallChange = 0.0001R
        Me.ds2Multi.TabIndex = 1
        Me.ds2Multi.TextFormat = "{0:0.00}"
        Me.ds2Multi.Value = 63.16R
        '
        'cboFitMulti
        '
        Me.cboFitMulti.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFitMulti.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HelpProvider.SetHelpString(Me.cboFitMulti, "Select the type of curve fit you wish to apply to the current component.")
        Me.cboFitMulti.Items.AddRange(New Object() {"No Curve Fits", "First Order Fit", "Logistics Fit", "First Order + Logistics Fit", "Dual First Order Fit", "Lagged First Order Fit"})
        Me.cboFitMulti.Location = New System.Drawing.Point(0, 0)
        Me.cboFitMulti.Name = "cboFitMulti"
        Me.HelpProvider.SetShowHelp(Me.cboFitMulti, True)
        Me.cboFitMulti.Size = New System.Drawing.Size(245, 23)
        Me.cboFitMulti.TabIndex = 0
        '
        'btnOptionsMulti
        '
        Me.btnOptionsMulti.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.HelpProvider.SetHelpString(Me.btnOptionsMulti, "Display the ""Graph Options"" dialog which lets you control how graphs appear. ")
        Me.btnOptionsMulti.Location = New System.Drawing.Point(134, 382)
        Me.btnOptionsMulti.Name = "btnOptionsMulti"
        Me.HelpProvider.SetShowHelp(Me.btnOptionsMulti, True)
        Me.btnOptionsMulti.Size = New System.Drawing.Size(111, 50)
        Me.btnOptionsMulti.TabIndex = 6
        Me.btnOptionsMulti.Text = "Graph &Options..."
        Me.ToolTip.SetToolTip(Me.btnOptionsMulti, "Specify advanced graph options")
        Me.btnOptionsMulti.UseVisualStyleBackColor = True
        '
        'btnAdvancedEditing
        '
        Me.btnAdvancedEditing.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnAdvancedEditing.Enabled = False
        Me.HelpProvider.SetHelpString(Me.btnAdvancedEditing, "This displays a menu of advanced editing options.")
        Me.btnAdvancedEditing.Location = New System.Drawing.Point(134, 329)
        Me.btnAdvancedEditing.Name = "btnAdvancedEditing"
        Me.HelpProvider.SetShowHelp(Me.btnAdvancedEditing, True)
        Me.btnAdvancedEditing.Size = New System.Drawing.Size(111, 50)
        Me.btnAdvancedEditing.TabIndex = 5
        Me.btnAdvancedEditing.Text = "&Advanced Editing..."
        Me.btnAdvancedEditing.UseVisualStyleBackColor = True
        '
        'fgMulti
        '
        Me.fgMulti.AllowDragging = C1.Win.FlexGrid.AllowDraggingEnum.None
        Me.fgMulti.AllowEditing = False
        Me.fgMulti.AllowSorting = C1.Win.FlexGrid.AllowSortingEnum.None
        Me.fgMulti.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fgMulti.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.fgMulti.ColumnPickerInfo.SearchMode = C1.Win.FlexGrid.ColumnPickerSearchMode.Default
        Me.fgMulti.ColumnPickerInfo.ShowColumnMenuItem = False
        Me.fgMulti.ColumnPickerInfo.ShowToolButton = False
        Me.HelpProvider.SetHelpString(Me.fgMulti, "This grid contains tabular results from this test. You can right-click for advanc" &
        "ed options.")
        Me.fgMulti.KeyActionTab = C1.Win.FlexGrid.KeyActionEnum.MoveAcross
        Me.fgMulti.Location = New System.Drawing.Point(0, 246)
        Me.fgMulti.Name = "fgMulti"
        Me.HelpProvider.SetShowHelp(Me.fgMulti, True)
        Me.fgMulti.Size = New System.Drawing.Size(245, 74)
        Me.fgMulti.TabIndex = 3
        Me.fgMulti.UseCompatibleTextRendering = False
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.tblTop)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(4, 4)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(811, 40)
        Me.pnlTop.TabIndex = 0
        '
        'tblTop
        '
        Me.tblTop.ColumnCount = 5
        Me.tblTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblTop.Controls.Add(Me.btnDelete, 4, 0)
        Me.tblTop.Controls.Add(Me.lblComponent, 0, 0)
        Me.tblTop.Controls.Add(Me.btnShift, 3, 0)
        Me.tblTop.Controls.Add(Me.cboComponent, 1, 0)
        Me.tblTop.Controls.Add(Me.btnNew, 2, 0)
        Me.tblTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblTop.Location = New System.Drawing.Point(0, 0)
        Me.tblTop.Name = "tblTop"
        Me.tblTop.RowCount = 1
        Me.tblTop.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblTop.Size = New System.Drawing.Size(811, 40)
        Me.tblTop.TabIndex = 5
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.HelpProvider.SetHelpString(Me.btnDelete, "Click here to remove the current component. The button is only active if you are " &
        "positioned at the last component in the list. Note that you can click the Reset " &
        "toolbar button to clear all components.")
        Me.btnDelete.Location = New System.Drawing.Point(683, 6)
        Me.btnDelete.Name = "btnDelete"
        Me.HelpProvider.SetShowHelp(Me.btnDelete, True)
        Me.btnDelete.Size = New System.Drawing.Size(125, 27)
        Me.btnDelete.TabIndex = 2
        Me.btnDelete.Text = "&Remove Current"
        '
        'lblComponent
        '
        Me.lblComponent.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblComponent.AutoSize = True
        Me.lblComponent.Location = New System.Drawing.Point(3, 12)
        Me.lblComponent.Name = "lblComponent"
        Me.lblComponent.Size = New System.Drawing.Size(74, 15)
        Me.lblComponent.TabIndex = 3
        Me.lblComponent.Text = "&Component:"
        Me.lblComponent.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnShift
        '
        Me.btnShift.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.HelpProvider.SetHelpString(Me.btnShift, resources.GetString("btnShift.HelpString"))
        Me.btnShift.Location = New System.Drawing.Point(543, 6)
        Me.btnShift.Name = "btnShift"
        Me.HelpProvider.SetShowHelp(Me.btnShift, True)
        Me.btnShift.Size = New System.Drawing.Size(134, 27)
        Me.btnShift.TabIndex = 1
        Me.btnShift.Text = "Save && Shift A&xis..."
        Me.ToolTip.SetToolTip(Me.btnShift, "Save component and compute residuals" & vbCrLf & "using step-wise decomposition")
        '
        'cboComponent
        '
        Me.cboComponent.Anchor = (CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles))
        Me.cboComponent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HelpProvider.SetHelpString(Me.cboComponent, "This is a list of all components in your fit.")
        Me.cboComponent.Location = New System.Drawing.Point(83, 8)
        Me.cboComponent.Name = "cboComponent"
        Me.HelpProvider.SetShowHelp(Me.cboComponent, True)
        Me.cboComponent.Size = New System.Drawing.Size(314, 23)
        Me.cboComponent.TabIndex = 4
        '
        'btnNew
        '
        Me.btnNew.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnNew.Enabled = False
        Me.HelpProvider.SetHelpString(Me.btnNew, resources.GetString("btnNew.HelpString"))
        Me.btnNew.Location = New System.Drawing.Point(403, 6)
        Me.btnNew.Name = "btnNew"
        Me.HelpProvider.SetShowHelp(Me.btnNew, True)
        Me.btnNew.Size = New System.Drawing.Size(134, 27)
        Me.btnNew.TabIndex = 0
        Me.btnNew.Text = "&Save && Subtract..."
        Me.ToolTip.SetToolTip(Me.btnNew, "Save component and compute residuals" & vbCrLf & "using superposition")
        '
        'tpKineticModels
        '
        Me.tpKineticModels.Controls.Add(Me.rtxtInfo)
        Me.tpKineticModels.Controls.Add(Me.Splitter2)
        Me.tpKineticModels.Controls.Add(Me.Panel1)
        Me.tpKineticModels.Location = New System.Drawing.Point(4, 24)
        Me.tpKineticModels.Name = "tpKineticModels"
        Me.tpKineticModels.Padding = New System.Windows.Forms.Padding(8)
        Me.tpKineticModels.Size = New System.Drawing.Size(819, 482)
        Me.tpKineticModels.TabIndex = 4
        Me.tpKineticModels.Text = "Kinetic Models"
        Me.tpKineticModels.UseVisualStyleBackColor = True
        '
        'rtxtInfo
        '
        Me.rtxtInfo.BackColor = System.Drawing.SystemColors.Info
        Me.rtxtInfo.ContextMenuStrip = Me.mnuInfo
        Me.rtxtInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpProvider.SetHelpString(Me.rtxtInfo, "This text box provides details about the curve fit procedures.")
        Me.rtxtInfo.Location = New System.Drawing.Point(8, 8)
        Me.rtxtInfo.Name = "rtxtInfo"
        Me.rtxtInfo.ReadOnly = True
        Me.HelpProvider.SetShowHelp(Me.rtxtInfo, True)
        Me.rtxtInfo.Size = New System.Drawing.Size(541, 466)
        Me.rtxtInfo.TabIndex = 0
        Me.rtxtInfo.Text = ""
        '
        'Splitter2
        '
        Me.Splitter2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter2.Location = New System.Drawing.Point(549, 8)
        Me.Splitter2.MinExtra = 150
        Me.Splitter2.MinSize = 150
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(7, 466)
        Me.Splitter2.TabIndex = 1
        Me.Splitter2.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnCalculator)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.cboInfo)
        Me.Panel1.Controls.Add(Me.chtInfo)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(556, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(255, 466)
        Me.Panel1.TabIndex = 2
        '
        'btnCalculator
        '
        Me.btnCalculator.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCalculator.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCalculator.ImageIndex = 26
        Me.btnCalculator.ImageList = Me.ImageList
        Me.btnCalculator.Location = New System.Drawing.Point(144, 300)
        Me.btnCalculator.Name = "btnCalculator"
        Me.btnCalculator.Size = New System.Drawing.Size(106, 35)
        Me.btnCalculator.TabIndex = 3
        Me.btnCalculator.Text = "Calculator..."
        Me.btnCalculator.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCalculator.UseVisualStyleBackColor = True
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
        Me.ImageList.Images.SetKeyName(25, "")
        Me.ImageList.Images.SetKeyName(26, "")
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(5, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(245, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Example BOD Kinetics:"
        '
        'cboInfo
        '
        Me.cboInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboInfo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HelpProvider.SetHelpString(Me.cboInfo, "Select type type of curve fit to display in the graph above")
        Me.cboInfo.Items.AddRange(New Object() {"First Order", "Logistics", "First Order + Logistics", "Dual First Order", "Lagged First Order"})
        Me.cboInfo.Location = New System.Drawing.Point(5, 266)
        Me.cboInfo.Name = "cboInfo"
        Me.HelpProvider.SetShowHelp(Me.cboInfo, True)
        Me.cboInfo.Size = New System.Drawing.Size(245, 23)
        Me.cboInfo.TabIndex = 2
        '
        'chtInfo
        '
        Me.chtInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chtInfo.AnimationLoad.Direction = C1.Chart.AnimationDirection.Y
        Me.chtInfo.AnimationLoad.Duration = 400
        Me.chtInfo.AnimationLoad.Easing = C1.Chart.Easing.Linear
        Me.chtInfo.AnimationLoad.Type = C1.Chart.AnimationType.All
        Me.chtInfo.AnimationSettings = C1.Chart.AnimationSettings.None
        Me.chtInfo.AnimationUpdate.Duration = 400
        Me.chtInfo.AnimationUpdate.Easing = C1.Chart.Easing.Linear
        Me.chtInfo.AnimationUpdate.Type = C1.Chart.AnimationType.All
        Me.chtInfo.AxisX.AxisLine = True
        Me.chtInfo.AxisX.Chart = Me.chtInfo
        Me.chtInfo.AxisX.DataSource = Nothing
        Me.chtInfo.AxisX.GroupProvider = Nothing
        Me.chtInfo.AxisX.GroupSeparator = C1.Chart.AxisGroupSeparator.None
        Me.chtInfo.AxisX.GroupTitleAlignment = C1.Chart.AxisLabelAlignment.Center
        Me.chtInfo.AxisX.GroupVisibilityLevel = 0
        Me.chtInfo.AxisX.LabelMax = False
        Me.chtInfo.AxisX.LabelMin = False
        Me.chtInfo.AxisX.PlotAreaName = Nothing
        Me.chtInfo.AxisX.TimeUnit = C1.Chart.TimeUnits.Day
        Me.chtInfo.AxisY.AxisLine = False
        Me.chtInfo.AxisY.Chart = Me.chtInfo
        Me.chtInfo.AxisY.DataSource = Nothing
        Me.chtInfo.AxisY.GroupProvider = Nothing
        Me.chtInfo.AxisY.GroupSeparator = C1.Chart.AxisGroupSeparator.None
        Me.chtInfo.AxisY.GroupTitleAlignment = C1.Chart.AxisLabelAlignment.Center
        Me.chtInfo.AxisY.GroupVisibilityLevel = 0
        Me.chtInfo.AxisY.LabelMax = False
        Me.chtInfo.AxisY.LabelMin = False
        Me.chtInfo.AxisY.PlotAreaName = Nothing
        Me.chtInfo.AxisY.TimeUnit = C1.Chart.TimeUnits.Day
        Me.chtInfo.BackColor = System.Drawing.SystemColors.Window
        Me.chtInfo.DataLabel.Angle = 0
        Me.chtInfo.DataLabel.Border = False
        Me.chtInfo.DataLabel.ConnectingLine = False
        Me.chtInfo.DataLabel.Content = Nothing
        Me.chtInfo.DataLabel.ContentOptions = C1.Chart.ContentOptions.WordWrap
        Me.chtInfo.DataLabel.MaxAutoLabels = 100
        Me.chtInfo.DataLabel.MaxLines = 0
        Me.chtInfo.DataLabel.MaxWidth = 0
        Me.chtInfo.DataLabel.Offset = 0
        Me.chtInfo.DataLabel.Overlapping = C1.Chart.LabelOverlapping.Show
        Me.chtInfo.DataLabel.OverlappingOptions = C1.Chart.LabelOverlappingOptions.OutsidePlotArea
        Me.chtInfo.DataLabel.Position = C1.Chart.LabelPosition.None
        Me.chtInfo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.HelpProvider.SetHelpString(Me.chtInfo, "test")
        Me.chtInfo.Legend.ItemMaxWidth = 0
        Me.chtInfo.Legend.Orientation = C1.Chart.Orientation.Auto
        Me.chtInfo.Legend.Position = C1.Chart.Position.Left
        Me.chtInfo.Legend.Reversed = False
        Me.chtInfo.Legend.ScrollBars = C1.Chart.LegendScrollBars.None
        Me.chtInfo.Legend.TextWrapping = C1.Chart.TextWrapping.None
        Me.chtInfo.Legend.Title = Nothing
        Me.chtInfo.Location = New System.Drawing.Point(5, 30)
        Me.chtInfo.Margin = New System.Windows.Forms.Padding(10)
        Me.chtInfo.Name = "chtInfo"
        ElementSize3.SizeType = C1.Chart.ElementSizeType.Percentage
        ElementSize3.Value = 70.0R
        Me.chtInfo.Options.ClusterSize = ElementSize3
        Me.chtInfo.PlotMargin = New System.Windows.Forms.Padding(0)
        Me.chtInfo.SelectedSeries = Nothing
        Me.chtInfo.SelectionStyle.StrokeColor = System.Drawing.Color.Red
        Me.HelpProvider.SetShowHelp(Me.chtInfo, True)
        Me.chtInfo.Size = New System.Drawing.Size(245, 231)
        Me.chtInfo.TabIndex = 1
        Me.chtInfo.ToolTip.Content = ""
        '
        'tpLog
        '
        Me.tpLog.Controls.Add(Me.fgLog)
        Me.tpLog.Controls.Add(Me.btnClearLog)
        Me.tpLog.Location = New System.Drawing.Point(4, 24)
        Me.tpLog.Name = "tpLog"
        Me.tpLog.Padding = New System.Windows.Forms.Padding(8, 8, 8, 32)
        Me.tpLog.Size = New System.Drawing.Size(819, 482)
        Me.tpLog.TabIndex = 5
        Me.tpLog.Text = "Analysis Log"
        Me.tpLog.UseVisualStyleBackColor = True
        '
        'fgLog
        '
        Me.fgLog.AllowDragging = C1.Win.FlexGrid.AllowDraggingEnum.None
        Me.fgLog.AllowEditing = False
        Me.fgLog.AllowSorting = C1.Win.FlexGrid.AllowSortingEnum.None
        Me.fgLog.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.fgLog.ColumnPickerInfo.SearchMode = C1.Win.FlexGrid.ColumnPickerSearchMode.Default
        Me.fgLog.ColumnPickerInfo.ShowColumnMenuItem = False
        Me.fgLog.ColumnPickerInfo.ShowToolButton = False
        Me.fgLog.KeyActionTab = C1.Win.FlexGrid.KeyActionEnum.MoveAcross
        Me.fgLog.Location = New System.Drawing.Point(8, 8)
        Me.fgLog.Name = "fgLog"
        Me.fgLog.Size = New System.Drawing.Size(803, 429)
        Me.fgLog.TabIndex = 0
        Me.fgLog.UseCompatibleTextRendering = False
        '
        'btnClearLog
        '
        Me.btnClearLog.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpProvider.SetHelpString(Me.btnClearLog, "Click here to clear all log entries")
        Me.btnClearLog.Location = New System.Drawing.Point(721, 443)
        Me.btnClearLog.Name = "btnClearLog"
        Me.HelpProvider.SetShowHelp(Me.btnClearLog, True)
        Me.btnClearLog.Size = New System.Drawing.Size(89, 27)
        Me.btnClearLog.TabIndex = 1
        Me.btnClearLog.Text = "&Clear Log"
        Me.btnClearLog.UseVisualStyleBackColor = True
        '
        'chtGrid
        '
        Me.chtGrid.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chtGrid.AnimationLoad.Direction = C1.Chart.AnimationDirection.Y
        Me.chtGrid.AnimationLoad.Duration = 400
        Me.chtGrid.AnimationLoad.Easing = C1.Chart.Easing.Linear
        Me.chtGrid.AnimationLoad.Type = C1.Chart.AnimationType.All
        Me.chtGrid.AnimationSettings = C1.Chart.AnimationSettings.None
        Me.chtGrid.AnimationUpdate.Duration = 400
        Me.chtGrid.AnimationUpdate.Easing = C1.Chart.Easing.Linear
        Me.chtGrid.AnimationUpdate.Type = C1.Chart.AnimationType.All
        Me.chtGrid.AxisX.AxisLine = True
        Me.chtGrid.AxisX.Chart = Me.chtGrid
        Me.chtGrid.AxisX.DataSource = Nothing
        Me.chtGrid.AxisX.GroupProvider = Nothing
        Me.chtGrid.AxisX.GroupSeparator = C1.Chart.AxisGroupSeparator.None
        Me.chtGrid.AxisX.GroupTitleAlignment = C1.Chart.AxisLabelAlignment.Center
        Me.chtGrid.AxisX.GroupVisibilityLevel = 0
        Me.chtGrid.AxisX.LabelMax = False
        Me.chtGrid.AxisX.LabelMin = False
        Me.chtGrid.AxisX.PlotAreaName = Nothing
        Me.chtGrid.AxisX.TimeUnit = C1.Chart.TimeUnits.Day
        Me.chtGrid.AxisY.AxisLine = False
        Me.chtGrid.AxisY.Chart = Me.chtGrid
        Me.chtGrid.AxisY.DataSource = Nothing
        Me.chtGrid.AxisY.GroupProvider = Nothing
        Me.chtGrid.AxisY.GroupSeparator = C1.Chart.AxisGroupSeparator.None
        Me.chtGrid.AxisY.GroupTitleAlignment = C1.Chart.AxisLabelAlignment.Center
        Me.chtGrid.AxisY.GroupVisibilityLevel = 0
        Me.chtGrid.AxisY.LabelMax = False
        Me.chtGrid.AxisY.LabelMin = False
        Me.chtGrid.AxisY.PlotAreaName = Nothing
        Me.chtGrid.AxisY.TimeUnit = C1.Chart.TimeUnits.Day
        Me.chtGrid.BackColor = System.Drawing.SystemColors.Window
        Me.chtGrid.ContextMenuStrip = Me.mnuPopup
        Me.chtGrid.DataLabel.Angle = 0
        Me.chtGrid.DataLabel.Border = False
        Me.chtGrid.DataLabel.ConnectingLine = False
        Me.chtGrid.DataLabel.Content = Nothing
        Me.chtGrid.DataLabel.ContentOptions = C1.Chart.ContentOptions.WordWrap
        Me.chtGrid.DataLabel.MaxAutoLabels = 100
        Me.chtGrid.DataLabel.MaxLines = 0
        Me.chtGrid.DataLabel.MaxWidth = 0
        Me.chtGrid.DataLabel.Offset = 0
        Me.chtGrid.DataLabel.Overlapping = C1.Chart.LabelOverlapping.Show
        Me.chtGrid.DataLabel.OverlappingOptions = C1.Chart.LabelOverlappingOptions.OutsidePlotArea
        Me.chtGrid.DataLabel.Position = C1.Chart.LabelPosition.None
        Me.chtGrid.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.chtGrid.Legend.ItemMaxWidth = 0
        Me.chtGrid.Legend.Orientation = C1.Chart.Orientation.Auto
        Me.chtGrid.Legend.Position = C1.Chart.Position.Left
        Me.chtGrid.Legend.Reversed = False
        Me.chtGrid.Legend.ScrollBars = C1.Chart.LegendScrollBars.None
        Me.chtGrid.Legend.TextWrapping = C1.Chart.TextWrapping.None
        Me.chtGrid.Legend.Title = Nothing
        Me.chtGrid.Location = New System.Drawing.Point(568, 190)
        Me.chtGrid.Margin = New System.Windows.Forms.Padding(10)
        Me.chtGrid.Name = "chtGrid"
        ElementSize4.SizeType = C1.Chart.ElementSizeType.Percentage
        ElementSize4.Value = 70.0R
        Me.chtGrid.Options.ClusterSize = ElementSize4
        Me.chtGrid.PlotMargin = New System.Windows.Forms.Padding(0)
        Me.chtGrid.SelectedSeries = Nothing
        Me.chtGrid.SelectionStyle.StrokeColor = System.Drawing.Color.Red
        Me.chtGrid.Size = New System.Drawing.Size(153, 147)
        Me.chtGrid.TabIndex = 3
        Me.chtGrid.TabStop = False
        Me.chtGrid.ToolTip.Content = ""
        Me.chtGrid.Visible = False
        '
        'ProgressBar
        '
        Me.ProgressBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar.Location = New System.Drawing.Point(125, 369)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(472, 25)
        Me.ProgressBar.TabIndex = 4
        Me.ProgressBar.Visible = False
        '
        'StatusBar1
        '
        Me.StatusBar1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusBarPanelText, Me.StatusBarPanelProgress})
        Me.StatusBar1.Location = New System.Drawing.Point(0, 559)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(827, 22)
        Me.StatusBar1.TabIndex = 5
        Me.StatusBar1.Text = "StatusBar1"
        '
        'StatusBarPanelText
        '
        Me.StatusBarPanelText.Name = "StatusBarPanelText"
        Me.StatusBarPanelText.Size = New System.Drawing.Size(812, 17)
        Me.StatusBarPanelText.Spring = True
        Me.StatusBarPanelText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusBarPanelProgress
        '
        Me.StatusBarPanelProgress.Name = "StatusBarPanelProgress"
        Me.StatusBarPanelProgress.Size = New System.Drawing.Size(120, 20)
        Me.StatusBarPanelProgress.Visible = False
        '
        'ToolbarMain
        '
        Me.ToolbarMain.AllowMerge = False
        Me.ToolbarMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.HelpProvider.SetHelpString(Me.ToolbarMain, "This toolbar provides a quick alternative to selecting commands from the drop-dow" &
        "n menus. The purpose of each button is displayed as a tooltip when the mouse hov" &
        "ers over the button.")
        Me.ToolbarMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnClose, Me.ToolStripSeparator1, Me.tsBtnPrior, Me.ToolStripSeparator3, Me.tsBtnPreview, Me.tsBtnPrint, Me.tsBtnMult, Me.ToolStripSeparator2, Me.tsBtnCalc, Me.tsBtnOptions, Me.ToolStripSeparator5, Me.tsBtnHelp, Me.btnResetData})
        Me.ToolbarMain.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolbarMain.Location = New System.Drawing.Point(0, 24)
        Me.ToolbarMain.Name = "ToolbarMain"
        Me.HelpProvider.SetShowHelp(Me.ToolbarMain, True)
        Me.ToolbarMain.Size = New System.Drawing.Size(827, 25)
        Me.ToolbarMain.TabIndex = 8
        Me.ToolbarMain.Text = "ToolStrip1"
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
        'tsBtnPrior
        '
        Me.tsBtnPrior.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnPrior.Image = CType(resources.GetObject("tsBtnPrior.Image"), System.Drawing.Image)
        Me.tsBtnPrior.ImageTransparentColor = System.Drawing.Color.Silver
        Me.tsBtnPrior.Name = "tsBtnPrior"
        Me.tsBtnPrior.Size = New System.Drawing.Size(23, 22)
        Me.tsBtnPrior.Text = "ToolStripButton2"
        Me.tsBtnPrior.ToolTipText = "Show results of prior analysis"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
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
        'tsBtnOptions
        '
        Me.tsBtnOptions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnOptions.Image = CType(resources.GetObject("tsBtnOptions.Image"), System.Drawing.Image)
        Me.tsBtnOptions.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnOptions.Name = "tsBtnOptions"
        Me.tsBtnOptions.Size = New System.Drawing.Size(23, 22)
        Me.tsBtnOptions.Text = "ToolStripButton1"
        Me.tsBtnOptions.ToolTipText = "Specify the seed, min, and max values for curve fit parameters"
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
        Me.tsBtnHelp.ToolTipText = "When selected, the context-sensitive help button on the titlebar "
        '
        'btnResetData
        '
        Me.btnResetData.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnResetData.Image = CType(resources.GetObject("btnResetData.Image"), System.Drawing.Image)
        Me.btnResetData.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnResetData.Name = "btnResetData"
        Me.btnResetData.Size = New System.Drawing.Size(82, 22)
        Me.btnResetData.Text = "&Reset Data"
        Me.btnResetData.ToolTipText = "Reset all edits back to the original lab data"
        '
        'mnuAdvancedEditing
        '
        Me.mnuAdvancedEditing.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAdvEnable, Me.mnuSep7, Me.mnuAdvKeep, Me.mnuAdvDelete, Me.mnuAdvInsert, Me.mnuAdvShift})
        Me.mnuAdvancedEditing.Name = "mnuAdvancedEditing"
        Me.mnuAdvancedEditing.Size = New System.Drawing.Size(239, 120)
        '
        'mnuAdvEnable
        '
        Me.mnuAdvEnable.Name = "mnuAdvEnable"
        Me.mnuAdvEnable.Size = New System.Drawing.Size(238, 22)
        Me.mnuAdvEnable.Text = "&Enable Interactive Editing"
        '
        'mnuSep7
        '
        Me.mnuSep7.Name = "mnuSep7"
        Me.mnuSep7.Size = New System.Drawing.Size(235, 6)
        '
        'mnuAdvKeep
        '
        Me.mnuAdvKeep.Name = "mnuAdvKeep"
        Me.mnuAdvKeep.Size = New System.Drawing.Size(238, 22)
        Me.mnuAdvKeep.Text = "&Keep Range of Data Points..."
        '
        'mnuAdvDelete
        '
        Me.mnuAdvDelete.Name = "mnuAdvDelete"
        Me.mnuAdvDelete.Size = New System.Drawing.Size(238, 22)
        Me.mnuAdvDelete.Text = "&Delete Selected Data Points"
        '
        'mnuAdvInsert
        '
        Me.mnuAdvInsert.Name = "mnuAdvInsert"
        Me.mnuAdvInsert.Size = New System.Drawing.Size(238, 22)
        Me.mnuAdvInsert.Text = "&Insert One Data Point for BODu"
        '
        'mnuAdvShift
        '
        Me.mnuAdvShift.Name = "mnuAdvShift"
        Me.mnuAdvShift.Size = New System.Drawing.Size(238, 22)
        Me.mnuAdvShift.Text = "Reset &Origin..."
        '
        'msFile
        '
        Me.msFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.msFileShowPrior, Me.msFileSaveAnalysis, Me.msFileSaveResiduals, Me.ToolStripSeparator8, Me.msFileReset, Me.ToolStripMenuItem1, Me.msFileText, Me.msFileExcel, Me.msFileSetup, Me.msFilePreview, Me.msFilePrint, Me.ToolStripMenuItem2, Me.msFileClose})
        Me.msFile.Name = "msFile"
        Me.msFile.Size = New System.Drawing.Size(37, 20)
        Me.msFile.Text = "&File"
        '
        'msFileShowPrior
        '
        Me.msFileShowPrior.Image = CType(resources.GetObject("msFileShowPrior.Image"), System.Drawing.Image)
        Me.msFileShowPrior.Name = "msFileShowPrior"
        Me.msFileShowPrior.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.msFileShowPrior.Size = New System.Drawing.Size(233, 22)
        Me.msFileShowPrior.Text = "Show Prior &Analysis..."
        Me.msFileShowPrior.ToolTipText = "Show the results from the prior saved analysis"
        '
        'msFileSaveAnalysis
        '
        Me.msFileSaveAnalysis.Image = CType(resources.GetObject("msFileSaveAnalysis.Image"), System.Drawing.Image)
        Me.msFileSaveAnalysis.Name = "msFileSaveAnalysis"
        Me.msFileSaveAnalysis.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.msFileSaveAnalysis.Size = New System.Drawing.Size(233, 22)
        Me.msFileSaveAnalysis.Text = "&Save Analysis Results..."
        Me.msFileSaveAnalysis.ToolTipText = "Save the results of this analysis back to the test"
        '
        'msFileSaveResiduals
        '
        Me.msFileSaveResiduals.Image = CType(resources.GetObject("msFileSaveResiduals.Image"), System.Drawing.Image)
        Me.msFileSaveResiduals.Name = "msFileSaveResiduals"
        Me.msFileSaveResiduals.Size = New System.Drawing.Size(233, 22)
        Me.msFileSaveResiduals.Text = "Save Current &Residuals..."
        Me.msFileSaveResiduals.ToolTipText = "Save this project to a different name (or version 2.2 file)"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(230, 6)
        '
        'msFileReset
        '
        Me.msFileReset.Image = CType(resources.GetObject("msFileReset.Image"), System.Drawing.Image)
        Me.msFileReset.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.msFileReset.Name = "msFileReset"
        Me.msFileReset.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.msFileReset.Size = New System.Drawing.Size(233, 22)
        Me.msFileReset.Text = "&Reset Data"
        Me.msFileReset.ToolTipText = "Reset all edits back to the original lab data"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(230, 6)
        '
        'msFileText
        '
        Me.msFileText.Image = CType(resources.GetObject("msFileText.Image"), System.Drawing.Image)
        Me.msFileText.Name = "msFileText"
        Me.msFileText.Size = New System.Drawing.Size(233, 22)
        Me.msFileText.Text = "Send to Text &File..."
        Me.msFileText.ToolTipText = "Send some or all input data to tab-delimited text file"
        '
        'msFileExcel
        '
        Me.msFileExcel.Image = CType(resources.GetObject("msFileExcel.Image"), System.Drawing.Image)
        Me.msFileExcel.Name = "msFileExcel"
        Me.msFileExcel.Size = New System.Drawing.Size(233, 22)
        Me.msFileExcel.Text = "Send to &Excel..."
        Me.msFileExcel.ToolTipText = "Send some or all input data to Excel spreadsheet file"
        '
        'msFileSetup
        '
        Me.msFileSetup.Image = CType(resources.GetObject("msFileSetup.Image"), System.Drawing.Image)
        Me.msFileSetup.Name = "msFileSetup"
        Me.msFileSetup.Size = New System.Drawing.Size(233, 22)
        Me.msFileSetup.Text = "Page Se&tup..."
        Me.msFileSetup.ToolTipText = "Setup printer and page size, orientation, margins"
        '
        'msFilePreview
        '
        Me.msFilePreview.Image = CType(resources.GetObject("msFilePreview.Image"), System.Drawing.Image)
        Me.msFilePreview.Name = "msFilePreview"
        Me.msFilePreview.Size = New System.Drawing.Size(233, 22)
        Me.msFilePreview.Text = "Print Pre&view..."
        Me.msFilePreview.ToolTipText = "Send some or all input data to print preview"
        '
        'msFilePrint
        '
        Me.msFilePrint.Image = CType(resources.GetObject("msFilePrint.Image"), System.Drawing.Image)
        Me.msFilePrint.Name = "msFilePrint"
        Me.msFilePrint.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.msFilePrint.Size = New System.Drawing.Size(233, 22)
        Me.msFilePrint.Text = "&Print..."
        Me.msFilePrint.ToolTipText = "Send some or all input data to printer"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(230, 6)
        '
        'msFileClose
        '
        Me.msFileClose.Image = CType(resources.GetObject("msFileClose.Image"), System.Drawing.Image)
        Me.msFileClose.Name = "msFileClose"
        Me.msFileClose.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.msFileClose.Size = New System.Drawing.Size(233, 22)
        Me.msFileClose.Text = "&Close Test Results"
        Me.msFileClose.ToolTipText = "Close this analysis form and return to the editor"
        '
        'msReports
        '
        Me.msReports.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.msReportsMultiBOD, Me.msReportsTBOD, Me.msReportsNBOD, Me.msReportsLog, Me.msReportsSep, Me.msReportsMultiple, Me.ToolStripMenuItem9, Me.msReportsOptions})
        Me.msReports.Name = "msReports"
        Me.msReports.Size = New System.Drawing.Size(59, 20)
        Me.msReports.Text = "&Reports"
        '
        'msReportsMultiBOD
        '
        Me.msReportsMultiBOD.Name = "msReportsMultiBOD"
        Me.msReportsMultiBOD.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.msReportsMultiBOD.Size = New System.Drawing.Size(211, 22)
        Me.msReportsMultiBOD.Text = "&Calculated Results"
        Me.msReportsMultiBOD.ToolTipText = "Print preview the General Settings report that includes the test name and descri" &
    "ption and test options"
        '
        'msReportsTBOD
        '
        Me.msReportsTBOD.Name = "msReportsTBOD"
        Me.msReportsTBOD.Size = New System.Drawing.Size(211, 22)
        Me.msReportsTBOD.Text = "Current &TBOD Results"
        Me.msReportsTBOD.ToolTipText = "Show a print preview of the TBOD result report"
        '
        'msReportsNBOD
        '
        Me.msReportsNBOD.Name = "msReportsNBOD"
        Me.msReportsNBOD.Size = New System.Drawing.Size(211, 22)
        Me.msReportsNBOD.Text = "Current &NBOD Results"
        Me.msReportsNBOD.ToolTipText = "Show a print preview of the NBOD result report"
        '
        'msReportsLog
        '
        Me.msReportsLog.Name = "msReportsLog"
        Me.msReportsLog.Size = New System.Drawing.Size(211, 22)
        Me.msReportsLog.Text = "&Analysis Log"
        '
        'msReportsSep
        '
        Me.msReportsSep.Name = "msReportsSep"
        Me.msReportsSep.Size = New System.Drawing.Size(208, 6)
        '
        'msReportsMultiple
        '
        Me.msReportsMultiple.Image = CType(resources.GetObject("msReportsMultiple.Image"), System.Drawing.Image)
        Me.msReportsMultiple.Name = "msReportsMultiple"
        Me.msReportsMultiple.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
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
        Me.msTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.msToolsCalculator, Me.ToolStripSeparator6, Me.msToolsOptions})
        Me.msTools.Name = "msTools"
        Me.msTools.Size = New System.Drawing.Size(46, 20)
        Me.msTools.Text = "&Tools"
        '
        'msToolsCalculator
        '
        Me.msToolsCalculator.Image = CType(resources.GetObject("msToolsCalculator.Image"), System.Drawing.Image)
        Me.msToolsCalculator.Name = "msToolsCalculator"
        Me.msToolsCalculator.Size = New System.Drawing.Size(137, 22)
        Me.msToolsCalculator.Text = "&Calculator..."
        Me.msToolsCalculator.ToolTipText = "Display a calculator that allows you to understand BOD kinetics and compute DO S" &
    "aturation"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(134, 6)
        '
        'msToolsOptions
        '
        Me.msToolsOptions.Image = CType(resources.GetObject("msToolsOptions.Image"), System.Drawing.Image)
        Me.msToolsOptions.Name = "msToolsOptions"
        Me.msToolsOptions.Size = New System.Drawing.Size(137, 22)
        Me.msToolsOptions.Text = "&Options..."
        Me.msToolsOptions.ToolTipText = "Specify the seed, min, and max values for curve fit parameters"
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
        Me.msHelpAmplified.Text = "&Amplified LtBod Test Method (TALVONOR)"
        Me.msHelpAmplified.ToolTipText = "Display the PDF document (required Adobe reader)"
        '
        'msHelpSpecifications
        '
        Me.msHelpSpecifications.Name = "msHelpSpecifications"
        Me.msHelpSpecifications.Size = New System.Drawing.Size(284, 22)
        Me.msHelpSpecifications.Text = "&LtBod Test Specifications (TALVONOR)"
        Me.msHelpSpecifications.ToolTipText = "Display the PDF document (required Adobe reader)"
        '
        'msHelpWorksheets
        '
        Me.msHelpWorksheets.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.msWSAnalysis, Me.msWSDO, Me.msWSNit, Me.msWSSubmittal})
        Me.msHelpWorksheets.Name = "msHelpWorksheets"
        Me.msHelpWorksheets.Size = New System.Drawing.Size(284, 22)
        Me.msHelpWorksheets.Text = "LtBod &Worksheets (TALVONOR)"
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
        'MenuMain
        '
        Me.MenuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.msFile, Me.msReports, Me.msTools, Me.msHelp})
        Me.MenuMain.Location = New System.Drawing.Point(0, 0)
        Me.MenuMain.Name = "MenuMain"
        Me.MenuMain.Size = New System.Drawing.Size(827, 24)
        Me.MenuMain.TabIndex = 9
        Me.MenuMain.Text = "MenuStrip1"
        '
        'frmReport
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(827, 581)
        Me.Controls.Add(Me.TabMain)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.ProgressBar)
        Me.Controls.Add(Me.chtGrid)
        Me.Controls.Add(Me.ToolbarMain)
        Me.Controls.Add(Me.MenuMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(643, 620)
        Me.Name = "frmReport"
        Me.Text = "Long-Term BOD Analysis"
        Me.mnuPopup.ResumeLayout(False)
        Me.TabMain.ResumeLayout(False)
        Me.tpGraphs.ResumeLayout(False)
        Me.tpGraphs.PerformLayout()
        Me.tabDataSeries.ResumeLayout(False)
        Me.tpTBOD.ResumeLayout(False)
        Me.grpBOD.ResumeLayout(False)
        Me.tpNBOD.ResumeLayout(False)
        Me.grpNit.ResumeLayout(False)
        CType(Me.chtData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpProcedures.ResumeLayout(False)
        Me.mnuInfo.ResumeLayout(False)
        Me.tpTables.ResumeLayout(False)
        Me.tabTables.ResumeLayout(False)
        Me.tpTBodTable.ResumeLayout(False)
        CType(Me.fgBOD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpNBodTable.ResumeLayout(False)
        CType(Me.fgNit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpMulti.ResumeLayout(False)
        CType(Me.chtMulti, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlRight.ResumeLayout(False)
        Me.grpComponent.ResumeLayout(False)
        Me.GrpShow.ResumeLayout(False)
        Me.grpFitMulti.ResumeLayout(False)
        CType(Me.fgMulti, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.tblTop.ResumeLayout(False)
        Me.tblTop.PerformLayout()
        Me.tpKineticModels.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.chtInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpLog.ResumeLayout(False)
        CType(Me.fgLog, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chtGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusBar1.ResumeLayout(False)
        Me.StatusBar1.PerformLayout()
        Me.ToolbarMain.ResumeLayout(False)
        Me.ToolbarMain.PerformLayout()
        Me.mnuAdvancedEditing.ResumeLayout(False)
        Me.MenuMain.ResumeLayout(False)
        Me.MenuMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
