Namespace MeterView_Pro
Partial Class MVConfig
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MVConfig))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ReadConfigFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveConfigurationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LoadDefaultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveDefaultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ChangeMeterTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.PrintConfigurationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.txtConfigStatus = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.butGetMeterData = New System.Windows.Forms.Button
        Me.butSendMeterData = New System.Windows.Forms.Button
        Me.butExit = New System.Windows.Forms.Button
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker
        Me.picLogo = New System.Windows.Forms.PictureBox
        Me.ttpConfig = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtDataFileName = New System.Windows.Forms.TextBox
        Me.PrintMVConfig = New System.Drawing.Printing.PrintDocument
        Me.PrintDialogMVConfig = New System.Windows.Forms.PrintDialog
        Me.txtGridDummy = New System.Windows.Forms.TextBox
        Me.tmrStatusTO = New System.Windows.Forms.Timer(Me.components)
        Me.tmrGPDelay = New System.Windows.Forms.Timer(Me.components)
        Me.tabAdvFeatures_2 = New System.Windows.Forms.TabPage
        Me.lblAdvSetup2 = New System.Windows.Forms.Label
        Me.panAdvProg = New System.Windows.Forms.Panel
        Me.lblAoutControl = New System.Windows.Forms.Label
        Me.butSetFactDefs = New System.Windows.Forms.Button
        Me.panAoutControl = New System.Windows.Forms.Panel
        Me.tabAoutScale = New System.Windows.Forms.TabControl
        Me.tabCH1Scale = New System.Windows.Forms.TabPage
        Me.txtAoutBreak = New System.Windows.Forms.TextBox
        Me.chkBreak = New System.Windows.Forms.CheckBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.cboAoutSource = New System.Windows.Forms.ComboBox
        Me.txtAoutOutput_2 = New System.Windows.Forms.TextBox
        Me.Label98 = New System.Windows.Forms.Label
        Me.txtAoutOutput_1 = New System.Windows.Forms.TextBox
        Me.txtAoutDisp_2 = New System.Windows.Forms.TextBox
        Me.Label99 = New System.Windows.Forms.Label
        Me.Label100 = New System.Windows.Forms.Label
        Me.txtAoutDisp_1 = New System.Windows.Forms.TextBox
        Me.Label101 = New System.Windows.Forms.Label
        Me.Label102 = New System.Windows.Forms.Label
        Me.Label103 = New System.Windows.Forms.Label
        Me.tabCH2Scale = New System.Windows.Forms.TabPage
        Me.txtCH2AoutBreak = New System.Windows.Forms.TextBox
        Me.chkCH2Break = New System.Windows.Forms.CheckBox
        Me.Label86 = New System.Windows.Forms.Label
        Me.Label87 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label88 = New System.Windows.Forms.Label
        Me.cboCH2AoutSource = New System.Windows.Forms.ComboBox
        Me.Label89 = New System.Windows.Forms.Label
        Me.Label90 = New System.Windows.Forms.Label
        Me.Label91 = New System.Windows.Forms.Label
        Me.txtCH2AoutOutput_2 = New System.Windows.Forms.TextBox
        Me.txtCH2AoutOutput_1 = New System.Windows.Forms.TextBox
        Me.txtCH2AoutDisp_2 = New System.Windows.Forms.TextBox
        Me.txtCH2AoutDisp_1 = New System.Windows.Forms.TextBox
        Me.tabCH3Scale = New System.Windows.Forms.TabPage
        Me.chkCh3Break = New System.Windows.Forms.CheckBox
        Me.Label92 = New System.Windows.Forms.Label
        Me.txtCH3AoutBreak = New System.Windows.Forms.TextBox
        Me.Label93 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label94 = New System.Windows.Forms.Label
        Me.cboCH3AoutSource = New System.Windows.Forms.ComboBox
        Me.Label95 = New System.Windows.Forms.Label
        Me.Label96 = New System.Windows.Forms.Label
        Me.Label97 = New System.Windows.Forms.Label
        Me.txtCH3AoutOutput_2 = New System.Windows.Forms.TextBox
        Me.txtCH3AoutOutput_1 = New System.Windows.Forms.TextBox
        Me.txtCH3AoutDisp_2 = New System.Windows.Forms.TextBox
        Me.txtCH3AoutDisp_1 = New System.Windows.Forms.TextBox
        Me.Label65 = New System.Windows.Forms.Label
        Me.Label66 = New System.Windows.Forms.Label
        Me.Label67 = New System.Windows.Forms.Label
        Me.Label68 = New System.Windows.Forms.Label
        Me.txtAoutMin = New System.Windows.Forms.TextBox
        Me.txtAoutMax = New System.Windows.Forms.TextBox
        Me.txtAoutURange = New System.Windows.Forms.TextBox
        Me.txtAoutORange = New System.Windows.Forms.TextBox
        Me.Label69 = New System.Windows.Forms.Label
        Me.panUserMenu = New System.Windows.Forms.Panel
        Me.Label196 = New System.Windows.Forms.Label
        Me.panDigOut = New System.Windows.Forms.Panel
        Me.Label70 = New System.Windows.Forms.Label
        Me.panDigIn = New System.Windows.Forms.Panel
        Me.Label205 = New System.Windows.Forms.Label
        Me.panFuncKey = New System.Windows.Forms.Panel
        Me.tabAdvFeatures_1 = New System.Windows.Forms.TabPage
        Me.lblAdvSetup1 = New System.Windows.Forms.Label
        Me.panUser = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label63 = New System.Windows.Forms.Label
        Me.cboRounding = New System.Windows.Forms.ComboBox
        Me.lblRounding = New System.Windows.Forms.Label
        Me.tabGenSettings = New System.Windows.Forms.TabControl
        Me.tabPV1GenSet = New System.Windows.Forms.TabPage
        Me.tabPV_2GenSet = New System.Windows.Forms.TabPage
        Me.tabCHAGenSet = New System.Windows.Forms.TabPage
        Me.radHighSpeed = New System.Windows.Forms.RadioButton
        Me.lblHighGate = New System.Windows.Forms.Label
        Me.txtHighGate = New System.Windows.Forms.TextBox
        Me.lblLowGate = New System.Windows.Forms.Label
        Me.txtLowGate = New System.Windows.Forms.TextBox
        Me.tabCHBGenSet = New System.Windows.Forms.TabPage
        Me.tabMath = New System.Windows.Forms.TabControl
        Me.TabMath_1 = New System.Windows.Forms.TabPage
        Me.tabMath_2 = New System.Windows.Forms.TabPage
        Me.tabMath_3 = New System.Windows.Forms.TabPage
        Me.tabMath_4 = New System.Windows.Forms.TabPage
        Me.tabAdvancedSetup = New System.Windows.Forms.TabControl
        Me.tabPVF1 = New System.Windows.Forms.TabPage
        Me.tabPVF2 = New System.Windows.Forms.TabPage
        Me.tabPVF3 = New System.Windows.Forms.TabPage
        Me.tabPVF4 = New System.Windows.Forms.TabPage
        Me.tabPVF5 = New System.Windows.Forms.TabPage
        Me.tabPVF6 = New System.Windows.Forms.TabPage
        Me.tabPVF7 = New System.Windows.Forms.TabPage
        Me.tabPVF8 = New System.Windows.Forms.TabPage
        Me.tabPVF9 = New System.Windows.Forms.TabPage
        Me.tabPVF10 = New System.Windows.Forms.TabPage
        Me.tabPVF11 = New System.Windows.Forms.TabPage
        Me.tabPVF12 = New System.Windows.Forms.TabPage
        Me.tabPVF13 = New System.Windows.Forms.TabPage
        Me.tabPVF14 = New System.Windows.Forms.TabPage
        Me.tabPVF15 = New System.Windows.Forms.TabPage
        Me.tabPVF16 = New System.Windows.Forms.TabPage
        Me.tabMathF1 = New System.Windows.Forms.TabPage
        Me.tabMathF2 = New System.Windows.Forms.TabPage
        Me.tabMathF3 = New System.Windows.Forms.TabPage
        Me.tabMathF4 = New System.Windows.Forms.TabPage
        Me.lblRelayTab = New System.Windows.Forms.TabPage
        Me.tabRelays = New System.Windows.Forms.TabControl
        Me.Relays_1_4 = New System.Windows.Forms.TabPage
        Me.Relays_5_8 = New System.Windows.Forms.TabPage
        Me.Setup_2 = New System.Windows.Forms.TabPage
        Me.lblSetup2 = New System.Windows.Forms.Label
        Me.panSetup2 = New System.Windows.Forms.Panel
        Me.lblInfo = New System.Windows.Forms.Label
        Me.panManRelay = New System.Windows.Forms.Label
        Me.panManControl = New System.Windows.Forms.Panel
        Me.butForceAuto = New System.Windows.Forms.Button
        Me.butForceManual = New System.Windows.Forms.Button
        Me.Label16 = New System.Windows.Forms.Label
        Me.panManRelays = New System.Windows.Forms.Panel
        Me.Label29 = New System.Windows.Forms.Label
        Me.panManAout = New System.Windows.Forms.Panel
        Me.lblAoutMan = New System.Windows.Forms.Label
        Me.Label177 = New System.Windows.Forms.Label
        Me.txtManAout = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.panDisplay = New System.Windows.Forms.Panel
        Me.lblMainDispList = New System.Windows.Forms.Label
        Me.lblSmallDispList = New System.Windows.Forms.Label
        Me.lblDisplayIntensity = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.cboDisplayIntensity = New System.Windows.Forms.ComboBox
        Me.cboSmallDisplay = New System.Windows.Forms.ComboBox
        Me.cboMainDisplay = New System.Windows.Forms.ComboBox
        Me.panInfo = New System.Windows.Forms.Panel
        Me.txtSfwrID = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.txtSerNum = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.txtSfwrRev = New System.Windows.Forms.TextBox
        Me.Setup_1 = New System.Windows.Forms.TabPage
        Me.lblSetup1 = New System.Windows.Forms.Label
        Me.panSetup1 = New System.Windows.Forms.Panel
        Me.tabSetup = New System.Windows.Forms.TabControl
        Me.tabSetupPV1 = New System.Windows.Forms.TabPage
        Me.tabSetupPV2 = New System.Windows.Forms.TabPage
        Me.tabSetupPV3 = New System.Windows.Forms.TabPage
        Me.tabSetupPV4 = New System.Windows.Forms.TabPage
        Me.tabSetupPV5 = New System.Windows.Forms.TabPage
        Me.tabSetupPV6 = New System.Windows.Forms.TabPage
        Me.tabSetupPV7 = New System.Windows.Forms.TabPage
        Me.tabSetupPV8 = New System.Windows.Forms.TabPage
        Me.tabSetupPV9 = New System.Windows.Forms.TabPage
        Me.tabSetupPV10 = New System.Windows.Forms.TabPage
        Me.tabSetupPV11 = New System.Windows.Forms.TabPage
        Me.tabSetupPV12 = New System.Windows.Forms.TabPage
        Me.tabSetupPV13 = New System.Windows.Forms.TabPage
        Me.tabSetupPV14 = New System.Windows.Forms.TabPage
        Me.tabSetupPV15 = New System.Windows.Forms.TabPage
        Me.tabSetupPV16 = New System.Windows.Forms.TabPage
        Me.tabMathS1 = New System.Windows.Forms.TabPage
        Me.tabMathS2 = New System.Windows.Forms.TabPage
        Me.tabMathS3 = New System.Windows.Forms.TabPage
        Me.tabMathS4 = New System.Windows.Forms.TabPage
        Me.ModbusScan = New System.Windows.Forms.TabPage
        Me.lblModbusScanTab = New System.Windows.Forms.Label
        Me.panMBSSetup = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.radManualScan = New System.Windows.Forms.RadioButton
        Me.radAutoScan = New System.Windows.Forms.RadioButton
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.radStopAlarm = New System.Windows.Forms.RadioButton
        Me.radGoAlarm = New System.Windows.Forms.RadioButton
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.txtDisplayRate = New System.Windows.Forms.TextBox
        Me.txtScanTime = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.cboMeterMode = New System.Windows.Forms.ComboBox
        Me.txtMBSPollTime = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtMBSResponseTime = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.tabMBSSelections = New System.Windows.Forms.TabControl
        Me.tabMBSPV1 = New System.Windows.Forms.TabPage
        Me.tabMBSPV2 = New System.Windows.Forms.TabPage
        Me.tabMBSPV3 = New System.Windows.Forms.TabPage
        Me.tabMBSPV4 = New System.Windows.Forms.TabPage
        Me.tabMBSPV5 = New System.Windows.Forms.TabPage
        Me.tabMBSPV6 = New System.Windows.Forms.TabPage
        Me.tabMBSPV7 = New System.Windows.Forms.TabPage
        Me.tabMBSPV8 = New System.Windows.Forms.TabPage
        Me.tabMBSPV9 = New System.Windows.Forms.TabPage
        Me.tabMBSPV10 = New System.Windows.Forms.TabPage
        Me.tabMBSPV11 = New System.Windows.Forms.TabPage
        Me.tabMBSPV12 = New System.Windows.Forms.TabPage
        Me.tabMBSPV13 = New System.Windows.Forms.TabPage
        Me.tabMBSPV14 = New System.Windows.Forms.TabPage
        Me.tabMBSPV15 = New System.Windows.Forms.TabPage
        Me.tabMBSPV16 = New System.Windows.Forms.TabPage
        Me.tabConfigure = New System.Windows.Forms.TabControl
        Me.MenuStrip1.SuspendLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabAdvFeatures_2.SuspendLayout()
        Me.panAdvProg.SuspendLayout()
        Me.panAoutControl.SuspendLayout()
        Me.tabAoutScale.SuspendLayout()
        Me.tabCH1Scale.SuspendLayout()
        Me.tabCH2Scale.SuspendLayout()
        Me.tabCH3Scale.SuspendLayout()
        Me.panUserMenu.SuspendLayout()
        Me.tabAdvFeatures_1.SuspendLayout()
        Me.panUser.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.tabGenSettings.SuspendLayout()
        Me.tabCHAGenSet.SuspendLayout()
        Me.tabMath.SuspendLayout()
        Me.tabAdvancedSetup.SuspendLayout()
        Me.lblRelayTab.SuspendLayout()
        Me.tabRelays.SuspendLayout()
        Me.Setup_2.SuspendLayout()
        Me.panSetup2.SuspendLayout()
        Me.panManControl.SuspendLayout()
        Me.panManAout.SuspendLayout()
        Me.panDisplay.SuspendLayout()
        Me.panInfo.SuspendLayout()
        Me.Setup_1.SuspendLayout()
        Me.panSetup1.SuspendLayout()
        Me.tabSetup.SuspendLayout()
        Me.ModbusScan.SuspendLayout()
        Me.panMBSSetup.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.tabMBSSelections.SuspendLayout()
        Me.tabConfigure.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ToolStripMenuItem2, Me.ToolStripMenuItem1, Me.AboutToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(821, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReadConfigFileToolStripMenuItem, Me.SaveConfigurationToolStripMenuItem, Me.LoadDefaultsToolStripMenuItem, Me.SaveDefaultsToolStripMenuItem, Me.ToolStripSeparator1, Me.ChangeMeterTypeToolStripMenuItem, Me.ToolStripSeparator2, Me.PrintConfigurationToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'ReadConfigFileToolStripMenuItem
        '
        Me.ReadConfigFileToolStripMenuItem.Name = "ReadConfigFileToolStripMenuItem"
        Me.ReadConfigFileToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.ReadConfigFileToolStripMenuItem.Text = "Load Configuration"
        '
        'SaveConfigurationToolStripMenuItem
        '
        Me.SaveConfigurationToolStripMenuItem.Name = "SaveConfigurationToolStripMenuItem"
        Me.SaveConfigurationToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.SaveConfigurationToolStripMenuItem.Text = "Save Configuration"
        '
        'LoadDefaultsToolStripMenuItem
        '
        Me.LoadDefaultsToolStripMenuItem.Name = "LoadDefaultsToolStripMenuItem"
        Me.LoadDefaultsToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.LoadDefaultsToolStripMenuItem.Text = "Load Defaults"
        '
        'SaveDefaultsToolStripMenuItem
        '
        Me.SaveDefaultsToolStripMenuItem.Name = "SaveDefaultsToolStripMenuItem"
        Me.SaveDefaultsToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.SaveDefaultsToolStripMenuItem.Text = "Save Defaults"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(175, 6)
        '
        'ChangeMeterTypeToolStripMenuItem
        '
        Me.ChangeMeterTypeToolStripMenuItem.Name = "ChangeMeterTypeToolStripMenuItem"
        Me.ChangeMeterTypeToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.ChangeMeterTypeToolStripMenuItem.Text = "Change Meter Type"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(175, 6)
        '
        'PrintConfigurationToolStripMenuItem
        '
        Me.PrintConfigurationToolStripMenuItem.Name = "PrintConfigurationToolStripMenuItem"
        Me.PrintConfigurationToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.PrintConfigurationToolStripMenuItem.Text = "Print Configuration"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.ExitToolStripMenuItem.Text = "Exit Program"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(62, 20)
        Me.ToolStripMenuItem2.Text = "Monitor"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(81, 20)
        Me.ToolStripMenuItem1.Text = "Connection"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(52, 20)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'txtConfigStatus
        '
        Me.txtConfigStatus.Location = New System.Drawing.Point(210, 553)
        Me.txtConfigStatus.Name = "txtConfigStatus"
        Me.txtConfigStatus.ReadOnly = True
        Me.txtConfigStatus.Size = New System.Drawing.Size(280, 20)
        Me.txtConfigStatus.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(155, 560)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Status"
        '
        'butGetMeterData
        '
        Me.butGetMeterData.Location = New System.Drawing.Point(510, 550)
        Me.butGetMeterData.Name = "butGetMeterData"
        Me.butGetMeterData.Size = New System.Drawing.Size(100, 23)
        Me.butGetMeterData.TabIndex = 4
        Me.butGetMeterData.Text = "Get Meter Data"
        Me.butGetMeterData.UseVisualStyleBackColor = True
        '
        'butSendMeterData
        '
        Me.butSendMeterData.Location = New System.Drawing.Point(620, 550)
        Me.butSendMeterData.Name = "butSendMeterData"
        Me.butSendMeterData.Size = New System.Drawing.Size(100, 23)
        Me.butSendMeterData.TabIndex = 5
        Me.butSendMeterData.Text = "Send Meter Data"
        Me.butSendMeterData.UseVisualStyleBackColor = True
        '
        'butExit
        '
        Me.butExit.Location = New System.Drawing.Point(730, 550)
        Me.butExit.Name = "butExit"
        Me.butExit.Size = New System.Drawing.Size(60, 23)
        Me.butExit.TabIndex = 6
        Me.butExit.Text = "Exit"
        Me.butExit.UseVisualStyleBackColor = True
        '
        'picLogo
        '
        Me.picLogo.Location = New System.Drawing.Point(10, 525)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(125, 50)
        Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picLogo.TabIndex = 9
        Me.picLogo.TabStop = False
        '
        'ttpConfig
        '
        Me.ttpConfig.IsBalloon = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(155, 537)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(52, 13)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Data File "
        '
        'txtDataFileName
        '
        Me.txtDataFileName.Location = New System.Drawing.Point(210, 530)
        Me.txtDataFileName.Name = "txtDataFileName"
        Me.txtDataFileName.ReadOnly = True
        Me.txtDataFileName.Size = New System.Drawing.Size(280, 20)
        Me.txtDataFileName.TabIndex = 10
        '
        'PrintDialogMVConfig
        '
        Me.PrintDialogMVConfig.AllowSelection = True
        Me.PrintDialogMVConfig.Document = Me.PrintMVConfig
        Me.PrintDialogMVConfig.UseEXDialog = True
        '
        'txtGridDummy
        '
        Me.txtGridDummy.Enabled = False
        Me.txtGridDummy.Location = New System.Drawing.Point(796, 525)
        Me.txtGridDummy.Name = "txtGridDummy"
        Me.txtGridDummy.Size = New System.Drawing.Size(100, 20)
        Me.txtGridDummy.TabIndex = 12
        Me.txtGridDummy.Visible = False
        '
        'tmrStatusTO
        '
        Me.tmrStatusTO.Interval = 2000
        '
        'tabAdvFeatures_2
        '
        Me.tabAdvFeatures_2.BackColor = System.Drawing.SystemColors.Control
        Me.tabAdvFeatures_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tabAdvFeatures_2.Controls.Add(Me.lblAdvSetup2)
        Me.tabAdvFeatures_2.Controls.Add(Me.panAdvProg)
        Me.tabAdvFeatures_2.Location = New System.Drawing.Point(4, 22)
        Me.tabAdvFeatures_2.Name = "tabAdvFeatures_2"
        Me.tabAdvFeatures_2.Padding = New System.Windows.Forms.Padding(3)
        Me.tabAdvFeatures_2.Size = New System.Drawing.Size(787, 464)
        Me.tabAdvFeatures_2.TabIndex = 3
        Me.tabAdvFeatures_2.Text = "Advanced Features 2"
        '
        'lblAdvSetup2
        '
        Me.lblAdvSetup2.AutoSize = True
        Me.lblAdvSetup2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdvSetup2.Location = New System.Drawing.Point(31, 6)
        Me.lblAdvSetup2.Name = "lblAdvSetup2"
        Me.lblAdvSetup2.Size = New System.Drawing.Size(189, 16)
        Me.lblAdvSetup2.TabIndex = 11
        Me.lblAdvSetup2.Text = "PDxxx Advanced Features"
        '
        'panAdvProg
        '
        Me.panAdvProg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panAdvProg.Controls.Add(Me.lblAoutControl)
        Me.panAdvProg.Controls.Add(Me.butSetFactDefs)
        Me.panAdvProg.Controls.Add(Me.panAoutControl)
        Me.panAdvProg.Controls.Add(Me.Label69)
        Me.panAdvProg.Controls.Add(Me.panUserMenu)
        Me.panAdvProg.Location = New System.Drawing.Point(10, 15)
        Me.panAdvProg.Name = "panAdvProg"
        Me.panAdvProg.Size = New System.Drawing.Size(765, 435)
        Me.panAdvProg.TabIndex = 10
        '
        'lblAoutControl
        '
        Me.lblAoutControl.AutoSize = True
        Me.lblAoutControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAoutControl.Location = New System.Drawing.Point(85, 10)
        Me.lblAoutControl.Name = "lblAoutControl"
        Me.lblAoutControl.Size = New System.Drawing.Size(114, 13)
        Me.lblAoutControl.TabIndex = 28
        Me.lblAoutControl.Text = "Analog Out Control"
        '
        'butSetFactDefs
        '
        Me.butSetFactDefs.Location = New System.Drawing.Point(10, 385)
        Me.butSetFactDefs.Name = "butSetFactDefs"
        Me.butSetFactDefs.Size = New System.Drawing.Size(110, 35)
        Me.butSetFactDefs.TabIndex = 0
        Me.butSetFactDefs.Text = "Reset Meter Factory Defaults"
        Me.butSetFactDefs.UseVisualStyleBackColor = True
        '
        'panAoutControl
        '
        Me.panAoutControl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panAoutControl.Controls.Add(Me.tabAoutScale)
        Me.panAoutControl.Controls.Add(Me.Label65)
        Me.panAoutControl.Controls.Add(Me.Label66)
        Me.panAoutControl.Controls.Add(Me.Label67)
        Me.panAoutControl.Controls.Add(Me.Label68)
        Me.panAoutControl.Controls.Add(Me.txtAoutMin)
        Me.panAoutControl.Controls.Add(Me.txtAoutMax)
        Me.panAoutControl.Controls.Add(Me.txtAoutURange)
        Me.panAoutControl.Controls.Add(Me.txtAoutORange)
        Me.panAoutControl.Location = New System.Drawing.Point(10, 22)
        Me.panAoutControl.Name = "panAoutControl"
        Me.panAoutControl.Size = New System.Drawing.Size(305, 309)
        Me.panAoutControl.TabIndex = 24
        '
        'tabAoutScale
        '
        Me.tabAoutScale.Controls.Add(Me.tabCH1Scale)
        Me.tabAoutScale.Controls.Add(Me.tabCH2Scale)
        Me.tabAoutScale.Controls.Add(Me.tabCH3Scale)
        Me.tabAoutScale.Location = New System.Drawing.Point(13, 13)
        Me.tabAoutScale.Name = "tabAoutScale"
        Me.tabAoutScale.SelectedIndex = 0
        Me.tabAoutScale.Size = New System.Drawing.Size(280, 200)
        Me.tabAoutScale.TabIndex = 44
        '
        'tabCH1Scale
        '
        Me.tabCH1Scale.BackColor = System.Drawing.SystemColors.Control
        Me.tabCH1Scale.Controls.Add(Me.txtAoutBreak)
        Me.tabCH1Scale.Controls.Add(Me.chkBreak)
        Me.tabCH1Scale.Controls.Add(Me.Label9)
        Me.tabCH1Scale.Controls.Add(Me.cboAoutSource)
        Me.tabCH1Scale.Controls.Add(Me.txtAoutOutput_2)
        Me.tabCH1Scale.Controls.Add(Me.Label98)
        Me.tabCH1Scale.Controls.Add(Me.txtAoutOutput_1)
        Me.tabCH1Scale.Controls.Add(Me.txtAoutDisp_2)
        Me.tabCH1Scale.Controls.Add(Me.Label99)
        Me.tabCH1Scale.Controls.Add(Me.Label100)
        Me.tabCH1Scale.Controls.Add(Me.txtAoutDisp_1)
        Me.tabCH1Scale.Controls.Add(Me.Label101)
        Me.tabCH1Scale.Controls.Add(Me.Label102)
        Me.tabCH1Scale.Controls.Add(Me.Label103)
        Me.tabCH1Scale.Location = New System.Drawing.Point(4, 22)
        Me.tabCH1Scale.Name = "tabCH1Scale"
        Me.tabCH1Scale.Padding = New System.Windows.Forms.Padding(3)
        Me.tabCH1Scale.Size = New System.Drawing.Size(272, 174)
        Me.tabCH1Scale.TabIndex = 0
        Me.tabCH1Scale.Text = "Ch 1"
        '
        'txtAoutBreak
        '
        Me.txtAoutBreak.Location = New System.Drawing.Point(130, 144)
        Me.txtAoutBreak.Name = "txtAoutBreak"
        Me.txtAoutBreak.Size = New System.Drawing.Size(80, 20)
        Me.txtAoutBreak.TabIndex = 29
        '
        'chkBreak
        '
        Me.chkBreak.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkBreak.Location = New System.Drawing.Point(27, 147)
        Me.chkBreak.Name = "chkBreak"
        Me.chkBreak.Size = New System.Drawing.Size(80, 17)
        Me.chkBreak.TabIndex = 28
        Me.chkBreak.Text = "Break"
        Me.chkBreak.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(27, 117)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(41, 13)
        Me.Label9.TabIndex = 26
        Me.Label9.Text = "Source"
        '
        'cboAoutSource
        '
        Me.cboAoutSource.FormattingEnabled = True
        Me.cboAoutSource.Items.AddRange(New Object() {"None"})
        Me.cboAoutSource.Location = New System.Drawing.Point(88, 114)
        Me.cboAoutSource.Name = "cboAoutSource"
        Me.cboAoutSource.Size = New System.Drawing.Size(122, 21)
        Me.cboAoutSource.TabIndex = 27
        '
        'txtAoutOutput_2
        '
        Me.txtAoutOutput_2.Location = New System.Drawing.Point(132, 73)
        Me.txtAoutOutput_2.Name = "txtAoutOutput_2"
        Me.txtAoutOutput_2.Size = New System.Drawing.Size(80, 20)
        Me.txtAoutOutput_2.TabIndex = 13
        '
        'Label98
        '
        Me.Label98.AutoSize = True
        Me.Label98.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label98.Location = New System.Drawing.Point(132, 58)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(78, 13)
        Me.Label98.TabIndex = 19
        Me.Label98.Text = "Output 2 Value"
        '
        'txtAoutOutput_1
        '
        Me.txtAoutOutput_1.Location = New System.Drawing.Point(132, 28)
        Me.txtAoutOutput_1.Name = "txtAoutOutput_1"
        Me.txtAoutOutput_1.Size = New System.Drawing.Size(80, 20)
        Me.txtAoutOutput_1.TabIndex = 11
        '
        'txtAoutDisp_2
        '
        Me.txtAoutDisp_2.Location = New System.Drawing.Point(27, 73)
        Me.txtAoutDisp_2.Name = "txtAoutDisp_2"
        Me.txtAoutDisp_2.Size = New System.Drawing.Size(80, 20)
        Me.txtAoutDisp_2.TabIndex = 12
        '
        'Label99
        '
        Me.Label99.AutoSize = True
        Me.Label99.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label99.Location = New System.Drawing.Point(132, 13)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(78, 13)
        Me.Label99.TabIndex = 18
        Me.Label99.Text = "Output 1 Value"
        '
        'Label100
        '
        Me.Label100.AutoSize = True
        Me.Label100.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label100.Location = New System.Drawing.Point(27, 58)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(80, 13)
        Me.Label100.TabIndex = 17
        Me.Label100.Text = "Display 2 Value"
        '
        'txtAoutDisp_1
        '
        Me.txtAoutDisp_1.Location = New System.Drawing.Point(27, 28)
        Me.txtAoutDisp_1.Name = "txtAoutDisp_1"
        Me.txtAoutDisp_1.Size = New System.Drawing.Size(80, 20)
        Me.txtAoutDisp_1.TabIndex = 10
        '
        'Label101
        '
        Me.Label101.AutoSize = True
        Me.Label101.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label101.Location = New System.Drawing.Point(27, 13)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(80, 13)
        Me.Label101.TabIndex = 16
        Me.Label101.Text = "Display 1 Value"
        '
        'Label102
        '
        Me.Label102.AutoSize = True
        Me.Label102.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label102.Location = New System.Drawing.Point(222, 78)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(28, 16)
        Me.Label102.TabIndex = 15
        Me.Label102.Text = "mA"
        '
        'Label103
        '
        Me.Label103.AutoSize = True
        Me.Label103.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label103.Location = New System.Drawing.Point(222, 33)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New System.Drawing.Size(28, 16)
        Me.Label103.TabIndex = 14
        Me.Label103.Text = "mA"
        '
        'tabCH2Scale
        '
        Me.tabCH2Scale.BackColor = System.Drawing.SystemColors.Control
        Me.tabCH2Scale.Controls.Add(Me.txtCH2AoutBreak)
        Me.tabCH2Scale.Controls.Add(Me.chkCH2Break)
        Me.tabCH2Scale.Controls.Add(Me.Label86)
        Me.tabCH2Scale.Controls.Add(Me.Label87)
        Me.tabCH2Scale.Controls.Add(Me.Label40)
        Me.tabCH2Scale.Controls.Add(Me.Label88)
        Me.tabCH2Scale.Controls.Add(Me.cboCH2AoutSource)
        Me.tabCH2Scale.Controls.Add(Me.Label89)
        Me.tabCH2Scale.Controls.Add(Me.Label90)
        Me.tabCH2Scale.Controls.Add(Me.Label91)
        Me.tabCH2Scale.Controls.Add(Me.txtCH2AoutOutput_2)
        Me.tabCH2Scale.Controls.Add(Me.txtCH2AoutOutput_1)
        Me.tabCH2Scale.Controls.Add(Me.txtCH2AoutDisp_2)
        Me.tabCH2Scale.Controls.Add(Me.txtCH2AoutDisp_1)
        Me.tabCH2Scale.Location = New System.Drawing.Point(4, 22)
        Me.tabCH2Scale.Name = "tabCH2Scale"
        Me.tabCH2Scale.Padding = New System.Windows.Forms.Padding(3)
        Me.tabCH2Scale.Size = New System.Drawing.Size(272, 174)
        Me.tabCH2Scale.TabIndex = 1
        Me.tabCH2Scale.Text = "Ch 2"
        '
        'txtCH2AoutBreak
        '
        Me.txtCH2AoutBreak.Location = New System.Drawing.Point(130, 144)
        Me.txtCH2AoutBreak.Name = "txtCH2AoutBreak"
        Me.txtCH2AoutBreak.Size = New System.Drawing.Size(80, 20)
        Me.txtCH2AoutBreak.TabIndex = 36
        '
        'chkCH2Break
        '
        Me.chkCH2Break.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCH2Break.Location = New System.Drawing.Point(27, 147)
        Me.chkCH2Break.Name = "chkCH2Break"
        Me.chkCH2Break.Size = New System.Drawing.Size(80, 17)
        Me.chkCH2Break.TabIndex = 37
        Me.chkCH2Break.Text = "Break"
        Me.chkCH2Break.UseVisualStyleBackColor = True
        '
        'Label86
        '
        Me.Label86.AutoSize = True
        Me.Label86.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label86.Location = New System.Drawing.Point(132, 58)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(78, 13)
        Me.Label86.TabIndex = 19
        Me.Label86.Text = "Output 2 Value"
        '
        'Label87
        '
        Me.Label87.AutoSize = True
        Me.Label87.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label87.Location = New System.Drawing.Point(132, 13)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(78, 13)
        Me.Label87.TabIndex = 18
        Me.Label87.Text = "Output 1 Value"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(27, 117)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(41, 13)
        Me.Label40.TabIndex = 35
        Me.Label40.Text = "Source"
        '
        'Label88
        '
        Me.Label88.AutoSize = True
        Me.Label88.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label88.Location = New System.Drawing.Point(27, 58)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(80, 13)
        Me.Label88.TabIndex = 17
        Me.Label88.Text = "Display 2 Value"
        '
        'cboCH2AoutSource
        '
        Me.cboCH2AoutSource.FormattingEnabled = True
        Me.cboCH2AoutSource.Items.AddRange(New Object() {"Process Value", "Max Value", "Min Value", "Modbus Value", "Total", "Grand Total", "Set Point 1", "Set Point 2", "Set Point 3", "Set Point 4", "Set Point 5", "Set Point 6", "Set Point 7", "Set Point 8"})
        Me.cboCH2AoutSource.Location = New System.Drawing.Point(88, 114)
        Me.cboCH2AoutSource.Name = "cboCH2AoutSource"
        Me.cboCH2AoutSource.Size = New System.Drawing.Size(122, 21)
        Me.cboCH2AoutSource.TabIndex = 33
        '
        'Label89
        '
        Me.Label89.AutoSize = True
        Me.Label89.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label89.Location = New System.Drawing.Point(27, 13)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(80, 13)
        Me.Label89.TabIndex = 16
        Me.Label89.Text = "Display 1 Value"
        '
        'Label90
        '
        Me.Label90.AutoSize = True
        Me.Label90.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label90.Location = New System.Drawing.Point(222, 78)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(28, 16)
        Me.Label90.TabIndex = 15
        Me.Label90.Text = "mA"
        '
        'Label91
        '
        Me.Label91.AutoSize = True
        Me.Label91.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label91.Location = New System.Drawing.Point(222, 33)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(28, 16)
        Me.Label91.TabIndex = 14
        Me.Label91.Text = "mA"
        '
        'txtCH2AoutOutput_2
        '
        Me.txtCH2AoutOutput_2.Location = New System.Drawing.Point(132, 73)
        Me.txtCH2AoutOutput_2.Name = "txtCH2AoutOutput_2"
        Me.txtCH2AoutOutput_2.Size = New System.Drawing.Size(80, 20)
        Me.txtCH2AoutOutput_2.TabIndex = 13
        '
        'txtCH2AoutOutput_1
        '
        Me.txtCH2AoutOutput_1.Location = New System.Drawing.Point(132, 28)
        Me.txtCH2AoutOutput_1.Name = "txtCH2AoutOutput_1"
        Me.txtCH2AoutOutput_1.Size = New System.Drawing.Size(80, 20)
        Me.txtCH2AoutOutput_1.TabIndex = 12
        '
        'txtCH2AoutDisp_2
        '
        Me.txtCH2AoutDisp_2.Location = New System.Drawing.Point(27, 73)
        Me.txtCH2AoutDisp_2.Name = "txtCH2AoutDisp_2"
        Me.txtCH2AoutDisp_2.Size = New System.Drawing.Size(80, 20)
        Me.txtCH2AoutDisp_2.TabIndex = 11
        '
        'txtCH2AoutDisp_1
        '
        Me.txtCH2AoutDisp_1.AcceptsReturn = True
        Me.txtCH2AoutDisp_1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.txtCH2AoutDisp_1.Location = New System.Drawing.Point(27, 28)
        Me.txtCH2AoutDisp_1.Name = "txtCH2AoutDisp_1"
        Me.txtCH2AoutDisp_1.Size = New System.Drawing.Size(80, 20)
        Me.txtCH2AoutDisp_1.TabIndex = 10
        '
        'tabCH3Scale
        '
        Me.tabCH3Scale.BackColor = System.Drawing.SystemColors.Control
        Me.tabCH3Scale.Controls.Add(Me.chkCh3Break)
        Me.tabCH3Scale.Controls.Add(Me.Label92)
        Me.tabCH3Scale.Controls.Add(Me.txtCH3AoutBreak)
        Me.tabCH3Scale.Controls.Add(Me.Label93)
        Me.tabCH3Scale.Controls.Add(Me.Label39)
        Me.tabCH3Scale.Controls.Add(Me.Label94)
        Me.tabCH3Scale.Controls.Add(Me.cboCH3AoutSource)
        Me.tabCH3Scale.Controls.Add(Me.Label95)
        Me.tabCH3Scale.Controls.Add(Me.Label96)
        Me.tabCH3Scale.Controls.Add(Me.Label97)
        Me.tabCH3Scale.Controls.Add(Me.txtCH3AoutOutput_2)
        Me.tabCH3Scale.Controls.Add(Me.txtCH3AoutOutput_1)
        Me.tabCH3Scale.Controls.Add(Me.txtCH3AoutDisp_2)
        Me.tabCH3Scale.Controls.Add(Me.txtCH3AoutDisp_1)
        Me.tabCH3Scale.Location = New System.Drawing.Point(4, 22)
        Me.tabCH3Scale.Name = "tabCH3Scale"
        Me.tabCH3Scale.Size = New System.Drawing.Size(272, 174)
        Me.tabCH3Scale.TabIndex = 2
        Me.tabCH3Scale.Text = "Ch 3"
        '
        'chkCh3Break
        '
        Me.chkCh3Break.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCh3Break.Location = New System.Drawing.Point(27, 147)
        Me.chkCh3Break.Name = "chkCh3Break"
        Me.chkCh3Break.Size = New System.Drawing.Size(80, 17)
        Me.chkCh3Break.TabIndex = 38
        Me.chkCh3Break.Text = "Break"
        Me.chkCh3Break.UseVisualStyleBackColor = True
        '
        'Label92
        '
        Me.Label92.AutoSize = True
        Me.Label92.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label92.Location = New System.Drawing.Point(132, 58)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(78, 13)
        Me.Label92.TabIndex = 19
        Me.Label92.Text = "Output 2 Value"
        '
        'txtCH3AoutBreak
        '
        Me.txtCH3AoutBreak.Location = New System.Drawing.Point(130, 144)
        Me.txtCH3AoutBreak.Name = "txtCH3AoutBreak"
        Me.txtCH3AoutBreak.Size = New System.Drawing.Size(80, 20)
        Me.txtCH3AoutBreak.TabIndex = 32
        '
        'Label93
        '
        Me.Label93.AutoSize = True
        Me.Label93.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label93.Location = New System.Drawing.Point(132, 13)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(78, 13)
        Me.Label93.TabIndex = 18
        Me.Label93.Text = "Output 1 Value"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(27, 117)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(41, 13)
        Me.Label39.TabIndex = 31
        Me.Label39.Text = "Source"
        '
        'Label94
        '
        Me.Label94.AutoSize = True
        Me.Label94.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label94.Location = New System.Drawing.Point(27, 58)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(80, 13)
        Me.Label94.TabIndex = 17
        Me.Label94.Text = "Display 2 Value"
        '
        'cboCH3AoutSource
        '
        Me.cboCH3AoutSource.FormattingEnabled = True
        Me.cboCH3AoutSource.Items.AddRange(New Object() {"Process Value", "Max Value", "Min Value", "Modbus Value", "Total", "Grand Total", "Set Point 1", "Set Point 2", "Set Point 3", "Set Point 4", "Set Point 5", "Set Point 6", "Set Point 7", "Set Point 8"})
        Me.cboCH3AoutSource.Location = New System.Drawing.Point(88, 114)
        Me.cboCH3AoutSource.Name = "cboCH3AoutSource"
        Me.cboCH3AoutSource.Size = New System.Drawing.Size(122, 21)
        Me.cboCH3AoutSource.TabIndex = 23
        '
        'Label95
        '
        Me.Label95.AutoSize = True
        Me.Label95.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label95.Location = New System.Drawing.Point(27, 13)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(80, 13)
        Me.Label95.TabIndex = 16
        Me.Label95.Text = "Display 1 Value"
        '
        'Label96
        '
        Me.Label96.AutoSize = True
        Me.Label96.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label96.Location = New System.Drawing.Point(222, 78)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(28, 16)
        Me.Label96.TabIndex = 15
        Me.Label96.Text = "mA"
        '
        'Label97
        '
        Me.Label97.AutoSize = True
        Me.Label97.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label97.Location = New System.Drawing.Point(222, 33)
        Me.Label97.Name = "Label97"
        Me.Label97.Size = New System.Drawing.Size(28, 16)
        Me.Label97.TabIndex = 14
        Me.Label97.Text = "mA"
        '
        'txtCH3AoutOutput_2
        '
        Me.txtCH3AoutOutput_2.Location = New System.Drawing.Point(132, 73)
        Me.txtCH3AoutOutput_2.Name = "txtCH3AoutOutput_2"
        Me.txtCH3AoutOutput_2.Size = New System.Drawing.Size(80, 20)
        Me.txtCH3AoutOutput_2.TabIndex = 13
        '
        'txtCH3AoutOutput_1
        '
        Me.txtCH3AoutOutput_1.Location = New System.Drawing.Point(132, 28)
        Me.txtCH3AoutOutput_1.Name = "txtCH3AoutOutput_1"
        Me.txtCH3AoutOutput_1.Size = New System.Drawing.Size(80, 20)
        Me.txtCH3AoutOutput_1.TabIndex = 12
        '
        'txtCH3AoutDisp_2
        '
        Me.txtCH3AoutDisp_2.Location = New System.Drawing.Point(27, 73)
        Me.txtCH3AoutDisp_2.Name = "txtCH3AoutDisp_2"
        Me.txtCH3AoutDisp_2.Size = New System.Drawing.Size(80, 20)
        Me.txtCH3AoutDisp_2.TabIndex = 11
        '
        'txtCH3AoutDisp_1
        '
        Me.txtCH3AoutDisp_1.AcceptsReturn = True
        Me.txtCH3AoutDisp_1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.txtCH3AoutDisp_1.Location = New System.Drawing.Point(27, 28)
        Me.txtCH3AoutDisp_1.Name = "txtCH3AoutDisp_1"
        Me.txtCH3AoutDisp_1.Size = New System.Drawing.Size(80, 20)
        Me.txtCH3AoutDisp_1.TabIndex = 10
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label65.Location = New System.Drawing.Point(10, 270)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(50, 13)
        Me.Label65.TabIndex = 20
        Me.Label65.Text = "U-Range"
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label66.Location = New System.Drawing.Point(158, 270)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(59, 13)
        Me.Label66.TabIndex = 19
        Me.Label66.Text = "Min Output"
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label67.Location = New System.Drawing.Point(158, 240)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(62, 13)
        Me.Label67.TabIndex = 18
        Me.Label67.Text = "Max Output"
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label68.Location = New System.Drawing.Point(10, 240)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(50, 13)
        Me.Label68.TabIndex = 16
        Me.Label68.Text = "O-Range"
        '
        'txtAoutMin
        '
        Me.txtAoutMin.Location = New System.Drawing.Point(223, 265)
        Me.txtAoutMin.Name = "txtAoutMin"
        Me.txtAoutMin.Size = New System.Drawing.Size(65, 20)
        Me.txtAoutMin.TabIndex = 13
        '
        'txtAoutMax
        '
        Me.txtAoutMax.Location = New System.Drawing.Point(223, 237)
        Me.txtAoutMax.Name = "txtAoutMax"
        Me.txtAoutMax.Size = New System.Drawing.Size(65, 20)
        Me.txtAoutMax.TabIndex = 12
        '
        'txtAoutURange
        '
        Me.txtAoutURange.Location = New System.Drawing.Point(75, 265)
        Me.txtAoutURange.Name = "txtAoutURange"
        Me.txtAoutURange.Size = New System.Drawing.Size(65, 20)
        Me.txtAoutURange.TabIndex = 11
        '
        'txtAoutORange
        '
        Me.txtAoutORange.Location = New System.Drawing.Point(75, 235)
        Me.txtAoutORange.Name = "txtAoutORange"
        Me.txtAoutORange.Size = New System.Drawing.Size(65, 20)
        Me.txtAoutORange.TabIndex = 10
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label69.Location = New System.Drawing.Point(350, 15)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(68, 13)
        Me.Label69.TabIndex = 35
        Me.Label69.Text = "User Menu"
        '
        'panUserMenu
        '
        Me.panUserMenu.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panUserMenu.Controls.Add(Me.Label196)
        Me.panUserMenu.Controls.Add(Me.panDigOut)
        Me.panUserMenu.Controls.Add(Me.Label70)
        Me.panUserMenu.Controls.Add(Me.panDigIn)
        Me.panUserMenu.Controls.Add(Me.Label205)
        Me.panUserMenu.Controls.Add(Me.panFuncKey)
        Me.panUserMenu.Location = New System.Drawing.Point(330, 25)
        Me.panUserMenu.Name = "panUserMenu"
        Me.panUserMenu.Size = New System.Drawing.Size(420, 395)
        Me.panUserMenu.TabIndex = 34
        '
        'Label196
        '
        Me.Label196.AutoSize = True
        Me.Label196.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label196.Location = New System.Drawing.Point(285, 10)
        Me.Label196.Name = "Label196"
        Me.Label196.Size = New System.Drawing.Size(91, 13)
        Me.Label196.TabIndex = 26
        Me.Label196.Text = "Digital Outputs"
        '
        'panDigOut
        '
        Me.panDigOut.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panDigOut.Location = New System.Drawing.Point(280, 20)
        Me.panDigOut.Name = "panDigOut"
        Me.panDigOut.Size = New System.Drawing.Size(125, 355)
        Me.panDigOut.TabIndex = 35
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label70.Location = New System.Drawing.Point(150, 10)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(82, 13)
        Me.Label70.TabIndex = 36
        Me.Label70.Text = "Digital Inputs"
        '
        'panDigIn
        '
        Me.panDigIn.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panDigIn.Location = New System.Drawing.Point(145, 20)
        Me.panDigIn.Name = "panDigIn"
        Me.panDigIn.Size = New System.Drawing.Size(125, 355)
        Me.panDigIn.TabIndex = 37
        '
        'Label205
        '
        Me.Label205.AutoSize = True
        Me.Label205.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label205.Location = New System.Drawing.Point(15, 10)
        Me.Label205.Name = "Label205"
        Me.Label205.Size = New System.Drawing.Size(87, 13)
        Me.Label205.TabIndex = 24
        Me.Label205.Text = "Function Keys"
        '
        'panFuncKey
        '
        Me.panFuncKey.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panFuncKey.Location = New System.Drawing.Point(10, 20)
        Me.panFuncKey.Name = "panFuncKey"
        Me.panFuncKey.Size = New System.Drawing.Size(125, 150)
        Me.panFuncKey.TabIndex = 23
        '
        'tabAdvFeatures_1
        '
        Me.tabAdvFeatures_1.BackColor = System.Drawing.SystemColors.Control
        Me.tabAdvFeatures_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tabAdvFeatures_1.Controls.Add(Me.lblAdvSetup1)
        Me.tabAdvFeatures_1.Controls.Add(Me.panUser)
        Me.tabAdvFeatures_1.Location = New System.Drawing.Point(4, 22)
        Me.tabAdvFeatures_1.Name = "tabAdvFeatures_1"
        Me.tabAdvFeatures_1.Size = New System.Drawing.Size(787, 464)
        Me.tabAdvFeatures_1.TabIndex = 4
        Me.tabAdvFeatures_1.Text = "Advanced Features 1"
        '
        'lblAdvSetup1
        '
        Me.lblAdvSetup1.AutoSize = True
        Me.lblAdvSetup1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdvSetup1.Location = New System.Drawing.Point(35, 9)
        Me.lblAdvSetup1.Name = "lblAdvSetup1"
        Me.lblAdvSetup1.Size = New System.Drawing.Size(124, 16)
        Me.lblAdvSetup1.TabIndex = 13
        Me.lblAdvSetup1.Text = "PDxxx User Input"
        '
        'panUser
        '
        Me.panUser.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panUser.Controls.Add(Me.Panel1)
        Me.panUser.Controls.Add(Me.tabGenSettings)
        Me.panUser.Controls.Add(Me.tabMath)
        Me.panUser.Controls.Add(Me.tabAdvancedSetup)
        Me.panUser.Location = New System.Drawing.Point(20, 20)
        Me.panUser.Name = "panUser"
        Me.panUser.Size = New System.Drawing.Size(745, 435)
        Me.panUser.TabIndex = 12
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label63)
        Me.Panel1.Controls.Add(Me.cboRounding)
        Me.Panel1.Controls.Add(Me.lblRounding)
        Me.Panel1.Location = New System.Drawing.Point(22, 21)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(200, 192)
        Me.Panel1.TabIndex = 44
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label63.Location = New System.Drawing.Point(49, 10)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(101, 13)
        Me.Label63.TabIndex = 45
        Me.Label63.Text = "General Settings"
        '
        'cboRounding
        '
        Me.cboRounding.FormattingEnabled = True
        Me.cboRounding.Items.AddRange(New Object() {"1", "2", "5", "10", "20", "50", "100"})
        Me.cboRounding.Location = New System.Drawing.Point(96, 38)
        Me.cboRounding.Name = "cboRounding"
        Me.cboRounding.Size = New System.Drawing.Size(74, 21)
        Me.cboRounding.TabIndex = 0
        '
        'lblRounding
        '
        Me.lblRounding.AutoSize = True
        Me.lblRounding.Location = New System.Drawing.Point(25, 41)
        Me.lblRounding.Name = "lblRounding"
        Me.lblRounding.Size = New System.Drawing.Size(53, 13)
        Me.lblRounding.TabIndex = 34
        Me.lblRounding.Text = "Rounding"
        '
        'tabGenSettings
        '
        Me.tabGenSettings.Controls.Add(Me.tabPV1GenSet)
        Me.tabGenSettings.Controls.Add(Me.tabPV_2GenSet)
        Me.tabGenSettings.Controls.Add(Me.tabCHAGenSet)
        Me.tabGenSettings.Controls.Add(Me.tabCHBGenSet)
        Me.tabGenSettings.Location = New System.Drawing.Point(495, 253)
        Me.tabGenSettings.Multiline = True
        Me.tabGenSettings.Name = "tabGenSettings"
        Me.tabGenSettings.Padding = New System.Drawing.Point(12, 3)
        Me.tabGenSettings.SelectedIndex = 0
        Me.tabGenSettings.Size = New System.Drawing.Size(224, 170)
        Me.tabGenSettings.TabIndex = 37
        '
        'tabPV1GenSet
        '
        Me.tabPV1GenSet.BackColor = System.Drawing.SystemColors.Control
        Me.tabPV1GenSet.Location = New System.Drawing.Point(4, 22)
        Me.tabPV1GenSet.Name = "tabPV1GenSet"
        Me.tabPV1GenSet.Size = New System.Drawing.Size(216, 144)
        Me.tabPV1GenSet.TabIndex = 2
        Me.tabPV1GenSet.Text = "PV 1"
        '
        'tabPV_2GenSet
        '
        Me.tabPV_2GenSet.BackColor = System.Drawing.SystemColors.Control
        Me.tabPV_2GenSet.Location = New System.Drawing.Point(4, 22)
        Me.tabPV_2GenSet.Name = "tabPV_2GenSet"
        Me.tabPV_2GenSet.Size = New System.Drawing.Size(216, 144)
        Me.tabPV_2GenSet.TabIndex = 3
        Me.tabPV_2GenSet.Text = "PV 2"
        '
        'tabCHAGenSet
        '
        Me.tabCHAGenSet.BackColor = System.Drawing.SystemColors.Control
        Me.tabCHAGenSet.Controls.Add(Me.radHighSpeed)
        Me.tabCHAGenSet.Controls.Add(Me.lblHighGate)
        Me.tabCHAGenSet.Controls.Add(Me.txtHighGate)
        Me.tabCHAGenSet.Controls.Add(Me.lblLowGate)
        Me.tabCHAGenSet.Controls.Add(Me.txtLowGate)
        Me.tabCHAGenSet.Location = New System.Drawing.Point(4, 22)
        Me.tabCHAGenSet.Name = "tabCHAGenSet"
        Me.tabCHAGenSet.Padding = New System.Windows.Forms.Padding(3)
        Me.tabCHAGenSet.Size = New System.Drawing.Size(216, 144)
        Me.tabCHAGenSet.TabIndex = 0
        Me.tabCHAGenSet.Text = "Ch A"
        '
        'radHighSpeed
        '
        Me.radHighSpeed.AutoCheck = False
        Me.radHighSpeed.AutoSize = True
        Me.radHighSpeed.Location = New System.Drawing.Point(13, 153)
        Me.radHighSpeed.Name = "radHighSpeed"
        Me.radHighSpeed.Size = New System.Drawing.Size(81, 17)
        Me.radHighSpeed.TabIndex = 48
        Me.radHighSpeed.TabStop = True
        Me.radHighSpeed.Text = "High Speed"
        Me.radHighSpeed.UseVisualStyleBackColor = True
        '
        'lblHighGate
        '
        Me.lblHighGate.AutoSize = True
        Me.lblHighGate.Enabled = False
        Me.lblHighGate.Location = New System.Drawing.Point(15, 214)
        Me.lblHighGate.Name = "lblHighGate"
        Me.lblHighGate.Size = New System.Drawing.Size(55, 13)
        Me.lblHighGate.TabIndex = 44
        Me.lblHighGate.Text = "High Gate"
        Me.lblHighGate.Visible = False
        '
        'txtHighGate
        '
        Me.txtHighGate.Enabled = False
        Me.txtHighGate.Location = New System.Drawing.Point(15, 229)
        Me.txtHighGate.Name = "txtHighGate"
        Me.txtHighGate.Size = New System.Drawing.Size(75, 20)
        Me.txtHighGate.TabIndex = 43
        Me.txtHighGate.Visible = False
        '
        'lblLowGate
        '
        Me.lblLowGate.AutoSize = True
        Me.lblLowGate.Enabled = False
        Me.lblLowGate.Location = New System.Drawing.Point(11, 173)
        Me.lblLowGate.Name = "lblLowGate"
        Me.lblLowGate.Size = New System.Drawing.Size(53, 13)
        Me.lblLowGate.TabIndex = 42
        Me.lblLowGate.Text = "Low Gate"
        Me.lblLowGate.Visible = False
        '
        'txtLowGate
        '
        Me.txtLowGate.Enabled = False
        Me.txtLowGate.Location = New System.Drawing.Point(15, 188)
        Me.txtLowGate.Name = "txtLowGate"
        Me.txtLowGate.Size = New System.Drawing.Size(75, 20)
        Me.txtLowGate.TabIndex = 41
        Me.txtLowGate.Visible = False
        '
        'tabCHBGenSet
        '
        Me.tabCHBGenSet.BackColor = System.Drawing.SystemColors.Control
        Me.tabCHBGenSet.Location = New System.Drawing.Point(4, 22)
        Me.tabCHBGenSet.Name = "tabCHBGenSet"
        Me.tabCHBGenSet.Padding = New System.Windows.Forms.Padding(3)
        Me.tabCHBGenSet.Size = New System.Drawing.Size(216, 144)
        Me.tabCHBGenSet.TabIndex = 1
        Me.tabCHBGenSet.Text = "Ch B"
        '
        'tabMath
        '
        Me.tabMath.Controls.Add(Me.TabMath_1)
        Me.tabMath.Controls.Add(Me.tabMath_2)
        Me.tabMath.Controls.Add(Me.tabMath_3)
        Me.tabMath.Controls.Add(Me.tabMath_4)
        Me.tabMath.Location = New System.Drawing.Point(303, 21)
        Me.tabMath.Multiline = True
        Me.tabMath.Name = "tabMath"
        Me.tabMath.Padding = New System.Drawing.Point(10, 3)
        Me.tabMath.SelectedIndex = 0
        Me.tabMath.Size = New System.Drawing.Size(416, 192)
        Me.tabMath.TabIndex = 39
        '
        'TabMath_1
        '
        Me.TabMath_1.BackColor = System.Drawing.SystemColors.Control
        Me.TabMath_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabMath_1.Location = New System.Drawing.Point(4, 22)
        Me.TabMath_1.Name = "TabMath_1"
        Me.TabMath_1.Size = New System.Drawing.Size(408, 166)
        Me.TabMath_1.TabIndex = 2
        Me.TabMath_1.Text = "Math 1"
        '
        'tabMath_2
        '
        Me.tabMath_2.BackColor = System.Drawing.SystemColors.Control
        Me.tabMath_2.Location = New System.Drawing.Point(4, 22)
        Me.tabMath_2.Name = "tabMath_2"
        Me.tabMath_2.Size = New System.Drawing.Size(408, 166)
        Me.tabMath_2.TabIndex = 3
        Me.tabMath_2.Text = "Math 2"
        '
        'tabMath_3
        '
        Me.tabMath_3.BackColor = System.Drawing.SystemColors.Control
        Me.tabMath_3.Location = New System.Drawing.Point(4, 22)
        Me.tabMath_3.Name = "tabMath_3"
        Me.tabMath_3.Padding = New System.Windows.Forms.Padding(3)
        Me.tabMath_3.Size = New System.Drawing.Size(408, 166)
        Me.tabMath_3.TabIndex = 0
        Me.tabMath_3.Text = "Math 3"
        '
        'tabMath_4
        '
        Me.tabMath_4.BackColor = System.Drawing.SystemColors.Control
        Me.tabMath_4.Location = New System.Drawing.Point(4, 22)
        Me.tabMath_4.Name = "tabMath_4"
        Me.tabMath_4.Padding = New System.Windows.Forms.Padding(3)
        Me.tabMath_4.Size = New System.Drawing.Size(408, 166)
        Me.tabMath_4.TabIndex = 1
        Me.tabMath_4.Text = "Math 4"
        '
        'tabAdvancedSetup
        '
        Me.tabAdvancedSetup.Controls.Add(Me.tabPVF1)
        Me.tabAdvancedSetup.Controls.Add(Me.tabPVF2)
        Me.tabAdvancedSetup.Controls.Add(Me.tabPVF3)
        Me.tabAdvancedSetup.Controls.Add(Me.tabPVF4)
        Me.tabAdvancedSetup.Controls.Add(Me.tabPVF5)
        Me.tabAdvancedSetup.Controls.Add(Me.tabPVF6)
        Me.tabAdvancedSetup.Controls.Add(Me.tabPVF7)
        Me.tabAdvancedSetup.Controls.Add(Me.tabPVF8)
        Me.tabAdvancedSetup.Controls.Add(Me.tabPVF9)
        Me.tabAdvancedSetup.Controls.Add(Me.tabPVF10)
        Me.tabAdvancedSetup.Controls.Add(Me.tabPVF11)
        Me.tabAdvancedSetup.Controls.Add(Me.tabPVF12)
        Me.tabAdvancedSetup.Controls.Add(Me.tabPVF13)
        Me.tabAdvancedSetup.Controls.Add(Me.tabPVF14)
        Me.tabAdvancedSetup.Controls.Add(Me.tabPVF15)
        Me.tabAdvancedSetup.Controls.Add(Me.tabPVF16)
        Me.tabAdvancedSetup.Controls.Add(Me.tabMathF1)
        Me.tabAdvancedSetup.Controls.Add(Me.tabMathF2)
        Me.tabAdvancedSetup.Controls.Add(Me.tabMathF3)
        Me.tabAdvancedSetup.Controls.Add(Me.tabMathF4)
        Me.tabAdvancedSetup.Location = New System.Drawing.Point(22, 235)
        Me.tabAdvancedSetup.Multiline = True
        Me.tabAdvancedSetup.Name = "tabAdvancedSetup"
        Me.tabAdvancedSetup.SelectedIndex = 0
        Me.tabAdvancedSetup.Size = New System.Drawing.Size(439, 188)
        Me.tabAdvancedSetup.TabIndex = 38
        '
        'tabPVF1
        '
        Me.tabPVF1.BackColor = System.Drawing.SystemColors.Control
        Me.tabPVF1.Location = New System.Drawing.Point(4, 40)
        Me.tabPVF1.Name = "tabPVF1"
        Me.tabPVF1.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPVF1.Size = New System.Drawing.Size(431, 144)
        Me.tabPVF1.TabIndex = 0
        Me.tabPVF1.Text = "PV 1"
        '
        'tabPVF2
        '
        Me.tabPVF2.BackColor = System.Drawing.SystemColors.Control
        Me.tabPVF2.Location = New System.Drawing.Point(4, 40)
        Me.tabPVF2.Name = "tabPVF2"
        Me.tabPVF2.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPVF2.Size = New System.Drawing.Size(431, 144)
        Me.tabPVF2.TabIndex = 1
        Me.tabPVF2.Text = "PV 2"
        '
        'tabPVF3
        '
        Me.tabPVF3.BackColor = System.Drawing.SystemColors.Control
        Me.tabPVF3.Location = New System.Drawing.Point(4, 40)
        Me.tabPVF3.Name = "tabPVF3"
        Me.tabPVF3.Size = New System.Drawing.Size(431, 144)
        Me.tabPVF3.TabIndex = 2
        Me.tabPVF3.Text = "PV 3"
        '
        'tabPVF4
        '
        Me.tabPVF4.BackColor = System.Drawing.SystemColors.Control
        Me.tabPVF4.Location = New System.Drawing.Point(4, 40)
        Me.tabPVF4.Name = "tabPVF4"
        Me.tabPVF4.Size = New System.Drawing.Size(431, 144)
        Me.tabPVF4.TabIndex = 3
        Me.tabPVF4.Text = "PV 4"
        '
        'tabPVF5
        '
        Me.tabPVF5.BackColor = System.Drawing.SystemColors.Control
        Me.tabPVF5.Location = New System.Drawing.Point(4, 40)
        Me.tabPVF5.Name = "tabPVF5"
        Me.tabPVF5.Size = New System.Drawing.Size(431, 144)
        Me.tabPVF5.TabIndex = 4
        Me.tabPVF5.Text = "PV 5"
        '
        'tabPVF6
        '
        Me.tabPVF6.BackColor = System.Drawing.SystemColors.Control
        Me.tabPVF6.Location = New System.Drawing.Point(4, 40)
        Me.tabPVF6.Name = "tabPVF6"
        Me.tabPVF6.Size = New System.Drawing.Size(431, 144)
        Me.tabPVF6.TabIndex = 5
        Me.tabPVF6.Text = "PV 6"
        '
        'tabPVF7
        '
        Me.tabPVF7.BackColor = System.Drawing.SystemColors.Control
        Me.tabPVF7.Location = New System.Drawing.Point(4, 40)
        Me.tabPVF7.Name = "tabPVF7"
        Me.tabPVF7.Size = New System.Drawing.Size(431, 144)
        Me.tabPVF7.TabIndex = 6
        Me.tabPVF7.Text = "PV 7"
        '
        'tabPVF8
        '
        Me.tabPVF8.BackColor = System.Drawing.SystemColors.Control
        Me.tabPVF8.Location = New System.Drawing.Point(4, 40)
        Me.tabPVF8.Name = "tabPVF8"
        Me.tabPVF8.Size = New System.Drawing.Size(431, 144)
        Me.tabPVF8.TabIndex = 7
        Me.tabPVF8.Text = "PV 8"
        '
        'tabPVF9
        '
        Me.tabPVF9.BackColor = System.Drawing.SystemColors.Control
        Me.tabPVF9.Location = New System.Drawing.Point(4, 40)
        Me.tabPVF9.Name = "tabPVF9"
        Me.tabPVF9.Size = New System.Drawing.Size(431, 144)
        Me.tabPVF9.TabIndex = 8
        Me.tabPVF9.Text = "PV 9"
        '
        'tabPVF10
        '
        Me.tabPVF10.BackColor = System.Drawing.SystemColors.Control
        Me.tabPVF10.Location = New System.Drawing.Point(4, 40)
        Me.tabPVF10.Name = "tabPVF10"
        Me.tabPVF10.Size = New System.Drawing.Size(431, 144)
        Me.tabPVF10.TabIndex = 9
        Me.tabPVF10.Text = "PV 10"
        '
        'tabPVF11
        '
        Me.tabPVF11.BackColor = System.Drawing.SystemColors.Control
        Me.tabPVF11.Location = New System.Drawing.Point(4, 40)
        Me.tabPVF11.Name = "tabPVF11"
        Me.tabPVF11.Size = New System.Drawing.Size(431, 144)
        Me.tabPVF11.TabIndex = 10
        Me.tabPVF11.Text = "PV 11"
        '
        'tabPVF12
        '
        Me.tabPVF12.BackColor = System.Drawing.SystemColors.Control
        Me.tabPVF12.Location = New System.Drawing.Point(4, 40)
        Me.tabPVF12.Name = "tabPVF12"
        Me.tabPVF12.Size = New System.Drawing.Size(431, 144)
        Me.tabPVF12.TabIndex = 11
        Me.tabPVF12.Text = "PV 12"
        '
        'tabPVF13
        '
        Me.tabPVF13.BackColor = System.Drawing.SystemColors.Control
        Me.tabPVF13.Location = New System.Drawing.Point(4, 40)
        Me.tabPVF13.Name = "tabPVF13"
        Me.tabPVF13.Size = New System.Drawing.Size(431, 144)
        Me.tabPVF13.TabIndex = 12
        Me.tabPVF13.Text = "PV 13"
        '
        'tabPVF14
        '
        Me.tabPVF14.BackColor = System.Drawing.SystemColors.Control
        Me.tabPVF14.Location = New System.Drawing.Point(4, 40)
        Me.tabPVF14.Name = "tabPVF14"
        Me.tabPVF14.Size = New System.Drawing.Size(431, 144)
        Me.tabPVF14.TabIndex = 13
        Me.tabPVF14.Text = "PV 14"
        '
        'tabPVF15
        '
        Me.tabPVF15.BackColor = System.Drawing.SystemColors.Control
        Me.tabPVF15.Location = New System.Drawing.Point(4, 40)
        Me.tabPVF15.Name = "tabPVF15"
        Me.tabPVF15.Size = New System.Drawing.Size(431, 144)
        Me.tabPVF15.TabIndex = 14
        Me.tabPVF15.Text = "PV 15"
        '
        'tabPVF16
        '
        Me.tabPVF16.BackColor = System.Drawing.SystemColors.Control
        Me.tabPVF16.Location = New System.Drawing.Point(4, 40)
        Me.tabPVF16.Name = "tabPVF16"
        Me.tabPVF16.Size = New System.Drawing.Size(431, 144)
        Me.tabPVF16.TabIndex = 15
        Me.tabPVF16.Text = "PV 16"
        '
        'tabMathF1
        '
        Me.tabMathF1.BackColor = System.Drawing.SystemColors.Control
        Me.tabMathF1.Location = New System.Drawing.Point(4, 40)
        Me.tabMathF1.Name = "tabMathF1"
        Me.tabMathF1.Size = New System.Drawing.Size(431, 144)
        Me.tabMathF1.TabIndex = 16
        Me.tabMathF1.Text = "Math 1"
        '
        'tabMathF2
        '
        Me.tabMathF2.BackColor = System.Drawing.SystemColors.Control
        Me.tabMathF2.Location = New System.Drawing.Point(4, 40)
        Me.tabMathF2.Name = "tabMathF2"
        Me.tabMathF2.Size = New System.Drawing.Size(431, 144)
        Me.tabMathF2.TabIndex = 17
        Me.tabMathF2.Text = "Math 2"
        '
        'tabMathF3
        '
        Me.tabMathF3.BackColor = System.Drawing.SystemColors.Control
        Me.tabMathF3.Location = New System.Drawing.Point(4, 40)
        Me.tabMathF3.Name = "tabMathF3"
        Me.tabMathF3.Size = New System.Drawing.Size(431, 144)
        Me.tabMathF3.TabIndex = 18
        Me.tabMathF3.Text = "Math 3"
        '
        'tabMathF4
        '
        Me.tabMathF4.BackColor = System.Drawing.SystemColors.Control
        Me.tabMathF4.Location = New System.Drawing.Point(4, 40)
        Me.tabMathF4.Name = "tabMathF4"
        Me.tabMathF4.Size = New System.Drawing.Size(431, 144)
        Me.tabMathF4.TabIndex = 19
        Me.tabMathF4.Text = "Math4"
        '
        'lblRelayTab
        '
        Me.lblRelayTab.BackColor = System.Drawing.SystemColors.Control
        Me.lblRelayTab.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRelayTab.Controls.Add(Me.tabRelays)
        Me.lblRelayTab.Location = New System.Drawing.Point(4, 22)
        Me.lblRelayTab.Name = "lblRelayTab"
        Me.lblRelayTab.Padding = New System.Windows.Forms.Padding(3)
        Me.lblRelayTab.Size = New System.Drawing.Size(787, 464)
        Me.lblRelayTab.TabIndex = 2
        Me.lblRelayTab.Text = "Relays"
        '
        'tabRelays
        '
        Me.tabRelays.Controls.Add(Me.Relays_1_4)
        Me.tabRelays.Controls.Add(Me.Relays_5_8)
        Me.tabRelays.Location = New System.Drawing.Point(20, 10)
        Me.tabRelays.Name = "tabRelays"
        Me.tabRelays.SelectedIndex = 0
        Me.tabRelays.Size = New System.Drawing.Size(750, 445)
        Me.tabRelays.TabIndex = 12
        '
        'Relays_1_4
        '
        Me.Relays_1_4.BackColor = System.Drawing.SystemColors.Control
        Me.Relays_1_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Relays_1_4.Location = New System.Drawing.Point(4, 22)
        Me.Relays_1_4.Name = "Relays_1_4"
        Me.Relays_1_4.Padding = New System.Windows.Forms.Padding(3)
        Me.Relays_1_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Relays_1_4.Size = New System.Drawing.Size(742, 419)
        Me.Relays_1_4.TabIndex = 0
        Me.Relays_1_4.Text = "Relay 1 - 4 Setup"
        '
        'Relays_5_8
        '
        Me.Relays_5_8.BackColor = System.Drawing.SystemColors.Control
        Me.Relays_5_8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Relays_5_8.Location = New System.Drawing.Point(4, 22)
        Me.Relays_5_8.Name = "Relays_5_8"
        Me.Relays_5_8.Padding = New System.Windows.Forms.Padding(3)
        Me.Relays_5_8.Size = New System.Drawing.Size(742, 419)
        Me.Relays_5_8.TabIndex = 1
        Me.Relays_5_8.Text = "Relay 5 - 8 Setup"
        '
        'Setup_2
        '
        Me.Setup_2.BackColor = System.Drawing.SystemColors.Control
        Me.Setup_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Setup_2.Controls.Add(Me.lblSetup2)
        Me.Setup_2.Controls.Add(Me.panSetup2)
        Me.Setup_2.Location = New System.Drawing.Point(4, 22)
        Me.Setup_2.Name = "Setup_2"
        Me.Setup_2.Padding = New System.Windows.Forms.Padding(3)
        Me.Setup_2.Size = New System.Drawing.Size(787, 464)
        Me.Setup_2.TabIndex = 0
        Me.Setup_2.Text = "Setup 2"
        '
        'lblSetup2
        '
        Me.lblSetup2.AutoSize = True
        Me.lblSetup2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSetup2.Location = New System.Drawing.Point(31, 6)
        Me.lblSetup2.Name = "lblSetup2"
        Me.lblSetup2.Size = New System.Drawing.Size(94, 16)
        Me.lblSetup2.TabIndex = 7
        Me.lblSetup2.Text = "PDxxx Setup"
        '
        'panSetup2
        '
        Me.panSetup2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panSetup2.Controls.Add(Me.lblInfo)
        Me.panSetup2.Controls.Add(Me.panManRelay)
        Me.panSetup2.Controls.Add(Me.panManControl)
        Me.panSetup2.Controls.Add(Me.Label20)
        Me.panSetup2.Controls.Add(Me.panDisplay)
        Me.panSetup2.Controls.Add(Me.panInfo)
        Me.panSetup2.Location = New System.Drawing.Point(20, 20)
        Me.panSetup2.Name = "panSetup2"
        Me.panSetup2.Size = New System.Drawing.Size(745, 435)
        Me.panSetup2.TabIndex = 6
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfo.Location = New System.Drawing.Point(24, 282)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(70, 13)
        Me.lblInfo.TabIndex = 34
        Me.lblInfo.Text = "Information"
        '
        'panManRelay
        '
        Me.panManRelay.AutoSize = True
        Me.panManRelay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panManRelay.Location = New System.Drawing.Point(510, 15)
        Me.panManRelay.Name = "panManRelay"
        Me.panManRelay.Size = New System.Drawing.Size(127, 13)
        Me.panManRelay.TabIndex = 19
        Me.panManRelay.Text = "Manual Control Menu"
        '
        'panManControl
        '
        Me.panManControl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panManControl.Controls.Add(Me.butForceAuto)
        Me.panManControl.Controls.Add(Me.butForceManual)
        Me.panManControl.Controls.Add(Me.Label16)
        Me.panManControl.Controls.Add(Me.panManRelays)
        Me.panManControl.Controls.Add(Me.Label29)
        Me.panManControl.Controls.Add(Me.panManAout)
        Me.panManControl.Location = New System.Drawing.Point(500, 25)
        Me.panManControl.Name = "panManControl"
        Me.panManControl.Size = New System.Drawing.Size(215, 385)
        Me.panManControl.TabIndex = 25
        '
        'butForceAuto
        '
        Me.butForceAuto.Location = New System.Drawing.Point(41, 350)
        Me.butForceAuto.Name = "butForceAuto"
        Me.butForceAuto.Size = New System.Drawing.Size(55, 23)
        Me.butForceAuto.TabIndex = 34
        Me.butForceAuto.Text = "Auto"
        Me.butForceAuto.UseVisualStyleBackColor = True
        '
        'butForceManual
        '
        Me.butForceManual.Location = New System.Drawing.Point(116, 350)
        Me.butForceManual.Name = "butForceManual"
        Me.butForceManual.Size = New System.Drawing.Size(55, 23)
        Me.butForceManual.TabIndex = 35
        Me.butForceManual.Text = "Force"
        Me.butForceManual.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(20, 75)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(157, 13)
        Me.Label16.TabIndex = 33
        Me.Label16.Text = "Relay and Digital Out Test"
        '
        'panManRelays
        '
        Me.panManRelays.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panManRelays.Location = New System.Drawing.Point(15, 85)
        Me.panManRelays.Name = "panManRelays"
        Me.panManRelays.Size = New System.Drawing.Size(180, 255)
        Me.panManRelays.TabIndex = 32
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(20, 10)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(74, 13)
        Me.Label29.TabIndex = 31
        Me.Label29.Text = "Output Test"
        '
        'panManAout
        '
        Me.panManAout.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panManAout.Controls.Add(Me.lblAoutMan)
        Me.panManAout.Controls.Add(Me.Label177)
        Me.panManAout.Controls.Add(Me.txtManAout)
        Me.panManAout.Location = New System.Drawing.Point(15, 20)
        Me.panManAout.Name = "panManAout"
        Me.panManAout.Size = New System.Drawing.Size(180, 50)
        Me.panManAout.TabIndex = 30
        '
        'lblAoutMan
        '
        Me.lblAoutMan.AutoSize = True
        Me.lblAoutMan.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAoutMan.Location = New System.Drawing.Point(10, 20)
        Me.lblAoutMan.Name = "lblAoutMan"
        Me.lblAoutMan.Size = New System.Drawing.Size(75, 13)
        Me.lblAoutMan.TabIndex = 22
        Me.lblAoutMan.Text = "Analog Output"
        '
        'Label177
        '
        Me.Label177.AutoSize = True
        Me.Label177.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label177.Location = New System.Drawing.Point(150, 20)
        Me.Label177.Name = "Label177"
        Me.Label177.Size = New System.Drawing.Size(22, 13)
        Me.Label177.TabIndex = 21
        Me.Label177.Text = "mA"
        '
        'txtManAout
        '
        Me.txtManAout.Location = New System.Drawing.Point(95, 15)
        Me.txtManAout.Name = "txtManAout"
        Me.txtManAout.Size = New System.Drawing.Size(50, 20)
        Me.txtManAout.TabIndex = 20
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(24, 15)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(48, 13)
        Me.Label20.TabIndex = 7
        Me.Label20.Text = "Display"
        '
        'panDisplay
        '
        Me.panDisplay.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panDisplay.Controls.Add(Me.lblMainDispList)
        Me.panDisplay.Controls.Add(Me.lblSmallDispList)
        Me.panDisplay.Controls.Add(Me.lblDisplayIntensity)
        Me.panDisplay.Controls.Add(Me.Label22)
        Me.panDisplay.Controls.Add(Me.Label21)
        Me.panDisplay.Controls.Add(Me.cboDisplayIntensity)
        Me.panDisplay.Controls.Add(Me.cboSmallDisplay)
        Me.panDisplay.Controls.Add(Me.cboMainDisplay)
        Me.panDisplay.Location = New System.Drawing.Point(13, 25)
        Me.panDisplay.Name = "panDisplay"
        Me.panDisplay.Size = New System.Drawing.Size(462, 221)
        Me.panDisplay.TabIndex = 6
        '
        'lblMainDispList
        '
        Me.lblMainDispList.AutoSize = True
        Me.lblMainDispList.Location = New System.Drawing.Point(21, 56)
        Me.lblMainDispList.Name = "lblMainDispList"
        Me.lblMainDispList.Size = New System.Drawing.Size(37, 13)
        Me.lblMainDispList.TabIndex = 37
        Me.lblMainDispList.Text = "PVList"
        '
        'lblSmallDispList
        '
        Me.lblSmallDispList.AutoSize = True
        Me.lblSmallDispList.Location = New System.Drawing.Point(21, 141)
        Me.lblSmallDispList.Name = "lblSmallDispList"
        Me.lblSmallDispList.Size = New System.Drawing.Size(37, 13)
        Me.lblSmallDispList.TabIndex = 10
        Me.lblSmallDispList.Text = "PVList"
        '
        'lblDisplayIntensity
        '
        Me.lblDisplayIntensity.AutoSize = True
        Me.lblDisplayIntensity.Location = New System.Drawing.Point(16, 187)
        Me.lblDisplayIntensity.Name = "lblDisplayIntensity"
        Me.lblDisplayIntensity.Size = New System.Drawing.Size(83, 13)
        Me.lblDisplayIntensity.TabIndex = 7
        Me.lblDisplayIntensity.Text = "Display Intensity"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(18, 103)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(69, 13)
        Me.Label22.TabIndex = 5
        Me.Label22.Text = "Small Display"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(20, 18)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(67, 13)
        Me.Label21.TabIndex = 4
        Me.Label21.Text = "Main Display"
        '
        'cboDisplayIntensity
        '
        Me.cboDisplayIntensity.FormattingEnabled = True
        Me.cboDisplayIntensity.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8"})
        Me.cboDisplayIntensity.Location = New System.Drawing.Point(105, 184)
        Me.cboDisplayIntensity.Name = "cboDisplayIntensity"
        Me.cboDisplayIntensity.Size = New System.Drawing.Size(80, 21)
        Me.cboDisplayIntensity.TabIndex = 3
        '
        'cboSmallDisplay
        '
        Me.cboSmallDisplay.FormattingEnabled = True
        Me.cboSmallDisplay.Items.AddRange(New Object() {"None"})
        Me.cboSmallDisplay.Location = New System.Drawing.Point(102, 100)
        Me.cboSmallDisplay.Name = "cboSmallDisplay"
        Me.cboSmallDisplay.Size = New System.Drawing.Size(120, 21)
        Me.cboSmallDisplay.TabIndex = 1
        '
        'cboMainDisplay
        '
        Me.cboMainDisplay.FormattingEnabled = True
        Me.cboMainDisplay.Items.AddRange(New Object() {"None"})
        Me.cboMainDisplay.Location = New System.Drawing.Point(102, 15)
        Me.cboMainDisplay.Name = "cboMainDisplay"
        Me.cboMainDisplay.Size = New System.Drawing.Size(120, 21)
        Me.cboMainDisplay.TabIndex = 0
        '
        'panInfo
        '
        Me.panInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panInfo.Controls.Add(Me.txtSfwrID)
        Me.panInfo.Controls.Add(Me.Label25)
        Me.panInfo.Controls.Add(Me.txtSerNum)
        Me.panInfo.Controls.Add(Me.Label26)
        Me.panInfo.Controls.Add(Me.txtSfwrRev)
        Me.panInfo.Location = New System.Drawing.Point(13, 292)
        Me.panInfo.Name = "panInfo"
        Me.panInfo.Size = New System.Drawing.Size(462, 75)
        Me.panInfo.TabIndex = 33
        '
        'txtSfwrID
        '
        Me.txtSfwrID.Location = New System.Drawing.Point(120, 80)
        Me.txtSfwrID.Name = "txtSfwrID"
        Me.txtSfwrID.ReadOnly = True
        Me.txtSfwrID.Size = New System.Drawing.Size(110, 20)
        Me.txtSfwrID.TabIndex = 23
        Me.txtSfwrID.Visible = False
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(15, 65)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(73, 13)
        Me.Label25.TabIndex = 22
        Me.Label25.Text = "Serial Number"
        Me.Label25.Visible = False
        '
        'txtSerNum
        '
        Me.txtSerNum.Location = New System.Drawing.Point(100, 60)
        Me.txtSerNum.Name = "txtSerNum"
        Me.txtSerNum.ReadOnly = True
        Me.txtSerNum.Size = New System.Drawing.Size(150, 20)
        Me.txtSerNum.TabIndex = 21
        Me.txtSerNum.Text = "ABCDEFGGGGGGGGGH"
        Me.txtSerNum.Visible = False
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(15, 25)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(93, 13)
        Me.Label26.TabIndex = 20
        Me.Label26.Text = "Firmware Revision"
        '
        'txtSfwrRev
        '
        Me.txtSfwrRev.Location = New System.Drawing.Point(145, 20)
        Me.txtSfwrRev.Name = "txtSfwrRev"
        Me.txtSfwrRev.ReadOnly = True
        Me.txtSfwrRev.Size = New System.Drawing.Size(105, 20)
        Me.txtSfwrRev.TabIndex = 0
        '
        'Setup_1
        '
        Me.Setup_1.BackColor = System.Drawing.SystemColors.Control
        Me.Setup_1.Controls.Add(Me.lblSetup1)
        Me.Setup_1.Controls.Add(Me.panSetup1)
        Me.Setup_1.Location = New System.Drawing.Point(4, 22)
        Me.Setup_1.Name = "Setup_1"
        Me.Setup_1.Size = New System.Drawing.Size(787, 464)
        Me.Setup_1.TabIndex = 6
        Me.Setup_1.Text = "Setup 1"
        '
        'lblSetup1
        '
        Me.lblSetup1.AutoSize = True
        Me.lblSetup1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSetup1.Location = New System.Drawing.Point(31, 6)
        Me.lblSetup1.Name = "lblSetup1"
        Me.lblSetup1.Size = New System.Drawing.Size(94, 16)
        Me.lblSetup1.TabIndex = 12
        Me.lblSetup1.Text = "PDxxx Setup"
        '
        'panSetup1
        '
        Me.panSetup1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panSetup1.Controls.Add(Me.tabSetup)
        Me.panSetup1.Location = New System.Drawing.Point(20, 20)
        Me.panSetup1.Name = "panSetup1"
        Me.panSetup1.Size = New System.Drawing.Size(745, 435)
        Me.panSetup1.TabIndex = 11
        '
        'tabSetup
        '
        Me.tabSetup.Controls.Add(Me.tabSetupPV1)
        Me.tabSetup.Controls.Add(Me.tabSetupPV2)
        Me.tabSetup.Controls.Add(Me.tabSetupPV3)
        Me.tabSetup.Controls.Add(Me.tabSetupPV4)
        Me.tabSetup.Controls.Add(Me.tabSetupPV5)
        Me.tabSetup.Controls.Add(Me.tabSetupPV6)
        Me.tabSetup.Controls.Add(Me.tabSetupPV7)
        Me.tabSetup.Controls.Add(Me.tabSetupPV8)
        Me.tabSetup.Controls.Add(Me.tabSetupPV9)
        Me.tabSetup.Controls.Add(Me.tabSetupPV10)
        Me.tabSetup.Controls.Add(Me.tabSetupPV11)
        Me.tabSetup.Controls.Add(Me.tabSetupPV12)
        Me.tabSetup.Controls.Add(Me.tabSetupPV13)
        Me.tabSetup.Controls.Add(Me.tabSetupPV14)
        Me.tabSetup.Controls.Add(Me.tabSetupPV15)
        Me.tabSetup.Controls.Add(Me.tabSetupPV16)
        Me.tabSetup.Controls.Add(Me.tabMathS1)
        Me.tabSetup.Controls.Add(Me.tabMathS2)
        Me.tabSetup.Controls.Add(Me.tabMathS3)
        Me.tabSetup.Controls.Add(Me.tabMathS4)
        Me.tabSetup.Location = New System.Drawing.Point(80, 17)
        Me.tabSetup.Multiline = True
        Me.tabSetup.Name = "tabSetup"
        Me.tabSetup.Padding = New System.Drawing.Point(13, 3)
        Me.tabSetup.SelectedIndex = 0
        Me.tabSetup.Size = New System.Drawing.Size(586, 397)
        Me.tabSetup.TabIndex = 9
        '
        'tabSetupPV1
        '
        Me.tabSetupPV1.BackColor = System.Drawing.SystemColors.Control
        Me.tabSetupPV1.Location = New System.Drawing.Point(4, 40)
        Me.tabSetupPV1.Name = "tabSetupPV1"
        Me.tabSetupPV1.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSetupPV1.Size = New System.Drawing.Size(578, 353)
        Me.tabSetupPV1.TabIndex = 0
        Me.tabSetupPV1.Text = "PV 1"
        '
        'tabSetupPV2
        '
        Me.tabSetupPV2.BackColor = System.Drawing.SystemColors.Control
        Me.tabSetupPV2.Location = New System.Drawing.Point(4, 40)
        Me.tabSetupPV2.Name = "tabSetupPV2"
        Me.tabSetupPV2.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSetupPV2.Size = New System.Drawing.Size(578, 353)
        Me.tabSetupPV2.TabIndex = 1
        Me.tabSetupPV2.Text = "PV 2"
        '
        'tabSetupPV3
        '
        Me.tabSetupPV3.BackColor = System.Drawing.SystemColors.Control
        Me.tabSetupPV3.Location = New System.Drawing.Point(4, 40)
        Me.tabSetupPV3.Name = "tabSetupPV3"
        Me.tabSetupPV3.Size = New System.Drawing.Size(578, 353)
        Me.tabSetupPV3.TabIndex = 2
        Me.tabSetupPV3.Text = "PV 3"
        '
        'tabSetupPV4
        '
        Me.tabSetupPV4.BackColor = System.Drawing.SystemColors.Control
        Me.tabSetupPV4.Location = New System.Drawing.Point(4, 40)
        Me.tabSetupPV4.Name = "tabSetupPV4"
        Me.tabSetupPV4.Size = New System.Drawing.Size(578, 353)
        Me.tabSetupPV4.TabIndex = 3
        Me.tabSetupPV4.Text = "PV 4"
        '
        'tabSetupPV5
        '
        Me.tabSetupPV5.BackColor = System.Drawing.SystemColors.Control
        Me.tabSetupPV5.Location = New System.Drawing.Point(4, 40)
        Me.tabSetupPV5.Name = "tabSetupPV5"
        Me.tabSetupPV5.Size = New System.Drawing.Size(578, 353)
        Me.tabSetupPV5.TabIndex = 4
        Me.tabSetupPV5.Text = "PV 5"
        '
        'tabSetupPV6
        '
        Me.tabSetupPV6.BackColor = System.Drawing.SystemColors.Control
        Me.tabSetupPV6.Location = New System.Drawing.Point(4, 40)
        Me.tabSetupPV6.Name = "tabSetupPV6"
        Me.tabSetupPV6.Size = New System.Drawing.Size(578, 353)
        Me.tabSetupPV6.TabIndex = 5
        Me.tabSetupPV6.Text = "PV 6"
        '
        'tabSetupPV7
        '
        Me.tabSetupPV7.BackColor = System.Drawing.SystemColors.Control
        Me.tabSetupPV7.Location = New System.Drawing.Point(4, 40)
        Me.tabSetupPV7.Name = "tabSetupPV7"
        Me.tabSetupPV7.Size = New System.Drawing.Size(578, 353)
        Me.tabSetupPV7.TabIndex = 6
        Me.tabSetupPV7.Text = "PV 7"
        '
        'tabSetupPV8
        '
        Me.tabSetupPV8.BackColor = System.Drawing.SystemColors.Control
        Me.tabSetupPV8.Location = New System.Drawing.Point(4, 40)
        Me.tabSetupPV8.Name = "tabSetupPV8"
        Me.tabSetupPV8.Size = New System.Drawing.Size(578, 353)
        Me.tabSetupPV8.TabIndex = 7
        Me.tabSetupPV8.Text = "PV 8"
        '
        'tabSetupPV9
        '
        Me.tabSetupPV9.BackColor = System.Drawing.SystemColors.Control
        Me.tabSetupPV9.Location = New System.Drawing.Point(4, 40)
        Me.tabSetupPV9.Name = "tabSetupPV9"
        Me.tabSetupPV9.Size = New System.Drawing.Size(578, 353)
        Me.tabSetupPV9.TabIndex = 8
        Me.tabSetupPV9.Text = "PV 9"
        '
        'tabSetupPV10
        '
        Me.tabSetupPV10.BackColor = System.Drawing.SystemColors.Control
        Me.tabSetupPV10.Location = New System.Drawing.Point(4, 40)
        Me.tabSetupPV10.Name = "tabSetupPV10"
        Me.tabSetupPV10.Size = New System.Drawing.Size(578, 353)
        Me.tabSetupPV10.TabIndex = 9
        Me.tabSetupPV10.Text = "PV 10"
        '
        'tabSetupPV11
        '
        Me.tabSetupPV11.BackColor = System.Drawing.SystemColors.Control
        Me.tabSetupPV11.Location = New System.Drawing.Point(4, 40)
        Me.tabSetupPV11.Name = "tabSetupPV11"
        Me.tabSetupPV11.Size = New System.Drawing.Size(578, 353)
        Me.tabSetupPV11.TabIndex = 10
        Me.tabSetupPV11.Text = "PV 11"
        '
        'tabSetupPV12
        '
        Me.tabSetupPV12.BackColor = System.Drawing.SystemColors.Control
        Me.tabSetupPV12.Location = New System.Drawing.Point(4, 40)
        Me.tabSetupPV12.Name = "tabSetupPV12"
        Me.tabSetupPV12.Size = New System.Drawing.Size(578, 353)
        Me.tabSetupPV12.TabIndex = 11
        Me.tabSetupPV12.Text = "PV 12"
        '
        'tabSetupPV13
        '
        Me.tabSetupPV13.BackColor = System.Drawing.SystemColors.Control
        Me.tabSetupPV13.Location = New System.Drawing.Point(4, 40)
        Me.tabSetupPV13.Name = "tabSetupPV13"
        Me.tabSetupPV13.Size = New System.Drawing.Size(578, 353)
        Me.tabSetupPV13.TabIndex = 12
        Me.tabSetupPV13.Text = "PV 13"
        '
        'tabSetupPV14
        '
        Me.tabSetupPV14.BackColor = System.Drawing.SystemColors.Control
        Me.tabSetupPV14.Location = New System.Drawing.Point(4, 40)
        Me.tabSetupPV14.Name = "tabSetupPV14"
        Me.tabSetupPV14.Size = New System.Drawing.Size(578, 353)
        Me.tabSetupPV14.TabIndex = 13
        Me.tabSetupPV14.Text = "PV 14"
        '
        'tabSetupPV15
        '
        Me.tabSetupPV15.BackColor = System.Drawing.SystemColors.Control
        Me.tabSetupPV15.Location = New System.Drawing.Point(4, 40)
        Me.tabSetupPV15.Name = "tabSetupPV15"
        Me.tabSetupPV15.Size = New System.Drawing.Size(578, 353)
        Me.tabSetupPV15.TabIndex = 14
        Me.tabSetupPV15.Text = "PV 15"
        '
        'tabSetupPV16
        '
        Me.tabSetupPV16.BackColor = System.Drawing.SystemColors.Control
        Me.tabSetupPV16.Location = New System.Drawing.Point(4, 40)
        Me.tabSetupPV16.Name = "tabSetupPV16"
        Me.tabSetupPV16.Size = New System.Drawing.Size(578, 353)
        Me.tabSetupPV16.TabIndex = 15
        Me.tabSetupPV16.Text = "PV 16"
        '
        'tabMathS1
        '
        Me.tabMathS1.BackColor = System.Drawing.SystemColors.Control
        Me.tabMathS1.Location = New System.Drawing.Point(4, 40)
        Me.tabMathS1.Name = "tabMathS1"
        Me.tabMathS1.Size = New System.Drawing.Size(578, 353)
        Me.tabMathS1.TabIndex = 16
        Me.tabMathS1.Text = "Math 1"
        '
        'tabMathS2
        '
        Me.tabMathS2.BackColor = System.Drawing.SystemColors.Control
        Me.tabMathS2.Location = New System.Drawing.Point(4, 40)
        Me.tabMathS2.Name = "tabMathS2"
        Me.tabMathS2.Size = New System.Drawing.Size(578, 353)
        Me.tabMathS2.TabIndex = 17
        Me.tabMathS2.Text = "Math 2"
        '
        'tabMathS3
        '
        Me.tabMathS3.BackColor = System.Drawing.SystemColors.Control
        Me.tabMathS3.Location = New System.Drawing.Point(4, 40)
        Me.tabMathS3.Name = "tabMathS3"
        Me.tabMathS3.Size = New System.Drawing.Size(578, 353)
        Me.tabMathS3.TabIndex = 18
        Me.tabMathS3.Text = "Math 3"
        '
        'tabMathS4
        '
        Me.tabMathS4.BackColor = System.Drawing.SystemColors.Control
        Me.tabMathS4.Location = New System.Drawing.Point(4, 40)
        Me.tabMathS4.Name = "tabMathS4"
        Me.tabMathS4.Size = New System.Drawing.Size(578, 353)
        Me.tabMathS4.TabIndex = 19
        Me.tabMathS4.Text = "Math 4"
        '
        'ModbusScan
        '
        Me.ModbusScan.BackColor = System.Drawing.SystemColors.Control
        Me.ModbusScan.Controls.Add(Me.lblModbusScanTab)
        Me.ModbusScan.Controls.Add(Me.panMBSSetup)
        Me.ModbusScan.Location = New System.Drawing.Point(4, 22)
        Me.ModbusScan.Name = "ModbusScan"
        Me.ModbusScan.Size = New System.Drawing.Size(787, 464)
        Me.ModbusScan.TabIndex = 5
        Me.ModbusScan.Text = "Modbus Scan"
        '
        'lblModbusScanTab
        '
        Me.lblModbusScanTab.AutoSize = True
        Me.lblModbusScanTab.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModbusScanTab.Location = New System.Drawing.Point(31, 6)
        Me.lblModbusScanTab.Name = "lblModbusScanTab"
        Me.lblModbusScanTab.Size = New System.Drawing.Size(148, 16)
        Me.lblModbusScanTab.TabIndex = 9
        Me.lblModbusScanTab.Text = "PDxxx Modbus Scan"
        '
        'panMBSSetup
        '
        Me.panMBSSetup.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panMBSSetup.Controls.Add(Me.Panel4)
        Me.panMBSSetup.Controls.Add(Me.Panel2)
        Me.panMBSSetup.Controls.Add(Me.tabMBSSelections)
        Me.panMBSSetup.Location = New System.Drawing.Point(20, 20)
        Me.panMBSSetup.Name = "panMBSSetup"
        Me.panMBSSetup.Size = New System.Drawing.Size(745, 435)
        Me.panMBSSetup.TabIndex = 8
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.Panel6)
        Me.Panel4.Controls.Add(Me.Panel5)
        Me.Panel4.Controls.Add(Me.Label10)
        Me.Panel4.Controls.Add(Me.Label35)
        Me.Panel4.Controls.Add(Me.txtDisplayRate)
        Me.Panel4.Controls.Add(Me.txtScanTime)
        Me.Panel4.Location = New System.Drawing.Point(37, 235)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(265, 129)
        Me.Panel4.TabIndex = 15
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.radManualScan)
        Me.Panel6.Controls.Add(Me.radAutoScan)
        Me.Panel6.Location = New System.Drawing.Point(1, 28)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(213, 24)
        Me.Panel6.TabIndex = 17
        '
        'radManualScan
        '
        Me.radManualScan.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.radManualScan.Location = New System.Drawing.Point(117, 3)
        Me.radManualScan.Name = "radManualScan"
        Me.radManualScan.Size = New System.Drawing.Size(93, 17)
        Me.radManualScan.TabIndex = 1
        Me.radManualScan.TabStop = True
        Me.radManualScan.Text = "Manual Scan"
        Me.radManualScan.UseVisualStyleBackColor = True
        '
        'radAutoScan
        '
        Me.radAutoScan.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.radAutoScan.Location = New System.Drawing.Point(8, 3)
        Me.radAutoScan.Name = "radAutoScan"
        Me.radAutoScan.Size = New System.Drawing.Size(93, 17)
        Me.radAutoScan.TabIndex = 0
        Me.radAutoScan.TabStop = True
        Me.radAutoScan.Text = "Auto Scan"
        Me.radAutoScan.UseVisualStyleBackColor = True
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.radStopAlarm)
        Me.Panel5.Controls.Add(Me.radGoAlarm)
        Me.Panel5.Location = New System.Drawing.Point(1, 88)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(213, 24)
        Me.Panel5.TabIndex = 16
        '
        'radStopAlarm
        '
        Me.radStopAlarm.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.radStopAlarm.Location = New System.Drawing.Point(117, 3)
        Me.radStopAlarm.Name = "radStopAlarm"
        Me.radStopAlarm.Size = New System.Drawing.Size(93, 17)
        Me.radStopAlarm.TabIndex = 1
        Me.radStopAlarm.TabStop = True
        Me.radStopAlarm.Text = "Stop on Allarm"
        Me.radStopAlarm.UseVisualStyleBackColor = True
        '
        'radGoAlarm
        '
        Me.radGoAlarm.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.radGoAlarm.Location = New System.Drawing.Point(8, 3)
        Me.radGoAlarm.Name = "radGoAlarm"
        Me.radGoAlarm.Size = New System.Drawing.Size(93, 17)
        Me.radGoAlarm.TabIndex = 0
        Me.radGoAlarm.TabStop = True
        Me.radGoAlarm.Text = "Go on Alarm"
        Me.radGoAlarm.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(91, 6)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(81, 13)
        Me.Label10.TabIndex = 14
        Me.Label10.Text = "Display Scan"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(200, 64)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(49, 13)
        Me.Label35.TabIndex = 13
        Me.Label35.Text = "Seconds"
        '
        'txtDisplayRate
        '
        Me.txtDisplayRate.Location = New System.Drawing.Point(110, 61)
        Me.txtDisplayRate.Name = "txtDisplayRate"
        Me.txtDisplayRate.Size = New System.Drawing.Size(81, 20)
        Me.txtDisplayRate.TabIndex = 10
        '
        'txtScanTime
        '
        Me.txtScanTime.AutoSize = True
        Me.txtScanTime.Location = New System.Drawing.Point(10, 64)
        Me.txtScanTime.Name = "txtScanTime"
        Me.txtScanTime.Size = New System.Drawing.Size(58, 13)
        Me.txtScanTime.TabIndex = 11
        Me.txtScanTime.Text = "Scan Time"
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.Label34)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.Label32)
        Me.Panel2.Controls.Add(Me.cboMeterMode)
        Me.Panel2.Controls.Add(Me.txtMBSPollTime)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.txtMBSResponseTime)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Location = New System.Drawing.Point(37, 47)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(265, 132)
        Me.Panel2.TabIndex = 14
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(200, 92)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(49, 13)
        Me.Label34.TabIndex = 9
        Me.Label34.Text = "Seconds"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(89, 6)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(84, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Modbus Scan"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(200, 63)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(49, 13)
        Me.Label32.TabIndex = 8
        Me.Label32.Text = "Seconds"
        '
        'cboMeterMode
        '
        Me.cboMeterMode.FormattingEnabled = True
        Me.cboMeterMode.Items.AddRange(New Object() {"Master", "Snooper", "Slave"})
        Me.cboMeterMode.Location = New System.Drawing.Point(103, 30)
        Me.cboMeterMode.Name = "cboMeterMode"
        Me.cboMeterMode.Size = New System.Drawing.Size(81, 21)
        Me.cboMeterMode.TabIndex = 2
        '
        'txtMBSPollTime
        '
        Me.txtMBSPollTime.Location = New System.Drawing.Point(103, 60)
        Me.txtMBSPollTime.Name = "txtMBSPollTime"
        Me.txtMBSPollTime.Size = New System.Drawing.Size(81, 20)
        Me.txtMBSPollTime.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Meter Mode"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 63)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Poll Time"
        '
        'txtMBSResponseTime
        '
        Me.txtMBSResponseTime.Location = New System.Drawing.Point(103, 90)
        Me.txtMBSResponseTime.Name = "txtMBSResponseTime"
        Me.txtMBSResponseTime.Size = New System.Drawing.Size(81, 20)
        Me.txtMBSResponseTime.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 92)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(81, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Response Time"
        '
        'tabMBSSelections
        '
        Me.tabMBSSelections.Controls.Add(Me.tabMBSPV1)
        Me.tabMBSSelections.Controls.Add(Me.tabMBSPV2)
        Me.tabMBSSelections.Controls.Add(Me.tabMBSPV3)
        Me.tabMBSSelections.Controls.Add(Me.tabMBSPV4)
        Me.tabMBSSelections.Controls.Add(Me.tabMBSPV5)
        Me.tabMBSSelections.Controls.Add(Me.tabMBSPV6)
        Me.tabMBSSelections.Controls.Add(Me.tabMBSPV7)
        Me.tabMBSSelections.Controls.Add(Me.tabMBSPV8)
        Me.tabMBSSelections.Controls.Add(Me.tabMBSPV9)
        Me.tabMBSSelections.Controls.Add(Me.tabMBSPV10)
        Me.tabMBSSelections.Controls.Add(Me.tabMBSPV11)
        Me.tabMBSSelections.Controls.Add(Me.tabMBSPV12)
        Me.tabMBSSelections.Controls.Add(Me.tabMBSPV13)
        Me.tabMBSSelections.Controls.Add(Me.tabMBSPV14)
        Me.tabMBSSelections.Controls.Add(Me.tabMBSPV15)
        Me.tabMBSSelections.Controls.Add(Me.tabMBSPV16)
        Me.tabMBSSelections.Location = New System.Drawing.Point(355, 28)
        Me.tabMBSSelections.Multiline = True
        Me.tabMBSSelections.Name = "tabMBSSelections"
        Me.tabMBSSelections.SelectedIndex = 0
        Me.tabMBSSelections.Size = New System.Drawing.Size(343, 382)
        Me.tabMBSSelections.TabIndex = 8
        '
        'tabMBSPV1
        '
        Me.tabMBSPV1.BackColor = System.Drawing.SystemColors.Control
        Me.tabMBSPV1.Location = New System.Drawing.Point(4, 40)
        Me.tabMBSPV1.Name = "tabMBSPV1"
        Me.tabMBSPV1.Padding = New System.Windows.Forms.Padding(3)
        Me.tabMBSPV1.Size = New System.Drawing.Size(335, 338)
        Me.tabMBSPV1.TabIndex = 0
        Me.tabMBSPV1.Text = "PV 1"
        '
        'tabMBSPV2
        '
        Me.tabMBSPV2.BackColor = System.Drawing.SystemColors.Control
        Me.tabMBSPV2.Location = New System.Drawing.Point(4, 40)
        Me.tabMBSPV2.Name = "tabMBSPV2"
        Me.tabMBSPV2.Padding = New System.Windows.Forms.Padding(3)
        Me.tabMBSPV2.Size = New System.Drawing.Size(335, 338)
        Me.tabMBSPV2.TabIndex = 1
        Me.tabMBSPV2.Text = "PV 2"
        '
        'tabMBSPV3
        '
        Me.tabMBSPV3.BackColor = System.Drawing.SystemColors.Control
        Me.tabMBSPV3.Location = New System.Drawing.Point(4, 40)
        Me.tabMBSPV3.Name = "tabMBSPV3"
        Me.tabMBSPV3.Size = New System.Drawing.Size(335, 338)
        Me.tabMBSPV3.TabIndex = 2
        Me.tabMBSPV3.Text = "PV 3"
        '
        'tabMBSPV4
        '
        Me.tabMBSPV4.BackColor = System.Drawing.SystemColors.Control
        Me.tabMBSPV4.Location = New System.Drawing.Point(4, 40)
        Me.tabMBSPV4.Name = "tabMBSPV4"
        Me.tabMBSPV4.Size = New System.Drawing.Size(335, 338)
        Me.tabMBSPV4.TabIndex = 3
        Me.tabMBSPV4.Text = "PV 4"
        '
        'tabMBSPV5
        '
        Me.tabMBSPV5.BackColor = System.Drawing.SystemColors.Control
        Me.tabMBSPV5.Location = New System.Drawing.Point(4, 40)
        Me.tabMBSPV5.Name = "tabMBSPV5"
        Me.tabMBSPV5.Size = New System.Drawing.Size(335, 338)
        Me.tabMBSPV5.TabIndex = 4
        Me.tabMBSPV5.Text = "PV 5"
        '
        'tabMBSPV6
        '
        Me.tabMBSPV6.BackColor = System.Drawing.SystemColors.Control
        Me.tabMBSPV6.Location = New System.Drawing.Point(4, 40)
        Me.tabMBSPV6.Name = "tabMBSPV6"
        Me.tabMBSPV6.Size = New System.Drawing.Size(335, 338)
        Me.tabMBSPV6.TabIndex = 5
        Me.tabMBSPV6.Text = "PV 6"
        '
        'tabMBSPV7
        '
        Me.tabMBSPV7.BackColor = System.Drawing.SystemColors.Control
        Me.tabMBSPV7.Location = New System.Drawing.Point(4, 40)
        Me.tabMBSPV7.Name = "tabMBSPV7"
        Me.tabMBSPV7.Size = New System.Drawing.Size(335, 338)
        Me.tabMBSPV7.TabIndex = 6
        Me.tabMBSPV7.Text = "PV 7"
        '
        'tabMBSPV8
        '
        Me.tabMBSPV8.BackColor = System.Drawing.SystemColors.Control
        Me.tabMBSPV8.Location = New System.Drawing.Point(4, 40)
        Me.tabMBSPV8.Name = "tabMBSPV8"
        Me.tabMBSPV8.Size = New System.Drawing.Size(335, 338)
        Me.tabMBSPV8.TabIndex = 7
        Me.tabMBSPV8.Text = "PV 8"
        '
        'tabMBSPV9
        '
        Me.tabMBSPV9.BackColor = System.Drawing.SystemColors.Control
        Me.tabMBSPV9.Location = New System.Drawing.Point(4, 40)
        Me.tabMBSPV9.Name = "tabMBSPV9"
        Me.tabMBSPV9.Size = New System.Drawing.Size(335, 338)
        Me.tabMBSPV9.TabIndex = 8
        Me.tabMBSPV9.Text = "PV 9"
        '
        'tabMBSPV10
        '
        Me.tabMBSPV10.BackColor = System.Drawing.SystemColors.Control
        Me.tabMBSPV10.Location = New System.Drawing.Point(4, 40)
        Me.tabMBSPV10.Name = "tabMBSPV10"
        Me.tabMBSPV10.Size = New System.Drawing.Size(335, 338)
        Me.tabMBSPV10.TabIndex = 9
        Me.tabMBSPV10.Text = "PV 10"
        '
        'tabMBSPV11
        '
        Me.tabMBSPV11.BackColor = System.Drawing.SystemColors.Control
        Me.tabMBSPV11.Location = New System.Drawing.Point(4, 40)
        Me.tabMBSPV11.Name = "tabMBSPV11"
        Me.tabMBSPV11.Size = New System.Drawing.Size(335, 338)
        Me.tabMBSPV11.TabIndex = 10
        Me.tabMBSPV11.Text = "PV 11"
        '
        'tabMBSPV12
        '
        Me.tabMBSPV12.BackColor = System.Drawing.SystemColors.Control
        Me.tabMBSPV12.Location = New System.Drawing.Point(4, 40)
        Me.tabMBSPV12.Name = "tabMBSPV12"
        Me.tabMBSPV12.Size = New System.Drawing.Size(335, 338)
        Me.tabMBSPV12.TabIndex = 11
        Me.tabMBSPV12.Text = "PV 12"
        '
        'tabMBSPV13
        '
        Me.tabMBSPV13.BackColor = System.Drawing.SystemColors.Control
        Me.tabMBSPV13.Location = New System.Drawing.Point(4, 40)
        Me.tabMBSPV13.Name = "tabMBSPV13"
        Me.tabMBSPV13.Size = New System.Drawing.Size(335, 338)
        Me.tabMBSPV13.TabIndex = 12
        Me.tabMBSPV13.Text = "PV 13"
        '
        'tabMBSPV14
        '
        Me.tabMBSPV14.BackColor = System.Drawing.SystemColors.Control
        Me.tabMBSPV14.Location = New System.Drawing.Point(4, 40)
        Me.tabMBSPV14.Name = "tabMBSPV14"
        Me.tabMBSPV14.Size = New System.Drawing.Size(335, 338)
        Me.tabMBSPV14.TabIndex = 13
        Me.tabMBSPV14.Text = "PV 14"
        '
        'tabMBSPV15
        '
        Me.tabMBSPV15.BackColor = System.Drawing.SystemColors.Control
        Me.tabMBSPV15.Location = New System.Drawing.Point(4, 40)
        Me.tabMBSPV15.Name = "tabMBSPV15"
        Me.tabMBSPV15.Size = New System.Drawing.Size(335, 338)
        Me.tabMBSPV15.TabIndex = 14
        Me.tabMBSPV15.Text = "PV 15"
        '
        'tabMBSPV16
        '
        Me.tabMBSPV16.BackColor = System.Drawing.SystemColors.Control
        Me.tabMBSPV16.Location = New System.Drawing.Point(4, 40)
        Me.tabMBSPV16.Name = "tabMBSPV16"
        Me.tabMBSPV16.Size = New System.Drawing.Size(335, 338)
        Me.tabMBSPV16.TabIndex = 15
        Me.tabMBSPV16.Text = "PV 16"
        '
        'tabConfigure
        '
        Me.tabConfigure.Controls.Add(Me.ModbusScan)
        Me.tabConfigure.Controls.Add(Me.Setup_1)
        Me.tabConfigure.Controls.Add(Me.Setup_2)
        Me.tabConfigure.Controls.Add(Me.lblRelayTab)
        Me.tabConfigure.Controls.Add(Me.tabAdvFeatures_1)
        Me.tabConfigure.Controls.Add(Me.tabAdvFeatures_2)
        Me.tabConfigure.ItemSize = New System.Drawing.Size(100, 18)
        Me.tabConfigure.Location = New System.Drawing.Point(12, 29)
        Me.tabConfigure.Name = "tabConfigure"
        Me.tabConfigure.SelectedIndex = 0
        Me.tabConfigure.ShowToolTips = True
        Me.tabConfigure.Size = New System.Drawing.Size(795, 490)
        Me.tabConfigure.TabIndex = 3
        '
        'MVConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(821, 584)
        Me.Controls.Add(Me.txtGridDummy)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtDataFileName)
        Me.Controls.Add(Me.picLogo)
        Me.Controls.Add(Me.butExit)
        Me.Controls.Add(Me.butSendMeterData)
        Me.Controls.Add(Me.butGetMeterData)
        Me.Controls.Add(Me.tabConfigure)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtConfigStatus)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "MVConfig"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MeterView Pro Configure"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabAdvFeatures_2.ResumeLayout(False)
        Me.tabAdvFeatures_2.PerformLayout()
        Me.panAdvProg.ResumeLayout(False)
        Me.panAdvProg.PerformLayout()
        Me.panAoutControl.ResumeLayout(False)
        Me.panAoutControl.PerformLayout()
        Me.tabAoutScale.ResumeLayout(False)
        Me.tabCH1Scale.ResumeLayout(False)
        Me.tabCH1Scale.PerformLayout()
        Me.tabCH2Scale.ResumeLayout(False)
        Me.tabCH2Scale.PerformLayout()
        Me.tabCH3Scale.ResumeLayout(False)
        Me.tabCH3Scale.PerformLayout()
        Me.panUserMenu.ResumeLayout(False)
        Me.panUserMenu.PerformLayout()
        Me.tabAdvFeatures_1.ResumeLayout(False)
        Me.tabAdvFeatures_1.PerformLayout()
        Me.panUser.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.tabGenSettings.ResumeLayout(False)
        Me.tabCHAGenSet.ResumeLayout(False)
        Me.tabCHAGenSet.PerformLayout()
        Me.tabMath.ResumeLayout(False)
        Me.tabAdvancedSetup.ResumeLayout(False)
        Me.lblRelayTab.ResumeLayout(False)
        Me.tabRelays.ResumeLayout(False)
        Me.Setup_2.ResumeLayout(False)
        Me.Setup_2.PerformLayout()
        Me.panSetup2.ResumeLayout(False)
        Me.panSetup2.PerformLayout()
        Me.panManControl.ResumeLayout(False)
        Me.panManControl.PerformLayout()
        Me.panManAout.ResumeLayout(False)
        Me.panManAout.PerformLayout()
        Me.panDisplay.ResumeLayout(False)
        Me.panDisplay.PerformLayout()
        Me.panInfo.ResumeLayout(False)
        Me.panInfo.PerformLayout()
        Me.Setup_1.ResumeLayout(False)
        Me.Setup_1.PerformLayout()
        Me.panSetup1.ResumeLayout(False)
        Me.tabSetup.ResumeLayout(False)
        Me.ModbusScan.ResumeLayout(False)
        Me.ModbusScan.PerformLayout()
        Me.panMBSSetup.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.tabMBSSelections.ResumeLayout(False)
        Me.tabConfigure.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
