<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCalculator
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCalculator))
        Me.tabMain = New System.Windows.Forms.TabControl
        Me.tpBod = New System.Windows.Forms.TabPage
        Me.grpBOD = New System.Windows.Forms.GroupBox
        Me.ds3Bod = New LtBOD.DataSlider
        Me.ds1Bod = New LtBOD.DataSlider
        Me.ds5Bod = New LtBOD.DataSlider
        Me.ds4Bod = New LtBOD.DataSlider
        Me.ds2Bod = New LtBOD.DataSlider
        Me.dsDays = New LtBOD.DataSlider
        Me.dsBODt = New LtBOD.DataSlider
        Me.dsPctExert = New LtBOD.DataSlider
        Me.dsPctRemain = New LtBOD.DataSlider
        Me.cboFitBod = New System.Windows.Forms.ComboBox
        Me.chtData = New C1.Win.C1Chart.C1Chart
        Me.tpDoSat = New System.Windows.Forms.TabPage
        Me.grpResults = New System.Windows.Forms.GroupBox
        Me.txtDoDef = New System.Windows.Forms.TextBox
        Me.txtPctSat = New System.Windows.Forms.TextBox
        Me.txtDoSat = New System.Windows.Forms.TextBox
        Me.lblDoDef = New System.Windows.Forms.Label
        Me.lblPctSat = New System.Windows.Forms.Label
        Me.lblDoSat = New System.Windows.Forms.Label
        Me.grpInputData = New System.Windows.Forms.GroupBox
        Me.txtElev = New System.Windows.Forms.TextBox
        Me.txtSalinityChloride = New System.Windows.Forms.TextBox
        Me.txtTemp = New System.Windows.Forms.TextBox
        Me.txtDO = New System.Windows.Forms.TextBox
        Me.lblElev = New System.Windows.Forms.Label
        Me.lblSalinityChloride = New System.Windows.Forms.Label
        Me.lblTemp = New System.Windows.Forms.Label
        Me.lblDO = New System.Windows.Forms.Label
        Me.GroupBox13 = New System.Windows.Forms.GroupBox
        Me.optDOChloride = New System.Windows.Forms.RadioButton
        Me.optDOSalinity = New System.Windows.Forms.RadioButton
        Me.grpSalConv = New System.Windows.Forms.GroupBox
        Me.txtB = New System.Windows.Forms.TextBox
        Me.optSalCustom = New System.Windows.Forms.RadioButton
        Me.optSalAPHA = New System.Windows.Forms.RadioButton
        Me.txtA = New System.Windows.Forms.TextBox
        Me.lblA = New System.Windows.Forms.Label
        Me.lblB = New System.Windows.Forms.Label
        Me.GroupBox15 = New System.Windows.Forms.GroupBox
        Me.chkDOElev = New System.Windows.Forms.CheckBox
        Me.optDOASCE = New System.Windows.Forms.RadioButton
        Me.optDOAPHA = New System.Windows.Forms.RadioButton
        Me.tpFvsK = New System.Windows.Forms.TabPage
        Me.grpCalculator = New System.Windows.Forms.GroupBox
        Me.txtKRate = New System.Windows.Forms.TextBox
        Me.lblKRate = New System.Windows.Forms.Label
        Me.txtfRatio = New System.Windows.Forms.TextBox
        Me.lblfRatio = New System.Windows.Forms.Label
        Me.fgFvsK = New LtBOD.MyFlexGrid
        Me.mnuInfo = New System.Windows.Forms.ContextMenu
        Me.mnuInfoCopy = New System.Windows.Forms.MenuItem
        Me.mnuInfoPrint = New System.Windows.Forms.MenuItem
        Me.chtFvsK = New C1.Win.C1Chart.C1Chart
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.btnClose = New System.Windows.Forms.Button()
        Me.tabMain.SuspendLayout()
        Me.tpBod.SuspendLayout()
        Me.grpBOD.SuspendLayout()
        CType(Me.chtData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpDoSat.SuspendLayout()
        Me.grpResults.SuspendLayout()
        Me.grpInputData.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.grpSalConv.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.tpFvsK.SuspendLayout()
        Me.grpCalculator.SuspendLayout()
        CType(Me.fgFvsK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chtFvsK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabMain
        '
        Me.tabMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabMain.Controls.Add(Me.tpBod)
        Me.tabMain.Controls.Add(Me.tpDoSat)
        Me.tabMain.Controls.Add(Me.tpFvsK)
        Me.tabMain.HotTrack = True
        Me.tabMain.Location = New System.Drawing.Point(8, 8)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(528, 368)
        Me.tabMain.TabIndex = 0
        '
        'tpBod
        '
        Me.tpBod.Controls.Add(Me.grpBOD)
        Me.tpBod.Controls.Add(Me.cboFitBod)
        Me.tpBod.Controls.Add(Me.chtData)
        Me.tpBod.Location = New System.Drawing.Point(4, 22)
        Me.tpBod.Name = "tpBod"
        Me.tpBod.Size = New System.Drawing.Size(520, 342)
        Me.tpBod.TabIndex = 0
        Me.tpBod.Text = "BOD Kinetics"
        Me.tpBod.UseVisualStyleBackColor = True
        '
        'grpBOD
        '
        Me.grpBOD.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpBOD.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grpBOD.Controls.Add(Me.ds3Bod)
        Me.grpBOD.Controls.Add(Me.ds1Bod)
        Me.grpBOD.Controls.Add(Me.ds5Bod)
        Me.grpBOD.Controls.Add(Me.ds4Bod)
        Me.grpBOD.Controls.Add(Me.ds2Bod)
        Me.grpBOD.Controls.Add(Me.dsDays)
        Me.grpBOD.Controls.Add(Me.dsBODt)
        Me.grpBOD.Controls.Add(Me.dsPctExert)
        Me.grpBOD.Controls.Add(Me.dsPctRemain)
        Me.grpBOD.Location = New System.Drawing.Point(304, 32)
        Me.grpBOD.Name = "grpBOD"
        Me.grpBOD.Size = New System.Drawing.Size(208, 232)
        Me.grpBOD.TabIndex = 2
        Me.grpBOD.TabStop = False
        Me.grpBOD.Text = "Fit Type..."
        '
        'ds3Bod
        '
        Me.ds3Bod.BackColor = System.Drawing.Color.Transparent
        Me.ds3Bod.LabelText = "KRate:"
        Me.ds3Bod.Location = New System.Drawing.Point(8, 64)
        Me.ds3Bod.Maximum = 0.1!
        Me.ds3Bod.Minimum = 0.0!
        Me.ds3Bod.Name = "ds3Bod"
        Me.ds3Bod.Size = New System.Drawing.Size(192, 20)
        Me.ds3Bod.SmallChange = 0.0001!
        Me.ds3Bod.TabIndex = 2
        Me.ds3Bod.TextFormat = "{0:0.00}"
        Me.ds3Bod.Value = 0.1!
        '
        'ds1Bod
        '
        Me.ds1Bod.BackColor = System.Drawing.Color.Transparent
        Me.ds1Bod.LabelText = "Weight:"
        Me.ds1Bod.Location = New System.Drawing.Point(8, 16)
        Me.ds1Bod.Maximum = 1.0!
        Me.ds1Bod.Minimum = 0.0!
        Me.ds1Bod.Name = "ds1Bod"
        Me.ds1Bod.Size = New System.Drawing.Size(192, 20)
        Me.ds1Bod.SmallChange = 1.0!
        Me.ds1Bod.TabIndex = 0
        Me.ds1Bod.TextFormat = "{0:0.00}"
        Me.ds1Bod.Value = 0.5!
        '
        'ds5Bod
        '
        Me.ds5Bod.BackColor = System.Drawing.Color.Transparent
        Me.ds5Bod.LabelText = "A:"
        Me.ds5Bod.Location = New System.Drawing.Point(8, 112)
        Me.ds5Bod.Maximum = 0.1!
        Me.ds5Bod.Minimum = 0.0!
        Me.ds5Bod.Name = "ds5Bod"
        Me.ds5Bod.Size = New System.Drawing.Size(192, 20)
        Me.ds5Bod.SmallChange = 0.0001!
        Me.ds5Bod.TabIndex = 4
        Me.ds5Bod.TextFormat = "{0:0.00}"
        Me.ds5Bod.Value = 0.1!
        '
        'ds4Bod
        '
        Me.ds4Bod.BackColor = System.Drawing.Color.Transparent
        Me.ds4Bod.LabelText = "Kn:"
        Me.ds4Bod.Location = New System.Drawing.Point(8, 88)
        Me.ds4Bod.Maximum = 0.1!
        Me.ds4Bod.Minimum = 0.0!
        Me.ds4Bod.Name = "ds4Bod"
        Me.ds4Bod.Size = New System.Drawing.Size(192, 20)
        Me.ds4Bod.SmallChange = 0.0001!
        Me.ds4Bod.TabIndex = 3
        Me.ds4Bod.TextFormat = "{0:0.00}"
        Me.ds4Bod.Value = 0.1!
        '
        'ds2Bod
        '
        Me.ds2Bod.BackColor = System.Drawing.Color.Transparent
        Me.ds2Bod.LabelText = "NBODu:"
        Me.ds2Bod.Location = New System.Drawing.Point(8, 40)
        Me.ds2Bod.Maximum = 100.0!
        Me.ds2Bod.Minimum = 0.0!
        Me.ds2Bod.Name = "ds2Bod"
        Me.ds2Bod.Size = New System.Drawing.Size(192, 20)
        Me.ds2Bod.SmallChange = 0.0001!
        Me.ds2Bod.TabIndex = 1
        Me.ds2Bod.TextFormat = "{0:0.00}"
        Me.ds2Bod.Value = 63.16!
        '
        'dsDays
        '
        Me.dsDays.BackColor = System.Drawing.Color.Transparent
        Me.dsDays.LabelText = "Days:"
        Me.dsDays.Location = New System.Drawing.Point(8, 136)
        Me.dsDays.Maximum = 0.1!
        Me.dsDays.Minimum = 0.0!
        Me.dsDays.Name = "dsDays"
        Me.dsDays.Size = New System.Drawing.Size(192, 20)
        Me.dsDays.SmallChange = 0.0001!
        Me.dsDays.TabIndex = 5
        Me.dsDays.TextFormat = "{0:0.00}"
        Me.dsDays.Value = 0.1!
        '
        'dsBODt
        '
        Me.dsBODt.BackColor = System.Drawing.Color.Transparent
        Me.dsBODt.LabelText = "BODt:"
        Me.dsBODt.Location = New System.Drawing.Point(8, 160)
        Me.dsBODt.Maximum = 0.1!
        Me.dsBODt.Minimum = 0.0!
        Me.dsBODt.Name = "dsBODt"
        Me.dsBODt.Size = New System.Drawing.Size(192, 20)
        Me.dsBODt.SmallChange = 0.0001!
        Me.dsBODt.TabIndex = 6
        Me.dsBODt.TextFormat = "{0:0.00}"
        Me.dsBODt.Value = 0.1!
        '
        'dsPctExert
        '
        Me.dsPctExert.BackColor = System.Drawing.Color.Transparent
        Me.dsPctExert.LabelText = "% Exert:"
        Me.dsPctExert.Location = New System.Drawing.Point(8, 184)
        Me.dsPctExert.Maximum = 0.1!
        Me.dsPctExert.Minimum = 0.0!
        Me.dsPctExert.Name = "dsPctExert"
        Me.dsPctExert.Size = New System.Drawing.Size(192, 20)
        Me.dsPctExert.SmallChange = 0.0001!
        Me.dsPctExert.TabIndex = 7
        Me.dsPctExert.TextFormat = "{0:0.00}"
        Me.dsPctExert.Value = 0.1!
        '
        'dsPctRemain
        '
        Me.dsPctRemain.BackColor = System.Drawing.Color.Transparent
        Me.dsPctRemain.LabelText = "% Remain:"
        Me.dsPctRemain.Location = New System.Drawing.Point(8, 208)
        Me.dsPctRemain.Maximum = 0.1!
        Me.dsPctRemain.Minimum = 0.0!
        Me.dsPctRemain.Name = "dsPctRemain"
        Me.dsPctRemain.Size = New System.Drawing.Size(192, 20)
        Me.dsPctRemain.SmallChange = 0.0001!
        Me.dsPctRemain.TabIndex = 8
        Me.dsPctRemain.TextFormat = "{0:0.00}"
        Me.dsPctRemain.Value = 0.1!
        '
        'cboFitBod
        '
        Me.cboFitBod.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFitBod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFitBod.Items.AddRange(New Object() {"First Order", "Logistics", "First Order + Logistics", "Dual First Order", "Lagged First Order"})
        Me.cboFitBod.Location = New System.Drawing.Point(304, 7)
        Me.cboFitBod.Name = "cboFitBod"
        Me.cboFitBod.Size = New System.Drawing.Size(208, 21)
        Me.cboFitBod.TabIndex = 1
        '
        'chtData
        '
        Me.chtData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chtData.BackColor = System.Drawing.SystemColors.Window
        Me.chtData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.chtData.Location = New System.Drawing.Point(8, 7)
        Me.chtData.Name = "chtData"
        Me.chtData.PropBag = resources.GetString("chtData.PropBag")
        Me.chtData.Size = New System.Drawing.Size(288, 329)
        Me.chtData.TabIndex = 0
        '
        'tpDoSat
        '
        Me.tpDoSat.Controls.Add(Me.grpResults)
        Me.tpDoSat.Controls.Add(Me.grpInputData)
        Me.tpDoSat.Controls.Add(Me.GroupBox13)
        Me.tpDoSat.Controls.Add(Me.grpSalConv)
        Me.tpDoSat.Controls.Add(Me.GroupBox15)
        Me.tpDoSat.Location = New System.Drawing.Point(4, 22)
        Me.tpDoSat.Name = "tpDoSat"
        Me.tpDoSat.Size = New System.Drawing.Size(520, 342)
        Me.tpDoSat.TabIndex = 1
        Me.tpDoSat.Text = "DO Saturation"
        Me.tpDoSat.UseVisualStyleBackColor = True
        '
        'grpResults
        '
        Me.grpResults.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpResults.Controls.Add(Me.txtDoDef)
        Me.grpResults.Controls.Add(Me.txtPctSat)
        Me.grpResults.Controls.Add(Me.txtDoSat)
        Me.grpResults.Controls.Add(Me.lblDoDef)
        Me.grpResults.Controls.Add(Me.lblPctSat)
        Me.grpResults.Controls.Add(Me.lblDoSat)
        Me.grpResults.Location = New System.Drawing.Point(224, 144)
        Me.grpResults.Name = "grpResults"
        Me.grpResults.Size = New System.Drawing.Size(288, 104)
        Me.grpResults.TabIndex = 3
        Me.grpResults.TabStop = False
        Me.grpResults.Text = "Computed Results"
        '
        'txtDoDef
        '
        Me.txtDoDef.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDoDef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDoDef.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDoDef.Location = New System.Drawing.Point(181, 70)
        Me.txtDoDef.Name = "txtDoDef"
        Me.txtDoDef.ReadOnly = True
        Me.txtDoDef.Size = New System.Drawing.Size(91, 20)
        Me.txtDoDef.TabIndex = 5
        Me.txtDoDef.TabStop = False
        '
        'txtPctSat
        '
        Me.txtPctSat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPctSat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPctSat.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPctSat.Location = New System.Drawing.Point(181, 46)
        Me.txtPctSat.Name = "txtPctSat"
        Me.txtPctSat.ReadOnly = True
        Me.txtPctSat.Size = New System.Drawing.Size(91, 20)
        Me.txtPctSat.TabIndex = 3
        Me.txtPctSat.TabStop = False
        '
        'txtDoSat
        '
        Me.txtDoSat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDoSat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDoSat.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDoSat.Location = New System.Drawing.Point(181, 22)
        Me.txtDoSat.Name = "txtDoSat"
        Me.txtDoSat.ReadOnly = True
        Me.txtDoSat.Size = New System.Drawing.Size(91, 20)
        Me.txtDoSat.TabIndex = 1
        Me.txtDoSat.TabStop = False
        '
        'lblDoDef
        '
        Me.lblDoDef.Location = New System.Drawing.Point(8, 72)
        Me.lblDoDef.Name = "lblDoDef"
        Me.lblDoDef.Size = New System.Drawing.Size(165, 16)
        Me.lblDoDef.TabIndex = 4
        Me.lblDoDef.Text = "DO Deficit (mg/L):"
        '
        'lblPctSat
        '
        Me.lblPctSat.Location = New System.Drawing.Point(8, 48)
        Me.lblPctSat.Name = "lblPctSat"
        Me.lblPctSat.Size = New System.Drawing.Size(165, 16)
        Me.lblPctSat.TabIndex = 2
        Me.lblPctSat.Text = "Percent Saturation:"
        '
        'lblDoSat
        '
        Me.lblDoSat.Location = New System.Drawing.Point(8, 24)
        Me.lblDoSat.Name = "lblDoSat"
        Me.lblDoSat.Size = New System.Drawing.Size(165, 16)
        Me.lblDoSat.TabIndex = 0
        Me.lblDoSat.Text = "DO Saturation (mg/L):"
        '
        'grpInputData
        '
        Me.grpInputData.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpInputData.Controls.Add(Me.txtElev)
        Me.grpInputData.Controls.Add(Me.txtSalinityChloride)
        Me.grpInputData.Controls.Add(Me.txtTemp)
        Me.grpInputData.Controls.Add(Me.txtDO)
        Me.grpInputData.Controls.Add(Me.lblElev)
        Me.grpInputData.Controls.Add(Me.lblSalinityChloride)
        Me.grpInputData.Controls.Add(Me.lblTemp)
        Me.grpInputData.Controls.Add(Me.lblDO)
        Me.grpInputData.Location = New System.Drawing.Point(224, 8)
        Me.grpInputData.Name = "grpInputData"
        Me.grpInputData.Size = New System.Drawing.Size(288, 128)
        Me.grpInputData.TabIndex = 1
        Me.grpInputData.TabStop = False
        Me.grpInputData.Text = "Input Data"
        '
        'txtElev
        '
        Me.txtElev.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtElev.Location = New System.Drawing.Point(181, 94)
        Me.txtElev.Name = "txtElev"
        Me.txtElev.Size = New System.Drawing.Size(91, 20)
        Me.txtElev.TabIndex = 7
        Me.txtElev.Text = "0"
        '
        'txtSalinityChloride
        '
        Me.txtSalinityChloride.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSalinityChloride.Location = New System.Drawing.Point(181, 70)
        Me.txtSalinityChloride.Name = "txtSalinityChloride"
        Me.txtSalinityChloride.Size = New System.Drawing.Size(91, 20)
        Me.txtSalinityChloride.TabIndex = 5
        Me.txtSalinityChloride.Text = "0"
        '
        'txtTemp
        '
        Me.txtTemp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTemp.Location = New System.Drawing.Point(181, 46)
        Me.txtTemp.Name = "txtTemp"
        Me.txtTemp.Size = New System.Drawing.Size(91, 20)
        Me.txtTemp.TabIndex = 3
        Me.txtTemp.Text = "25"
        '
        'txtDO
        '
        Me.txtDO.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDO.Location = New System.Drawing.Point(181, 22)
        Me.txtDO.Name = "txtDO"
        Me.txtDO.Size = New System.Drawing.Size(91, 20)
        Me.txtDO.TabIndex = 1
        Me.txtDO.Text = "5"
        '
        'lblElev
        '
        Me.lblElev.Location = New System.Drawing.Point(8, 96)
        Me.lblElev.Name = "lblElev"
        Me.lblElev.Size = New System.Drawing.Size(165, 16)
        Me.lblElev.TabIndex = 6
        Me.lblElev.Text = "&Elevation (ft msl):"
        '
        'lblSalinityChloride
        '
        Me.lblSalinityChloride.Location = New System.Drawing.Point(8, 72)
        Me.lblSalinityChloride.Name = "lblSalinityChloride"
        Me.lblSalinityChloride.Size = New System.Drawing.Size(165, 16)
        Me.lblSalinityChloride.TabIndex = 4
        Me.lblSalinityChloride.Text = "Sali&nity (mg/L):"
        '
        'lblTemp
        '
        Me.lblTemp.Location = New System.Drawing.Point(8, 48)
        Me.lblTemp.Name = "lblTemp"
        Me.lblTemp.Size = New System.Drawing.Size(165, 16)
        Me.lblTemp.TabIndex = 2
        Me.lblTemp.Text = "&Water Temperature (C):"
        '
        'lblDO
        '
        Me.lblDO.Location = New System.Drawing.Point(8, 24)
        Me.lblDO.Name = "lblDO"
        Me.lblDO.Size = New System.Drawing.Size(165, 16)
        Me.lblDO.TabIndex = 0
        Me.lblDO.Text = "&Dissolved Oxygen (mg/L):"
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.optDOChloride)
        Me.GroupBox13.Controls.Add(Me.optDOSalinity)
        Me.GroupBox13.Location = New System.Drawing.Point(8, 104)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(208, 64)
        Me.GroupBox13.TabIndex = 2
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "DO Saturation Based On"
        '
        'optDOChloride
        '
        Me.optDOChloride.Location = New System.Drawing.Point(16, 16)
        Me.optDOChloride.Name = "optDOChloride"
        Me.optDOChloride.Size = New System.Drawing.Size(152, 16)
        Me.optDOChloride.TabIndex = 0
        Me.optDOChloride.Text = "C&hloride"
        '
        'optDOSalinity
        '
        Me.optDOSalinity.Checked = True
        Me.optDOSalinity.Location = New System.Drawing.Point(16, 40)
        Me.optDOSalinity.Name = "optDOSalinity"
        Me.optDOSalinity.Size = New System.Drawing.Size(144, 16)
        Me.optDOSalinity.TabIndex = 1
        Me.optDOSalinity.TabStop = True
        Me.optDOSalinity.Text = "&Salinity"
        '
        'grpSalConv
        '
        Me.grpSalConv.Controls.Add(Me.txtB)
        Me.grpSalConv.Controls.Add(Me.optSalCustom)
        Me.grpSalConv.Controls.Add(Me.optSalAPHA)
        Me.grpSalConv.Controls.Add(Me.txtA)
        Me.grpSalConv.Controls.Add(Me.lblA)
        Me.grpSalConv.Controls.Add(Me.lblB)
        Me.grpSalConv.Location = New System.Drawing.Point(8, 176)
        Me.grpSalConv.Name = "grpSalConv"
        Me.grpSalConv.Size = New System.Drawing.Size(208, 96)
        Me.grpSalConv.TabIndex = 4
        Me.grpSalConv.TabStop = False
        Me.grpSalConv.Text = "Salinity/Chloride Conversion"
        '
        'txtB
        '
        Me.txtB.Enabled = False
        Me.txtB.Location = New System.Drawing.Point(136, 40)
        Me.txtB.Name = "txtB"
        Me.txtB.Size = New System.Drawing.Size(48, 20)
        Me.txtB.TabIndex = 4
        Me.txtB.Text = "1"
        '
        'optSalCustom
        '
        Me.optSalCustom.Location = New System.Drawing.Point(16, 16)
        Me.optSalCustom.Name = "optSalCustom"
        Me.optSalCustom.Size = New System.Drawing.Size(152, 16)
        Me.optSalCustom.TabIndex = 0
        Me.optSalCustom.Text = "S&ite-Specific: Cl=A S^B;"
        '
        'optSalAPHA
        '
        Me.optSalAPHA.Checked = True
        Me.optSalAPHA.Location = New System.Drawing.Point(16, 72)
        Me.optSalAPHA.Name = "optSalAPHA"
        Me.optSalAPHA.Size = New System.Drawing.Size(168, 16)
        Me.optSalAPHA.TabIndex = 5
        Me.optSalAPHA.TabStop = True
        Me.optSalAPHA.Text = "APHA Standard &Methods"
        '
        'txtA
        '
        Me.txtA.Enabled = False
        Me.txtA.Location = New System.Drawing.Point(56, 40)
        Me.txtA.Name = "txtA"
        Me.txtA.Size = New System.Drawing.Size(48, 20)
        Me.txtA.TabIndex = 2
        Me.txtA.Text = "1"
        '
        'lblA
        '
        Me.lblA.AutoSize = True
        Me.lblA.Enabled = False
        Me.lblA.Location = New System.Drawing.Point(40, 42)
        Me.lblA.Name = "lblA"
        Me.lblA.Size = New System.Drawing.Size(17, 13)
        Me.lblA.TabIndex = 1
        Me.lblA.Text = "&A:"
        Me.lblA.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblB
        '
        Me.lblB.AutoSize = True
        Me.lblB.Enabled = False
        Me.lblB.Location = New System.Drawing.Point(120, 42)
        Me.lblB.Name = "lblB"
        Me.lblB.Size = New System.Drawing.Size(17, 13)
        Me.lblB.TabIndex = 3
        Me.lblB.Text = "&B:"
        Me.lblB.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.chkDOElev)
        Me.GroupBox15.Controls.Add(Me.optDOASCE)
        Me.GroupBox15.Controls.Add(Me.optDOAPHA)
        Me.GroupBox15.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(208, 88)
        Me.GroupBox15.TabIndex = 0
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "DO Saturation Equation"
        '
        'chkDOElev
        '
        Me.chkDOElev.Checked = True
        Me.chkDOElev.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDOElev.Location = New System.Drawing.Point(16, 64)
        Me.chkDOElev.Name = "chkDOElev"
        Me.chkDOElev.Size = New System.Drawing.Size(184, 16)
        Me.chkDOElev.TabIndex = 2
        Me.chkDOElev.Text = "Use Elevation &Correction"
        '
        'optDOASCE
        '
        Me.optDOASCE.Location = New System.Drawing.Point(16, 16)
        Me.optDOASCE.Name = "optDOASCE"
        Me.optDOASCE.Size = New System.Drawing.Size(168, 16)
        Me.optDOASCE.TabIndex = 0
        Me.optDOASCE.Text = "&Traditional ASCE"
        '
        'optDOAPHA
        '
        Me.optDOAPHA.Checked = True
        Me.optDOAPHA.Location = New System.Drawing.Point(16, 40)
        Me.optDOAPHA.Name = "optDOAPHA"
        Me.optDOAPHA.Size = New System.Drawing.Size(168, 16)
        Me.optDOAPHA.TabIndex = 1
        Me.optDOAPHA.TabStop = True
        Me.optDOAPHA.Text = "A&PHA Standard Methods"
        '
        'tpFvsK
        '
        Me.tpFvsK.Controls.Add(Me.btnClose)
        Me.tpFvsK.Controls.Add(Me.grpCalculator)
        Me.tpFvsK.Controls.Add(Me.fgFvsK)
        Me.tpFvsK.Controls.Add(Me.chtFvsK)
        Me.tpFvsK.Location = New System.Drawing.Point(4, 22)
        Me.tpFvsK.Name = "tpFvsK"
        Me.tpFvsK.Size = New System.Drawing.Size(520, 342)
        Me.tpFvsK.TabIndex = 2
        Me.tpFvsK.Text = "f Ratio vs KRate"
        Me.tpFvsK.UseVisualStyleBackColor = True
        '
        'grpCalculator
        '
        Me.grpCalculator.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpCalculator.Controls.Add(Me.txtKRate)
        Me.grpCalculator.Controls.Add(Me.lblKRate)
        Me.grpCalculator.Controls.Add(Me.txtfRatio)
        Me.grpCalculator.Controls.Add(Me.lblfRatio)
        Me.grpCalculator.Location = New System.Drawing.Point(353, 264)
        Me.grpCalculator.Name = "grpCalculator"
        Me.grpCalculator.Size = New System.Drawing.Size(159, 72)
        Me.grpCalculator.TabIndex = 2
        Me.grpCalculator.TabStop = False
        Me.grpCalculator.Text = "Calculator"
        '
        'txtKRate
        '
        Me.txtKRate.Location = New System.Drawing.Point(56, 16)
        Me.txtKRate.Name = "txtKRate"
        Me.txtKRate.Size = New System.Drawing.Size(97, 20)
        Me.txtKRate.TabIndex = 1
        '
        'lblKRate
        '
        Me.lblKRate.Location = New System.Drawing.Point(8, 18)
        Me.lblKRate.Name = "lblKRate"
        Me.lblKRate.Size = New System.Drawing.Size(48, 16)
        Me.lblKRate.TabIndex = 0
        Me.lblKRate.Text = "&K Rate:"
        '
        'txtfRatio
        '
        Me.txtfRatio.Location = New System.Drawing.Point(56, 40)
        Me.txtfRatio.Name = "txtfRatio"
        Me.txtfRatio.Size = New System.Drawing.Size(97, 20)
        Me.txtfRatio.TabIndex = 3
        '
        'lblfRatio
        '
        Me.lblfRatio.Location = New System.Drawing.Point(8, 42)
        Me.lblfRatio.Name = "lblfRatio"
        Me.lblfRatio.Size = New System.Drawing.Size(48, 16)
        Me.lblfRatio.TabIndex = 2
        Me.lblfRatio.Text = "&f Ratio:"
        '
        'fgFvsK
        '
        Me.fgFvsK.AllowDragging = C1.Win.FlexGrid.AllowDraggingEnum.None
        Me.fgFvsK.AllowEditing = False
        Me.fgFvsK.AllowResizing = C1.Win.FlexGrid.AllowResizingEnum.None
        Me.fgFvsK.AllowSorting = C1.Win.FlexGrid.AllowSortingEnum.None
        Me.fgFvsK.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fgFvsK.ColumnInfo = resources.GetString("fgFvsK.ColumnInfo")
        Me.fgFvsK.ContextMenu = Me.mnuInfo
        Me.fgFvsK.ExtendLastCol = True
        Me.fgFvsK.KeyActionTab = C1.Win.FlexGrid.KeyActionEnum.MoveAcross
        Me.fgFvsK.Location = New System.Drawing.Point(353, 8)
        Me.fgFvsK.Name = "fgFvsK"
        Me.fgFvsK.Rows.DefaultSize = 17
        Me.fgFvsK.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.fgFvsK.Size = New System.Drawing.Size(159, 248)
        Me.fgFvsK.TabIndex = 1
        '
        'mnuInfo
        '
        Me.mnuInfo.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuInfoCopy, Me.mnuInfoPrint})
        '
        'mnuInfoCopy
        '
        Me.mnuInfoCopy.Index = 0
        Me.mnuInfoCopy.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.mnuInfoCopy.Text = "&Copy"
        '
        'mnuInfoPrint
        '
        Me.mnuInfoPrint.Index = 1
        Me.mnuInfoPrint.Text = "&Print..."
        Me.mnuInfoPrint.Visible = False
        '
        'chtFvsK
        '
        Me.chtFvsK.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chtFvsK.BackColor = System.Drawing.SystemColors.Window
        Me.chtFvsK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.chtFvsK.Location = New System.Drawing.Point(8, 8)
        Me.chtFvsK.Name = "chtFvsK"
        Me.chtFvsK.PropBag = resources.GetString("chtFvsK.PropBag")
        Me.chtFvsK.Size = New System.Drawing.Size(339, 328)
        Me.chtFvsK.TabIndex = 0
        '
        'ErrorProvider
        '
        Me.ErrorProvider.ContainerControl = Me
        '
        'btnClose
        '
        Me.btnClose.Anchor = (CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles))
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(242, 316)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(74, 24)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "Close"
        Me.btnClose.Visible = False
        '
        'frmCalculator
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(544, 382)
        Me.Controls.Add(Me.tabMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(552, 384)
        Me.Name = "frmCalculator"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "LtBod Calculator"
        Me.tabMain.ResumeLayout(False)
        Me.tpBod.ResumeLayout(False)
        Me.grpBOD.ResumeLayout(False)
        CType(Me.chtData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpDoSat.ResumeLayout(False)
        Me.grpResults.ResumeLayout(False)
        Me.grpResults.PerformLayout()
        Me.grpInputData.ResumeLayout(False)
        Me.grpInputData.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.grpSalConv.ResumeLayout(False)
        Me.grpSalConv.PerformLayout()
        Me.GroupBox15.ResumeLayout(False)
        Me.tpFvsK.ResumeLayout(False)
        Me.grpCalculator.ResumeLayout(False)
        Me.grpCalculator.PerformLayout()
        CType(Me.fgFvsK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chtFvsK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents cboFitBod As System.Windows.Forms.ComboBox
    Friend WithEvents chkDOElev As System.Windows.Forms.CheckBox
    Friend WithEvents chtData As C1.Win.C1Chart.C1Chart
    Friend WithEvents chtFvsK As C1.Win.C1Chart.C1Chart
    Friend WithEvents ds1Bod As LtBOD.DataSlider
    Friend WithEvents ds2Bod As LtBOD.DataSlider
    Friend WithEvents ds3Bod As LtBOD.DataSlider
    Friend WithEvents ds4Bod As LtBOD.DataSlider
    Friend WithEvents ds5Bod As LtBOD.DataSlider
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
    Friend WithEvents grpBOD As System.Windows.Forms.GroupBox
    Friend WithEvents grpInputData As System.Windows.Forms.GroupBox
    Friend WithEvents grpResults As System.Windows.Forms.GroupBox
    Friend WithEvents grpSalConv As System.Windows.Forms.GroupBox
    Friend WithEvents lblA As System.Windows.Forms.Label
    Friend WithEvents lblB As System.Windows.Forms.Label
    Friend WithEvents lblDO As System.Windows.Forms.Label
    Friend WithEvents lblDoDef As System.Windows.Forms.Label
    Friend WithEvents lblDoSat As System.Windows.Forms.Label
    Friend WithEvents lblElev As System.Windows.Forms.Label
    Friend WithEvents lblPctSat As System.Windows.Forms.Label
    Friend WithEvents lblSalinityChloride As System.Windows.Forms.Label
    Friend WithEvents lblTemp As System.Windows.Forms.Label
    Friend WithEvents optDOAPHA As System.Windows.Forms.RadioButton
    Friend WithEvents optDOASCE As System.Windows.Forms.RadioButton
    Friend WithEvents optDOChloride As System.Windows.Forms.RadioButton
    Friend WithEvents optDOSalinity As System.Windows.Forms.RadioButton
    Friend WithEvents optSalAPHA As System.Windows.Forms.RadioButton
    Friend WithEvents optSalCustom As System.Windows.Forms.RadioButton
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tpBod As System.Windows.Forms.TabPage
    Friend WithEvents tpDoSat As System.Windows.Forms.TabPage
    Friend WithEvents tpFvsK As System.Windows.Forms.TabPage
    Friend WithEvents txtA As System.Windows.Forms.TextBox
    Friend WithEvents txtB As System.Windows.Forms.TextBox
    Friend WithEvents txtDO As System.Windows.Forms.TextBox
    Friend WithEvents txtDoDef As System.Windows.Forms.TextBox
    Friend WithEvents txtDoSat As System.Windows.Forms.TextBox
    Friend WithEvents txtElev As System.Windows.Forms.TextBox
    Friend WithEvents txtPctSat As System.Windows.Forms.TextBox
    Friend WithEvents txtSalinityChloride As System.Windows.Forms.TextBox
    Friend WithEvents txtTemp As System.Windows.Forms.TextBox
    Friend WithEvents fgFvsK As LtBOD.MyFlexGrid
    Friend WithEvents lblKRate As System.Windows.Forms.Label
    Friend WithEvents txtKRate As System.Windows.Forms.TextBox
    Friend WithEvents lblfRatio As System.Windows.Forms.Label
    Friend WithEvents txtfRatio As System.Windows.Forms.TextBox
    Friend WithEvents grpCalculator As System.Windows.Forms.GroupBox
    Friend WithEvents mnuInfo As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuInfoCopy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuInfoPrint As System.Windows.Forms.MenuItem
    Friend WithEvents dsDays As LtBOD.DataSlider
    Friend WithEvents dsBODt As LtBOD.DataSlider
    Friend WithEvents dsPctExert As LtBOD.DataSlider
    Friend WithEvents dsPctRemain As LtBOD.DataSlider

End Class
