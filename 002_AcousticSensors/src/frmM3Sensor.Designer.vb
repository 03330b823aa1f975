Partial Class frmM3Sensor
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmM3Sensor))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabSettings = New System.Windows.Forms.TabPage()
        Me.btnRefreshSettings = New System.Windows.Forms.Button()
        Me.btnEditSettings = New System.Windows.Forms.Button()
        Me.tabData = New System.Windows.Forms.TabPage()
        Me.btnDataPicker = New System.Windows.Forms.Button()
        Me.txtRecordsRetrieved = New System.Windows.Forms.TextBox()
        Me.lblRecordsRetrieved = New System.Windows.Forms.Label()
        Me.btnClearTable = New System.Windows.Forms.Button()
        Me.btnResetEventCounter = New System.Windows.Forms.Button()
        Me.btnAcquireDataDontStore = New System.Windows.Forms.Button()
        Me.btnAcquireDataStore = New System.Windows.Forms.Button()
        Me.btnClearHistory = New System.Windows.Forms.Button()
        Me.btnGetHistory = New System.Windows.Forms.Button()
        Me.lvHistoryViewer = New System.Windows.Forms.ListView()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.tabWaveform = New System.Windows.Forms.TabPage()
        Me.cboZoom = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblTemperatureWF = New System.Windows.Forms.Label()
        Me.btnAbort1 = New System.Windows.Forms.Button()
        Me.progbarWaveform = New System.Windows.Forms.ProgressBar()
        Me.cboWaveformCycles = New System.Windows.Forms.ComboBox()
        Me.cboGain = New System.Windows.Forms.ComboBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.btnRefreshChart = New System.Windows.Forms.Button()
        Me.tabProgramming = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lblCommandResult = New System.Windows.Forms.Label()
        Me.btnKeepXbeeAwake = New System.Windows.Forms.Button()
        Me.lblKeepAwakeInstructions = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblPickCorrectFirmware = New System.Windows.Forms.Label()
        Me.lblNoFirmware = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblProgrammingMessage = New System.Windows.Forms.Label()
        Me.cbFirmware = New System.Windows.Forms.ComboBox()
        Me.lblSuccessOrFailure = New System.Windows.Forms.Label()
        Me.btnAbort = New System.Windows.Forms.Button()
        Me.pbBootload = New System.Windows.Forms.ProgressBar()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.btnProgramFirmware = New System.Windows.Forms.Button()
        Me.TabFactory = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.btnWriteEE2Bytes = New System.Windows.Forms.Button()
        Me.btnWriteEE1Byte = New System.Windows.Forms.Button()
        Me.txtWriteEEdata = New System.Windows.Forms.TextBox()
        Me.txtWriteEEadr = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cboCustomWaveformGain = New System.Windows.Forms.ComboBox()
        Me.chkCustomWaveform = New System.Windows.Forms.CheckBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtCustomWaveformCycles = New System.Windows.Forms.TextBox()
        Me.btnShowEEPROM128 = New System.Windows.Forms.Button()
        Me.btnShowEEPROM1024 = New System.Windows.Forms.Button()
        Me.gbRange = New System.Windows.Forms.GroupBox()
        Me.lblRangeCalValue = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtDeltaRangeCalVal = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.btnDecreaseRange = New System.Windows.Forms.Button()
        Me.btnIncreaseRange = New System.Windows.Forms.Button()
        Me.lblRangeUnits = New System.Windows.Forms.Label()
        Me.lblRange1 = New System.Windows.Forms.Label()
        Me.txtRange = New System.Windows.Forms.TextBox()
        Me.btnWaveformToFile = New System.Windows.Forms.Button()
        Me.btnDeSerializeTest = New System.Windows.Forms.Button()
        Me.btnSerialize = New System.Windows.Forms.Button()
        Me.btnRadioAwake2Min = New System.Windows.Forms.Button()
        Me.btnBoot = New System.Windows.Forms.Button()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.gbManualCommands = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtManualBytesOut = New System.Windows.Forms.TextBox()
        Me.txtResponseTime = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtOffset = New System.Windows.Forms.TextBox()
        Me.lstBytesSent = New System.Windows.Forms.ListBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.btnStopWaiting = New System.Windows.Forms.Button()
        Me.lblMAC1 = New System.Windows.Forms.Label()
        Me.btnSend = New System.Windows.Forms.Button()
        Me.lstBytesBack = New System.Windows.Forms.ListBox()
        Me.lstMessages = New System.Windows.Forms.ListBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chk50PctDC = New System.Windows.Forms.CheckBox()
        Me.txtFrequency = New System.Windows.Forms.TextBox()
        Me.lblFreqRange = New System.Windows.Forms.Label()
        Me.lblTemperatures = New System.Windows.Forms.Label()
        Me.cbGain = New System.Windows.Forms.ComboBox()
        Me.cbFrequency = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblTemp2 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblPkDetWindowUnitsEnd = New System.Windows.Forms.Label()
        Me.lblPkDetWindowUnitsStart = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lblFailMessage = New System.Windows.Forms.Label()
        Me.btnSendCommand = New System.Windows.Forms.Button()
        Me.lblMaxPeakDet2 = New System.Windows.Forms.Label()
        Me.lblMaxPeakDet = New System.Windows.Forms.Label()
        Me.lblRing = New System.Windows.Forms.Label()
        Me.lblTemp = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.txtPkDetWindowEnd = New System.Windows.Forms.TextBox()
        Me.txtPkDetWindowStart = New System.Windows.Forms.TextBox()
        Me.txtTransmitCycles = New System.Windows.Forms.TextBox()
        Me.txtThresholdIndex = New System.Windows.Forms.TextBox()
        Me.txtPings = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.gbWatchdog = New System.Windows.Forms.GroupBox()
        Me.txtHourSleepValue = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtWatchdogSecs = New System.Windows.Forms.TextBox()
        Me.btnSetValues = New System.Windows.Forms.Button()
        Me.txtDataCollectionIntervalCal = New System.Windows.Forms.TextBox()
        Me.lblDataCollectionIntervalCal = New System.Windows.Forms.Label()
        Me.gbTemperature = New System.Windows.Forms.GroupBox()
        Me.lblTemperatureCalValue = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtDeltaTempCalVal = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.btnDecreaseTemperature = New System.Windows.Forms.Button()
        Me.btnIncreaseTemperature = New System.Windows.Forms.Button()
        Me.lblTemperatureUnits = New System.Windows.Forms.Label()
        Me.lblTemperature1 = New System.Windows.Forms.Label()
        Me.txtTemperature = New System.Windows.Forms.TextBox()
        Me.gbSerialNumber = New System.Windows.Forms.GroupBox()
        Me.btnReadSerialNumber = New System.Windows.Forms.Button()
        Me.lblSNRB = New System.Windows.Forms.Label()
        Me.txtSerialNumberReadBack = New System.Windows.Forms.TextBox()
        Me.btnWriteSerialNumber = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtSerialNumberToWrite = New System.Windows.Forms.TextBox()
        Me.btnGetRangeAndTemp = New System.Windows.Forms.Button()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToDaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.MenuStrip2 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveSensorToFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabControl1.SuspendLayout()
        Me.tabSettings.SuspendLayout()
        Me.tabData.SuspendLayout()
        Me.tabWaveform.SuspendLayout()
        Me.tabProgramming.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabFactory.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.gbRange.SuspendLayout()
        Me.gbManualCommands.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.gbWatchdog.SuspendLayout()
        Me.gbTemperature.SuspendLayout()
        Me.gbSerialNumber.SuspendLayout()
        Me.MenuStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabSettings)
        Me.TabControl1.Controls.Add(Me.tabData)
        Me.TabControl1.Controls.Add(Me.tabWaveform)
        Me.TabControl1.Controls.Add(Me.tabProgramming)
        Me.TabControl1.Controls.Add(Me.TabFactory)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1045, 653)
        Me.TabControl1.TabIndex = 28
        Me.TabControl1.Visible = False
        '
        'tabSettings
        '
        Me.tabSettings.Controls.Add(Me.btnRefreshSettings)
        Me.tabSettings.Controls.Add(Me.btnEditSettings)
        Me.tabSettings.Location = New System.Drawing.Point(4, 25)
        Me.tabSettings.Name = "tabSettings"
        Me.tabSettings.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSettings.Size = New System.Drawing.Size(1037, 624)
        Me.tabSettings.TabIndex = 1
        Me.tabSettings.Text = "Settings and Info"
        Me.tabSettings.UseVisualStyleBackColor = True
        '
        'btnRefreshSettings
        '
        Me.btnRefreshSettings.Location = New System.Drawing.Point(197, 6)
        Me.btnRefreshSettings.Name = "btnRefreshSettings"
        Me.btnRefreshSettings.Size = New System.Drawing.Size(164, 24)
        Me.btnRefreshSettings.TabIndex = 232
        Me.btnRefreshSettings.Text = "&Refresh Settings"
        Me.btnRefreshSettings.UseVisualStyleBackColor = True
        '
        'btnEditSettings
        '
        Me.btnEditSettings.Location = New System.Drawing.Point(16, 6)
        Me.btnEditSettings.Name = "btnEditSettings"
        Me.btnEditSettings.Size = New System.Drawing.Size(164, 24)
        Me.btnEditSettings.TabIndex = 231
        Me.btnEditSettings.Text = "&Edit Settings"
        Me.btnEditSettings.UseVisualStyleBackColor = True
        '
        'tabData
        '
        Me.tabData.Controls.Add(Me.btnDataPicker)
        Me.tabData.Controls.Add(Me.txtRecordsRetrieved)
        Me.tabData.Controls.Add(Me.lblRecordsRetrieved)
        Me.tabData.Controls.Add(Me.btnClearTable)
        Me.tabData.Controls.Add(Me.btnResetEventCounter)
        Me.tabData.Controls.Add(Me.btnAcquireDataDontStore)
        Me.tabData.Controls.Add(Me.btnAcquireDataStore)
        Me.tabData.Controls.Add(Me.btnClearHistory)
        Me.tabData.Controls.Add(Me.btnGetHistory)
        Me.tabData.Controls.Add(Me.lvHistoryViewer)
        Me.tabData.Controls.Add(Me.MenuStrip1)
        Me.tabData.Location = New System.Drawing.Point(4, 25)
        Me.tabData.Name = "tabData"
        Me.tabData.Padding = New System.Windows.Forms.Padding(3)
        Me.tabData.Size = New System.Drawing.Size(1037, 624)
        Me.tabData.TabIndex = 2
        Me.tabData.Text = "Data"
        Me.tabData.UseVisualStyleBackColor = True
        '
        'btnDataPicker
        '
        Me.btnDataPicker.Location = New System.Drawing.Point(6, 32)
        Me.btnDataPicker.Name = "btnDataPicker"
        Me.btnDataPicker.Size = New System.Drawing.Size(192, 29)
        Me.btnDataPicker.TabIndex = 12
        Me.btnDataPicker.Text = "Data &Picker"
        Me.btnDataPicker.UseVisualStyleBackColor = True
        '
        'txtRecordsRetrieved
        '
        Me.txtRecordsRetrieved.Location = New System.Drawing.Point(809, 37)
        Me.txtRecordsRetrieved.Name = "txtRecordsRetrieved"
        Me.txtRecordsRetrieved.Size = New System.Drawing.Size(77, 22)
        Me.txtRecordsRetrieved.TabIndex = 10
        '
        'lblRecordsRetrieved
        '
        Me.lblRecordsRetrieved.AutoSize = True
        Me.lblRecordsRetrieved.Location = New System.Drawing.Point(810, 21)
        Me.lblRecordsRetrieved.Name = "lblRecordsRetrieved"
        Me.lblRecordsRetrieved.Size = New System.Drawing.Size(130, 17)
        Me.lblRecordsRetrieved.TabIndex = 9
        Me.lblRecordsRetrieved.Text = "Records Retrieved:"
        '
        'btnClearTable
        '
        Me.btnClearTable.Location = New System.Drawing.Point(807, 298)
        Me.btnClearTable.Name = "btnClearTable"
        Me.btnClearTable.Size = New System.Drawing.Size(192, 29)
        Me.btnClearTable.TabIndex = 8
        Me.btnClearTable.Text = "C&lear This Table"
        Me.btnClearTable.UseVisualStyleBackColor = True
        '
        'btnResetEventCounter
        '
        Me.btnResetEventCounter.Location = New System.Drawing.Point(807, 245)
        Me.btnResetEventCounter.Name = "btnResetEventCounter"
        Me.btnResetEventCounter.Size = New System.Drawing.Size(192, 29)
        Me.btnResetEventCounter.TabIndex = 7
        Me.btnResetEventCounter.Text = "&Reset Event Counter"
        Me.btnResetEventCounter.UseVisualStyleBackColor = True
        '
        'btnAcquireDataDontStore
        '
        Me.btnAcquireDataDontStore.Location = New System.Drawing.Point(807, 210)
        Me.btnAcquireDataDontStore.Name = "btnAcquireDataDontStore"
        Me.btnAcquireDataDontStore.Size = New System.Drawing.Size(192, 29)
        Me.btnAcquireDataDontStore.TabIndex = 6
        Me.btnAcquireDataDontStore.Text = "Acquire Data, &Don't Store"
        Me.btnAcquireDataDontStore.UseVisualStyleBackColor = True
        '
        'btnAcquireDataStore
        '
        Me.btnAcquireDataStore.Location = New System.Drawing.Point(807, 175)
        Me.btnAcquireDataStore.Name = "btnAcquireDataStore"
        Me.btnAcquireDataStore.Size = New System.Drawing.Size(192, 29)
        Me.btnAcquireDataStore.TabIndex = 5
        Me.btnAcquireDataStore.Text = "Acquire Data, &Store"
        Me.btnAcquireDataStore.UseVisualStyleBackColor = True
        '
        'btnClearHistory
        '
        Me.btnClearHistory.Location = New System.Drawing.Point(807, 140)
        Me.btnClearHistory.Name = "btnClearHistory"
        Me.btnClearHistory.Size = New System.Drawing.Size(192, 29)
        Me.btnClearHistory.TabIndex = 4
        Me.btnClearHistory.Text = "&Clear History in Sensor"
        Me.btnClearHistory.UseVisualStyleBackColor = True
        '
        'btnGetHistory
        '
        Me.btnGetHistory.Location = New System.Drawing.Point(807, 104)
        Me.btnGetHistory.Name = "btnGetHistory"
        Me.btnGetHistory.Size = New System.Drawing.Size(192, 29)
        Me.btnGetHistory.TabIndex = 2
        Me.btnGetHistory.Text = "&Get History"
        Me.btnGetHistory.UseVisualStyleBackColor = True
        '
        'lvHistoryViewer
        '
        Me.lvHistoryViewer.AllowColumnReorder = True
        Me.lvHistoryViewer.Location = New System.Drawing.Point(6, 65)
        Me.lvHistoryViewer.Name = "lvHistoryViewer"
        Me.lvHistoryViewer.Size = New System.Drawing.Size(962, 436)
        Me.lvHistoryViewer.TabIndex = 0
        Me.lvHistoryViewer.UseCompatibleStateImageBehavior = False
        Me.lvHistoryViewer.View = System.Windows.Forms.View.Details
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Location = New System.Drawing.Point(3, 3)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1031, 24)
        Me.MenuStrip1.TabIndex = 13
        '
        'tabWaveform
        '
        Me.tabWaveform.Controls.Add(Me.cboZoom)
        Me.tabWaveform.Controls.Add(Me.Label7)
        Me.tabWaveform.Controls.Add(Me.Label6)
        Me.tabWaveform.Controls.Add(Me.lblTemperatureWF)
        Me.tabWaveform.Controls.Add(Me.btnAbort1)
        Me.tabWaveform.Controls.Add(Me.progbarWaveform)
        Me.tabWaveform.Controls.Add(Me.cboWaveformCycles)
        Me.tabWaveform.Controls.Add(Me.cboGain)
        Me.tabWaveform.Controls.Add(Me.Label54)
        Me.tabWaveform.Controls.Add(Me.Label27)
        Me.tabWaveform.Controls.Add(Me.btnRefreshChart)
        Me.tabWaveform.Location = New System.Drawing.Point(4, 25)
        Me.tabWaveform.Name = "tabWaveform"
        Me.tabWaveform.Padding = New System.Windows.Forms.Padding(3)
        Me.tabWaveform.Size = New System.Drawing.Size(1037, 624)
        Me.tabWaveform.TabIndex = 3
        Me.tabWaveform.Text = "Waveform"
        Me.tabWaveform.UseVisualStyleBackColor = True
        '
        'cboZoom
        '
        Me.cboZoom.FormattingEnabled = True
        Me.cboZoom.Location = New System.Drawing.Point(524, 7)
        Me.cboZoom.Name = "cboZoom"
        Me.cboZoom.Size = New System.Drawing.Size(54, 24)
        Me.cboZoom.TabIndex = 15
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(479, 9)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(48, 21)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Zoom:"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(852, 7)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(59, 20)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Deg. C"
        '
        'lblTemperatureWF
        '
        Me.lblTemperatureWF.Location = New System.Drawing.Point(804, 7)
        Me.lblTemperatureWF.Name = "lblTemperatureWF"
        Me.lblTemperatureWF.Size = New System.Drawing.Size(42, 20)
        Me.lblTemperatureWF.TabIndex = 12
        Me.lblTemperatureWF.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnAbort1
        '
        Me.btnAbort1.Location = New System.Drawing.Point(917, 4)
        Me.btnAbort1.Name = "btnAbort1"
        Me.btnAbort1.Size = New System.Drawing.Size(114, 25)
        Me.btnAbort1.TabIndex = 11
        Me.btnAbort1.Text = "&Abort Process"
        Me.btnAbort1.UseVisualStyleBackColor = True
        '
        'progbarWaveform
        '
        Me.progbarWaveform.Location = New System.Drawing.Point(584, 8)
        Me.progbarWaveform.Name = "progbarWaveform"
        Me.progbarWaveform.Size = New System.Drawing.Size(214, 22)
        Me.progbarWaveform.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.progbarWaveform.TabIndex = 10
        '
        'cboWaveformCycles
        '
        Me.cboWaveformCycles.FormattingEnabled = True
        Me.cboWaveformCycles.Location = New System.Drawing.Point(286, 5)
        Me.cboWaveformCycles.Name = "cboWaveformCycles"
        Me.cboWaveformCycles.Size = New System.Drawing.Size(60, 24)
        Me.cboWaveformCycles.TabIndex = 9
        '
        'cboGain
        '
        Me.cboGain.FormattingEnabled = True
        Me.cboGain.Location = New System.Drawing.Point(407, 7)
        Me.cboGain.Name = "cboGain"
        Me.cboGain.Size = New System.Drawing.Size(64, 24)
        Me.cboGain.TabIndex = 8
        '
        'Label54
        '
        Me.Label54.Location = New System.Drawing.Point(352, 9)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(49, 20)
        Me.Label54.TabIndex = 5
        Me.Label54.Text = "Gain:"
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(164, 7)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(118, 20)
        Me.Label27.TabIndex = 2
        Me.Label27.Text = "Transmit Cycles:"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnRefreshChart
        '
        Me.btnRefreshChart.Location = New System.Drawing.Point(6, 5)
        Me.btnRefreshChart.Name = "btnRefreshChart"
        Me.btnRefreshChart.Size = New System.Drawing.Size(152, 25)
        Me.btnRefreshChart.TabIndex = 1
        Me.btnRefreshChart.Text = "&Acquire Waveform"
        Me.btnRefreshChart.UseVisualStyleBackColor = True
        '
        'tabProgramming
        '
        Me.tabProgramming.Controls.Add(Me.GroupBox3)
        Me.tabProgramming.Controls.Add(Me.Label9)
        Me.tabProgramming.Controls.Add(Me.lblPickCorrectFirmware)
        Me.tabProgramming.Controls.Add(Me.lblNoFirmware)
        Me.tabProgramming.Controls.Add(Me.GroupBox1)
        Me.tabProgramming.Location = New System.Drawing.Point(4, 25)
        Me.tabProgramming.Name = "tabProgramming"
        Me.tabProgramming.Padding = New System.Windows.Forms.Padding(3)
        Me.tabProgramming.Size = New System.Drawing.Size(1037, 624)
        Me.tabProgramming.TabIndex = 4
        Me.tabProgramming.Text = "Program Sensor Firmware"
        Me.tabProgramming.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lblCommandResult)
        Me.GroupBox3.Controls.Add(Me.btnKeepXbeeAwake)
        Me.GroupBox3.Controls.Add(Me.lblKeepAwakeInstructions)
        Me.GroupBox3.Location = New System.Drawing.Point(49, 368)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(651, 191)
        Me.GroupBox3.TabIndex = 76
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "XBee Control for XBee Programming"
        '
        'lblCommandResult
        '
        Me.lblCommandResult.Location = New System.Drawing.Point(305, 142)
        Me.lblCommandResult.Name = "lblCommandResult"
        Me.lblCommandResult.Size = New System.Drawing.Size(323, 36)
        Me.lblCommandResult.TabIndex = 2
        Me.lblCommandResult.Text = "lblCommandResult"
        '
        'btnKeepXbeeAwake
        '
        Me.btnKeepXbeeAwake.Location = New System.Drawing.Point(37, 140)
        Me.btnKeepXbeeAwake.Name = "btnKeepXbeeAwake"
        Me.btnKeepXbeeAwake.Size = New System.Drawing.Size(232, 38)
        Me.btnKeepXbeeAwake.TabIndex = 1
        Me.btnKeepXbeeAwake.Text = "Keep Radio Awake 2 Min."
        Me.btnKeepXbeeAwake.UseVisualStyleBackColor = True
        '
        'lblKeepAwakeInstructions
        '
        Me.lblKeepAwakeInstructions.Location = New System.Drawing.Point(21, 40)
        Me.lblKeepAwakeInstructions.Name = "lblKeepAwakeInstructions"
        Me.lblKeepAwakeInstructions.Size = New System.Drawing.Size(607, 60)
        Me.lblKeepAwakeInstructions.TabIndex = 0
        Me.lblKeepAwakeInstructions.Text = "lblKeepAwakeInstructions"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.White
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(55, 12)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(644, 17)
        Me.Label9.TabIndex = 75
        Me.Label9.Text = "For best results in updating the Sensor’s firmware, close all other windows appli" & _
    "cations."
        '
        'lblPickCorrectFirmware
        '
        Me.lblPickCorrectFirmware.AutoSize = True
        Me.lblPickCorrectFirmware.BackColor = System.Drawing.Color.White
        Me.lblPickCorrectFirmware.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPickCorrectFirmware.Location = New System.Drawing.Point(53, 77)
        Me.lblPickCorrectFirmware.Name = "lblPickCorrectFirmware"
        Me.lblPickCorrectFirmware.Size = New System.Drawing.Size(784, 25)
        Me.lblPickCorrectFirmware.TabIndex = 74
        Me.lblPickCorrectFirmware.Text = "Sensor type information unknown.  Program firmware only related to sensor type."
        '
        'lblNoFirmware
        '
        Me.lblNoFirmware.AutoSize = True
        Me.lblNoFirmware.BackColor = System.Drawing.Color.White
        Me.lblNoFirmware.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoFirmware.Location = New System.Drawing.Point(53, 38)
        Me.lblNoFirmware.Name = "lblNoFirmware"
        Me.lblNoFirmware.Size = New System.Drawing.Size(149, 25)
        Me.lblNoFirmware.TabIndex = 73
        Me.lblNoFirmware.Text = "lblNoFirmware"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblProgrammingMessage)
        Me.GroupBox1.Controls.Add(Me.cbFirmware)
        Me.GroupBox1.Controls.Add(Me.lblSuccessOrFailure)
        Me.GroupBox1.Controls.Add(Me.btnAbort)
        Me.GroupBox1.Controls.Add(Me.pbBootload)
        Me.GroupBox1.Controls.Add(Me.Label31)
        Me.GroupBox1.Controls.Add(Me.btnProgramFirmware)
        Me.GroupBox1.Location = New System.Drawing.Point(49, 105)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(804, 239)
        Me.GroupBox1.TabIndex = 72
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Program the Firmware"
        '
        'lblProgrammingMessage
        '
        Me.lblProgrammingMessage.AutoSize = True
        Me.lblProgrammingMessage.BackColor = System.Drawing.Color.White
        Me.lblProgrammingMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgrammingMessage.Location = New System.Drawing.Point(151, 154)
        Me.lblProgrammingMessage.Name = "lblProgrammingMessage"
        Me.lblProgrammingMessage.Size = New System.Drawing.Size(194, 20)
        Me.lblProgrammingMessage.TabIndex = 7
        Me.lblProgrammingMessage.Text = "lblProgrammingMessage"
        '
        'cbFirmware
        '
        Me.cbFirmware.FormattingEnabled = True
        Me.cbFirmware.Location = New System.Drawing.Point(170, 33)
        Me.cbFirmware.Name = "cbFirmware"
        Me.cbFirmware.Size = New System.Drawing.Size(623, 24)
        Me.cbFirmware.TabIndex = 6
        '
        'lblSuccessOrFailure
        '
        Me.lblSuccessOrFailure.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSuccessOrFailure.Location = New System.Drawing.Point(271, 188)
        Me.lblSuccessOrFailure.Name = "lblSuccessOrFailure"
        Me.lblSuccessOrFailure.Size = New System.Drawing.Size(278, 32)
        Me.lblSuccessOrFailure.TabIndex = 5
        Me.lblSuccessOrFailure.Text = "lblSuccessOrFailure"
        '
        'btnAbort
        '
        Me.btnAbort.Location = New System.Drawing.Point(377, 74)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.Size = New System.Drawing.Size(116, 32)
        Me.btnAbort.TabIndex = 4
        Me.btnAbort.Text = "&Abort"
        Me.btnAbort.UseVisualStyleBackColor = True
        '
        'pbBootload
        '
        Me.pbBootload.Location = New System.Drawing.Point(148, 112)
        Me.pbBootload.Name = "pbBootload"
        Me.pbBootload.Size = New System.Drawing.Size(489, 25)
        Me.pbBootload.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pbBootload.TabIndex = 3
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(6, 34)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(159, 23)
        Me.Label31.TabIndex = 2
        Me.Label31.Text = "Firmware Selection:"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnProgramFirmware
        '
        Me.btnProgramFirmware.Location = New System.Drawing.Point(265, 74)
        Me.btnProgramFirmware.Name = "btnProgramFirmware"
        Me.btnProgramFirmware.Size = New System.Drawing.Size(106, 32)
        Me.btnProgramFirmware.TabIndex = 1
        Me.btnProgramFirmware.Text = "&Program"
        Me.btnProgramFirmware.UseVisualStyleBackColor = True
        '
        'TabFactory
        '
        Me.TabFactory.Controls.Add(Me.GroupBox5)
        Me.TabFactory.Controls.Add(Me.GroupBox4)
        Me.TabFactory.Controls.Add(Me.btnShowEEPROM128)
        Me.TabFactory.Controls.Add(Me.btnShowEEPROM1024)
        Me.TabFactory.Controls.Add(Me.gbRange)
        Me.TabFactory.Controls.Add(Me.btnWaveformToFile)
        Me.TabFactory.Controls.Add(Me.btnDeSerializeTest)
        Me.TabFactory.Controls.Add(Me.btnSerialize)
        Me.TabFactory.Controls.Add(Me.btnRadioAwake2Min)
        Me.TabFactory.Controls.Add(Me.btnBoot)
        Me.TabFactory.Controls.Add(Me.Label23)
        Me.TabFactory.Controls.Add(Me.gbManualCommands)
        Me.TabFactory.Controls.Add(Me.lstMessages)
        Me.TabFactory.Controls.Add(Me.GroupBox2)
        Me.TabFactory.Controls.Add(Me.gbWatchdog)
        Me.TabFactory.Controls.Add(Me.gbTemperature)
        Me.TabFactory.Controls.Add(Me.gbSerialNumber)
        Me.TabFactory.Controls.Add(Me.btnGetRangeAndTemp)
        Me.TabFactory.Location = New System.Drawing.Point(4, 25)
        Me.TabFactory.Name = "TabFactory"
        Me.TabFactory.Padding = New System.Windows.Forms.Padding(3)
        Me.TabFactory.Size = New System.Drawing.Size(1037, 624)
        Me.TabFactory.TabIndex = 5
        Me.TabFactory.Text = "Factory"
        Me.TabFactory.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label2)
        Me.GroupBox5.Controls.Add(Me.btnWriteEE2Bytes)
        Me.GroupBox5.Controls.Add(Me.btnWriteEE1Byte)
        Me.GroupBox5.Controls.Add(Me.txtWriteEEdata)
        Me.GroupBox5.Controls.Add(Me.txtWriteEEadr)
        Me.GroupBox5.Controls.Add(Me.Label22)
        Me.GroupBox5.Controls.Add(Me.Label20)
        Me.GroupBox5.Location = New System.Drawing.Point(753, 525)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(278, 99)
        Me.GroupBox5.TabIndex = 262
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Write EEPROM"
        '
        'btnWriteEE2Bytes
        '
        Me.btnWriteEE2Bytes.Location = New System.Drawing.Point(138, 48)
        Me.btnWriteEE2Bytes.Name = "btnWriteEE2Bytes"
        Me.btnWriteEE2Bytes.Size = New System.Drawing.Size(121, 23)
        Me.btnWriteEE2Bytes.TabIndex = 0
        Me.btnWriteEE2Bytes.Text = "Write 2 Bytes"
        Me.btnWriteEE2Bytes.UseVisualStyleBackColor = True
        '
        'btnWriteEE1Byte
        '
        Me.btnWriteEE1Byte.Location = New System.Drawing.Point(10, 48)
        Me.btnWriteEE1Byte.Name = "btnWriteEE1Byte"
        Me.btnWriteEE1Byte.Size = New System.Drawing.Size(117, 23)
        Me.btnWriteEE1Byte.TabIndex = 0
        Me.btnWriteEE1Byte.Text = "Write 1 Byte"
        Me.btnWriteEE1Byte.UseVisualStyleBackColor = True
        '
        'txtWriteEEdata
        '
        Me.txtWriteEEdata.Location = New System.Drawing.Point(193, 20)
        Me.txtWriteEEdata.Name = "txtWriteEEdata"
        Me.txtWriteEEdata.Size = New System.Drawing.Size(79, 22)
        Me.txtWriteEEdata.TabIndex = 42
        '
        'txtWriteEEadr
        '
        Me.txtWriteEEadr.Location = New System.Drawing.Point(79, 20)
        Me.txtWriteEEadr.Name = "txtWriteEEadr"
        Me.txtWriteEEadr.Size = New System.Drawing.Size(49, 22)
        Me.txtWriteEEadr.TabIndex = 42
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(145, 23)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(42, 17)
        Me.Label22.TabIndex = 4
        Me.Label22.Text = "Data:"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(20, 23)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(64, 17)
        Me.Label20.TabIndex = 4
        Me.Label20.Text = "Address:"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.cboCustomWaveformGain)
        Me.GroupBox4.Controls.Add(Me.chkCustomWaveform)
        Me.GroupBox4.Controls.Add(Me.Label18)
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Controls.Add(Me.txtCustomWaveformCycles)
        Me.GroupBox4.Location = New System.Drawing.Point(11, 34)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(729, 46)
        Me.GroupBox4.TabIndex = 261
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Custom Waveform"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(360, 18)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(79, 17)
        Me.Label10.TabIndex = 227
        Me.Label10.Text = "TEST ME!"
        '
        'cboCustomWaveformGain
        '
        Me.cboCustomWaveformGain.FormattingEnabled = True
        Me.cboCustomWaveformGain.Location = New System.Drawing.Point(639, 18)
        Me.cboCustomWaveformGain.Name = "cboCustomWaveformGain"
        Me.cboCustomWaveformGain.Size = New System.Drawing.Size(79, 24)
        Me.cboCustomWaveformGain.TabIndex = 226
        '
        'chkCustomWaveform
        '
        Me.chkCustomWaveform.AutoSize = True
        Me.chkCustomWaveform.Location = New System.Drawing.Point(16, 15)
        Me.chkCustomWaveform.Name = "chkCustomWaveform"
        Me.chkCustomWaveform.Size = New System.Drawing.Size(328, 21)
        Me.chkCustomWaveform.TabIndex = 0
        Me.chkCustomWaveform.Text = "&Use this cycles and gain when getting waveform"
        Me.chkCustomWaveform.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(575, 18)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(59, 23)
        Me.Label18.TabIndex = 14
        Me.Label18.Text = "Gain:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(431, 18)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(78, 23)
        Me.Label16.TabIndex = 14
        Me.Label16.Text = "Cycles:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCustomWaveformCycles
        '
        Me.txtCustomWaveformCycles.Location = New System.Drawing.Point(511, 17)
        Me.txtCustomWaveformCycles.Name = "txtCustomWaveformCycles"
        Me.txtCustomWaveformCycles.Size = New System.Drawing.Size(56, 22)
        Me.txtCustomWaveformCycles.TabIndex = 225
        Me.txtCustomWaveformCycles.Text = "1"
        '
        'btnShowEEPROM128
        '
        Me.btnShowEEPROM128.Location = New System.Drawing.Point(511, 355)
        Me.btnShowEEPROM128.Name = "btnShowEEPROM128"
        Me.btnShowEEPROM128.Size = New System.Drawing.Size(218, 25)
        Me.btnShowEEPROM128.TabIndex = 260
        Me.btnShowEEPROM128.Text = "Show &EEPROM (0-127)"
        Me.btnShowEEPROM128.UseVisualStyleBackColor = True
        '
        'btnShowEEPROM1024
        '
        Me.btnShowEEPROM1024.Location = New System.Drawing.Point(511, 331)
        Me.btnShowEEPROM1024.Name = "btnShowEEPROM1024"
        Me.btnShowEEPROM1024.Size = New System.Drawing.Size(218, 25)
        Me.btnShowEEPROM1024.TabIndex = 259
        Me.btnShowEEPROM1024.Text = "Show &EEPROM (0-1023)"
        Me.btnShowEEPROM1024.UseVisualStyleBackColor = True
        '
        'gbRange
        '
        Me.gbRange.Controls.Add(Me.lblRangeCalValue)
        Me.gbRange.Controls.Add(Me.Label24)
        Me.gbRange.Controls.Add(Me.txtDeltaRangeCalVal)
        Me.gbRange.Controls.Add(Me.Label17)
        Me.gbRange.Controls.Add(Me.btnDecreaseRange)
        Me.gbRange.Controls.Add(Me.btnIncreaseRange)
        Me.gbRange.Controls.Add(Me.lblRangeUnits)
        Me.gbRange.Controls.Add(Me.lblRange1)
        Me.gbRange.Controls.Add(Me.txtRange)
        Me.gbRange.Location = New System.Drawing.Point(6, 82)
        Me.gbRange.Name = "gbRange"
        Me.gbRange.Size = New System.Drawing.Size(353, 108)
        Me.gbRange.TabIndex = 248
        Me.gbRange.TabStop = False
        Me.gbRange.Text = "Calibrate Range"
        '
        'lblRangeCalValue
        '
        Me.lblRangeCalValue.BackColor = System.Drawing.Color.White
        Me.lblRangeCalValue.Location = New System.Drawing.Point(182, 60)
        Me.lblRangeCalValue.Name = "lblRangeCalValue"
        Me.lblRangeCalValue.Size = New System.Drawing.Size(63, 22)
        Me.lblRangeCalValue.TabIndex = 228
        Me.lblRangeCalValue.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(19, 83)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(142, 22)
        Me.Label24.TabIndex = 224
        Me.Label24.Text = "Delta Cal Value:"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtDeltaRangeCalVal
        '
        Me.txtDeltaRangeCalVal.Location = New System.Drawing.Point(182, 83)
        Me.txtDeltaRangeCalVal.Name = "txtDeltaRangeCalVal"
        Me.txtDeltaRangeCalVal.Size = New System.Drawing.Size(63, 22)
        Me.txtDeltaRangeCalVal.TabIndex = 223
        Me.txtDeltaRangeCalVal.Text = "5"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(19, 62)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(142, 26)
        Me.Label17.TabIndex = 222
        Me.Label17.Text = "Calibration Value:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnDecreaseRange
        '
        Me.btnDecreaseRange.Location = New System.Drawing.Point(181, 32)
        Me.btnDecreaseRange.Name = "btnDecreaseRange"
        Me.btnDecreaseRange.Size = New System.Drawing.Size(135, 26)
        Me.btnDecreaseRange.TabIndex = 220
        Me.btnDecreaseRange.Text = "&Decrease Range"
        Me.btnDecreaseRange.UseVisualStyleBackColor = True
        '
        'btnIncreaseRange
        '
        Me.btnIncreaseRange.Location = New System.Drawing.Point(38, 33)
        Me.btnIncreaseRange.Name = "btnIncreaseRange"
        Me.btnIncreaseRange.Size = New System.Drawing.Size(134, 26)
        Me.btnIncreaseRange.TabIndex = 219
        Me.btnIncreaseRange.Text = "&Increase Range"
        Me.btnIncreaseRange.UseVisualStyleBackColor = True
        '
        'lblRangeUnits
        '
        Me.lblRangeUnits.Location = New System.Drawing.Point(256, 12)
        Me.lblRangeUnits.Name = "lblRangeUnits"
        Me.lblRangeUnits.Size = New System.Drawing.Size(66, 26)
        Me.lblRangeUnits.TabIndex = 218
        Me.lblRangeUnits.Text = "Inches"
        '
        'lblRange1
        '
        Me.lblRange1.Location = New System.Drawing.Point(113, 12)
        Me.lblRange1.Name = "lblRange1"
        Me.lblRange1.Size = New System.Drawing.Size(66, 26)
        Me.lblRange1.TabIndex = 217
        Me.lblRange1.Text = "Range:"
        Me.lblRange1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtRange
        '
        Me.txtRange.Location = New System.Drawing.Point(185, 12)
        Me.txtRange.Name = "txtRange"
        Me.txtRange.Size = New System.Drawing.Size(65, 22)
        Me.txtRange.TabIndex = 216
        '
        'btnWaveformToFile
        '
        Me.btnWaveformToFile.Location = New System.Drawing.Point(507, 6)
        Me.btnWaveformToFile.Name = "btnWaveformToFile"
        Me.btnWaveformToFile.Size = New System.Drawing.Size(163, 27)
        Me.btnWaveformToFile.TabIndex = 258
        Me.btnWaveformToFile.Text = "Save Waveform to File"
        Me.btnWaveformToFile.UseVisualStyleBackColor = True
        '
        'btnDeSerializeTest
        '
        Me.btnDeSerializeTest.Location = New System.Drawing.Point(100, 9)
        Me.btnDeSerializeTest.Name = "btnDeSerializeTest"
        Me.btnDeSerializeTest.Size = New System.Drawing.Size(93, 23)
        Me.btnDeSerializeTest.TabIndex = 257
        Me.btnDeSerializeTest.Text = "Deserialize"
        Me.btnDeSerializeTest.UseVisualStyleBackColor = True
        '
        'btnSerialize
        '
        Me.btnSerialize.Location = New System.Drawing.Point(6, 9)
        Me.btnSerialize.Name = "btnSerialize"
        Me.btnSerialize.Size = New System.Drawing.Size(88, 23)
        Me.btnSerialize.TabIndex = 256
        Me.btnSerialize.Text = "Serialize"
        Me.btnSerialize.UseVisualStyleBackColor = True
        '
        'btnRadioAwake2Min
        '
        Me.btnRadioAwake2Min.Location = New System.Drawing.Point(511, 299)
        Me.btnRadioAwake2Min.Name = "btnRadioAwake2Min"
        Me.btnRadioAwake2Min.Size = New System.Drawing.Size(221, 32)
        Me.btnRadioAwake2Min.TabIndex = 255
        Me.btnRadioAwake2Min.Text = "Keep Radio Awake 2 Min."
        Me.btnRadioAwake2Min.UseVisualStyleBackColor = True
        '
        'btnBoot
        '
        Me.btnBoot.Location = New System.Drawing.Point(676, 9)
        Me.btnBoot.Name = "btnBoot"
        Me.btnBoot.Size = New System.Drawing.Size(64, 26)
        Me.btnBoot.TabIndex = 254
        Me.btnBoot.Text = "&Boot"
        Me.btnBoot.UseVisualStyleBackColor = True
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(498, 423)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(265, 23)
        Me.Label23.TabIndex = 24
        Me.Label23.Text = "Messages:"
        '
        'gbManualCommands
        '
        Me.gbManualCommands.Controls.Add(Me.Label11)
        Me.gbManualCommands.Controls.Add(Me.txtManualBytesOut)
        Me.gbManualCommands.Controls.Add(Me.txtResponseTime)
        Me.gbManualCommands.Controls.Add(Me.Label14)
        Me.gbManualCommands.Controls.Add(Me.txtOffset)
        Me.gbManualCommands.Controls.Add(Me.lstBytesSent)
        Me.gbManualCommands.Controls.Add(Me.Label13)
        Me.gbManualCommands.Controls.Add(Me.Label12)
        Me.gbManualCommands.Controls.Add(Me.btnStopWaiting)
        Me.gbManualCommands.Controls.Add(Me.lblMAC1)
        Me.gbManualCommands.Controls.Add(Me.btnSend)
        Me.gbManualCommands.Controls.Add(Me.lstBytesBack)
        Me.gbManualCommands.Location = New System.Drawing.Point(749, 9)
        Me.gbManualCommands.Name = "gbManualCommands"
        Me.gbManualCommands.Size = New System.Drawing.Size(283, 514)
        Me.gbManualCommands.TabIndex = 253
        Me.gbManualCommands.TabStop = False
        Me.gbManualCommands.Text = "Manual Commands"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(12, 384)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(266, 38)
        Me.Label11.TabIndex = 44
        Me.Label11.Text = "Bytes to send out (e.g.  1 251 7 1 7 1) (no MAC, it calcs and sends checksum):"
        '
        'txtManualBytesOut
        '
        Me.txtManualBytesOut.Location = New System.Drawing.Point(10, 424)
        Me.txtManualBytesOut.Name = "txtManualBytesOut"
        Me.txtManualBytesOut.Size = New System.Drawing.Size(265, 22)
        Me.txtManualBytesOut.TabIndex = 43
        '
        'txtResponseTime
        '
        Me.txtResponseTime.Location = New System.Drawing.Point(229, 485)
        Me.txtResponseTime.Name = "txtResponseTime"
        Me.txtResponseTime.Size = New System.Drawing.Size(49, 22)
        Me.txtResponseTime.TabIndex = 42
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(7, 488)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(225, 17)
        Me.Label14.TabIndex = 41
        Me.Label14.Text = "last byte sent to 1st byte rec mSec"
        '
        'txtOffset
        '
        Me.txtOffset.Location = New System.Drawing.Point(174, 356)
        Me.txtOffset.Name = "txtOffset"
        Me.txtOffset.Size = New System.Drawing.Size(52, 22)
        Me.txtOffset.TabIndex = 40
        '
        'lstBytesSent
        '
        Me.lstBytesSent.FormattingEnabled = True
        Me.lstBytesSent.ItemHeight = 16
        Me.lstBytesSent.Location = New System.Drawing.Point(35, 40)
        Me.lstBytesSent.Name = "lstBytesSent"
        Me.lstBytesSent.Size = New System.Drawing.Size(85, 308)
        Me.lstBytesSent.TabIndex = 39
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(37, 18)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(61, 23)
        Me.Label13.TabIndex = 38
        Me.Label13.Text = "Sent"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(137, 18)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(76, 23)
        Me.Label12.TabIndex = 37
        Me.Label12.Text = "Received"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnStopWaiting
        '
        Me.btnStopWaiting.Location = New System.Drawing.Point(82, 453)
        Me.btnStopWaiting.Name = "btnStopWaiting"
        Me.btnStopWaiting.Size = New System.Drawing.Size(160, 26)
        Me.btnStopWaiting.TabIndex = 36
        Me.btnStopWaiting.Text = "&Stop Waiting"
        Me.btnStopWaiting.UseVisualStyleBackColor = True
        Me.btnStopWaiting.Visible = False
        '
        'lblMAC1
        '
        Me.lblMAC1.Location = New System.Drawing.Point(15, 356)
        Me.lblMAC1.Name = "lblMAC1"
        Me.lblMAC1.Size = New System.Drawing.Size(153, 23)
        Me.lblMAC1.TabIndex = 35
        Me.lblMAC1.Text = "Received index offset:"
        Me.lblMAC1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnSend
        '
        Me.btnSend.Location = New System.Drawing.Point(72, 453)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(96, 26)
        Me.btnSend.TabIndex = 34
        Me.btnSend.Text = "&Send"
        Me.btnSend.UseVisualStyleBackColor = True
        '
        'lstBytesBack
        '
        Me.lstBytesBack.FormattingEnabled = True
        Me.lstBytesBack.ItemHeight = 16
        Me.lstBytesBack.Location = New System.Drawing.Point(140, 40)
        Me.lstBytesBack.Name = "lstBytesBack"
        Me.lstBytesBack.Size = New System.Drawing.Size(85, 308)
        Me.lstBytesBack.TabIndex = 33
        '
        'lstMessages
        '
        Me.lstMessages.FormattingEnabled = True
        Me.lstMessages.ItemHeight = 16
        Me.lstMessages.Location = New System.Drawing.Point(498, 454)
        Me.lstMessages.Name = "lstMessages"
        Me.lstMessages.Size = New System.Drawing.Size(244, 164)
        Me.lstMessages.TabIndex = 252
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chk50PctDC)
        Me.GroupBox2.Controls.Add(Me.txtFrequency)
        Me.GroupBox2.Controls.Add(Me.lblFreqRange)
        Me.GroupBox2.Controls.Add(Me.lblTemperatures)
        Me.GroupBox2.Controls.Add(Me.cbGain)
        Me.GroupBox2.Controls.Add(Me.cbFrequency)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.lblTemp2)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.lblPkDetWindowUnitsEnd)
        Me.GroupBox2.Controls.Add(Me.lblPkDetWindowUnitsStart)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.lblFailMessage)
        Me.GroupBox2.Controls.Add(Me.btnSendCommand)
        Me.GroupBox2.Controls.Add(Me.lblMaxPeakDet2)
        Me.GroupBox2.Controls.Add(Me.lblMaxPeakDet)
        Me.GroupBox2.Controls.Add(Me.lblRing)
        Me.GroupBox2.Controls.Add(Me.lblTemp)
        Me.GroupBox2.Controls.Add(Me.Label48)
        Me.GroupBox2.Controls.Add(Me.Label47)
        Me.GroupBox2.Controls.Add(Me.Label45)
        Me.GroupBox2.Controls.Add(Me.txtPkDetWindowEnd)
        Me.GroupBox2.Controls.Add(Me.txtPkDetWindowStart)
        Me.GroupBox2.Controls.Add(Me.txtTransmitCycles)
        Me.GroupBox2.Controls.Add(Me.txtThresholdIndex)
        Me.GroupBox2.Controls.Add(Me.txtPings)
        Me.GroupBox2.Controls.Add(Me.Label44)
        Me.GroupBox2.Controls.Add(Me.Label43)
        Me.GroupBox2.Controls.Add(Me.Label42)
        Me.GroupBox2.Controls.Add(Me.Label41)
        Me.GroupBox2.Controls.Add(Me.Label34)
        Me.GroupBox2.Controls.Add(Me.Label33)
        Me.GroupBox2.Controls.Add(Me.Label32)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 289)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(486, 323)
        Me.GroupBox2.TabIndex = 251
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Test Ultrasonics"
        '
        'chk50PctDC
        '
        Me.chk50PctDC.AutoSize = True
        Me.chk50PctDC.Location = New System.Drawing.Point(353, 99)
        Me.chk50PctDC.Name = "chk50PctDC"
        Me.chk50PctDC.Size = New System.Drawing.Size(126, 21)
        Me.chk50PctDC.TabIndex = 29
        Me.chk50PctDC.Text = "50% Duty Cycle"
        Me.chk50PctDC.UseVisualStyleBackColor = True
        '
        'txtFrequency
        '
        Me.txtFrequency.Location = New System.Drawing.Point(176, 97)
        Me.txtFrequency.Name = "txtFrequency"
        Me.txtFrequency.Size = New System.Drawing.Size(69, 22)
        Me.txtFrequency.TabIndex = 28
        Me.txtFrequency.Text = "100000"
        '
        'lblFreqRange
        '
        Me.lblFreqRange.AutoSize = True
        Me.lblFreqRange.Location = New System.Drawing.Point(249, 100)
        Me.lblFreqRange.Name = "lblFreqRange"
        Me.lblFreqRange.Size = New System.Drawing.Size(101, 17)
        Me.lblFreqRange.TabIndex = 27
        Me.lblFreqRange.Text = "20000-307692"
        '
        'lblTemperatures
        '
        Me.lblTemperatures.AutoSize = True
        Me.lblTemperatures.Location = New System.Drawing.Point(356, 246)
        Me.lblTemperatures.Name = "lblTemperatures"
        Me.lblTemperatures.Size = New System.Drawing.Size(111, 17)
        Me.lblTemperatures.TabIndex = 27
        Me.lblTemperatures.Text = "lblTemperatures"
        '
        'cbGain
        '
        Me.cbGain.FormattingEnabled = True
        Me.cbGain.Location = New System.Drawing.Point(176, 146)
        Me.cbGain.Name = "cbGain"
        Me.cbGain.Size = New System.Drawing.Size(100, 24)
        Me.cbGain.TabIndex = 26
        '
        'cbFrequency
        '
        Me.cbFrequency.FormattingEnabled = True
        Me.cbFrequency.Location = New System.Drawing.Point(362, 282)
        Me.cbFrequency.Name = "cbFrequency"
        Me.cbFrequency.Size = New System.Drawing.Size(100, 24)
        Me.cbFrequency.TabIndex = 25
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(296, 50)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(45, 17)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "1-255"
        '
        'lblTemp2
        '
        Me.lblTemp2.BackColor = System.Drawing.Color.White
        Me.lblTemp2.Location = New System.Drawing.Point(204, 226)
        Me.lblTemp2.Name = "lblTemp2"
        Me.lblTemp2.Size = New System.Drawing.Size(86, 25)
        Me.lblTemp2.TabIndex = 23
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(366, 263)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 17)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "was freqs:"
        '
        'lblPkDetWindowUnitsEnd
        '
        Me.lblPkDetWindowUnitsEnd.AutoSize = True
        Me.lblPkDetWindowUnitsEnd.Location = New System.Drawing.Point(296, 200)
        Me.lblPkDetWindowUnitsEnd.Name = "lblPkDetWindowUnitsEnd"
        Me.lblPkDetWindowUnitsEnd.Size = New System.Drawing.Size(92, 17)
        Me.lblPkDetWindowUnitsEnd.TabIndex = 22
        Me.lblPkDetWindowUnitsEnd.Text = ".5 uSec Units"
        '
        'lblPkDetWindowUnitsStart
        '
        Me.lblPkDetWindowUnitsStart.AutoSize = True
        Me.lblPkDetWindowUnitsStart.Location = New System.Drawing.Point(296, 175)
        Me.lblPkDetWindowUnitsStart.Name = "lblPkDetWindowUnitsStart"
        Me.lblPkDetWindowUnitsStart.Size = New System.Drawing.Size(92, 17)
        Me.lblPkDetWindowUnitsStart.TabIndex = 22
        Me.lblPkDetWindowUnitsStart.Text = ".5 uSec Units"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(227, 261)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(43, 17)
        Me.Label15.TabIndex = 22
        Me.Label15.Text = "mSec"
        '
        'lblFailMessage
        '
        Me.lblFailMessage.BackColor = System.Drawing.Color.White
        Me.lblFailMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFailMessage.Location = New System.Drawing.Point(343, 18)
        Me.lblFailMessage.Name = "lblFailMessage"
        Me.lblFailMessage.Size = New System.Drawing.Size(119, 24)
        Me.lblFailMessage.TabIndex = 21
        Me.lblFailMessage.Text = "FAILURE"
        '
        'btnSendCommand
        '
        Me.btnSendCommand.Location = New System.Drawing.Point(157, 18)
        Me.btnSendCommand.Name = "btnSendCommand"
        Me.btnSendCommand.Size = New System.Drawing.Size(167, 25)
        Me.btnSendCommand.TabIndex = 20
        Me.btnSendCommand.Text = "&Send Command"
        Me.btnSendCommand.UseVisualStyleBackColor = True
        '
        'lblMaxPeakDet2
        '
        Me.lblMaxPeakDet2.BackColor = System.Drawing.Color.White
        Me.lblMaxPeakDet2.Location = New System.Drawing.Point(193, 283)
        Me.lblMaxPeakDet2.Name = "lblMaxPeakDet2"
        Me.lblMaxPeakDet2.Size = New System.Drawing.Size(97, 23)
        Me.lblMaxPeakDet2.TabIndex = 19
        '
        'lblMaxPeakDet
        '
        Me.lblMaxPeakDet.BackColor = System.Drawing.Color.White
        Me.lblMaxPeakDet.Location = New System.Drawing.Point(118, 283)
        Me.lblMaxPeakDet.Name = "lblMaxPeakDet"
        Me.lblMaxPeakDet.Size = New System.Drawing.Size(54, 23)
        Me.lblMaxPeakDet.TabIndex = 19
        '
        'lblRing
        '
        Me.lblRing.BackColor = System.Drawing.Color.White
        Me.lblRing.Location = New System.Drawing.Point(118, 255)
        Me.lblRing.Name = "lblRing"
        Me.lblRing.Size = New System.Drawing.Size(100, 23)
        Me.lblRing.TabIndex = 18
        '
        'lblTemp
        '
        Me.lblTemp.BackColor = System.Drawing.Color.White
        Me.lblTemp.Location = New System.Drawing.Point(118, 227)
        Me.lblTemp.Name = "lblTemp"
        Me.lblTemp.Size = New System.Drawing.Size(67, 23)
        Me.lblTemp.TabIndex = 17
        '
        'Label48
        '
        Me.Label48.Location = New System.Drawing.Point(16, 284)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(100, 23)
        Me.Label48.TabIndex = 16
        Me.Label48.Text = "Max Pk Det"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(16, 256)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(72, 17)
        Me.Label47.TabIndex = 15
        Me.Label47.Text = "Ring Time"
        '
        'Label45
        '
        Me.Label45.Location = New System.Drawing.Point(16, 228)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(100, 23)
        Me.Label45.TabIndex = 14
        Me.Label45.Text = "Temperature"
        '
        'txtPkDetWindowEnd
        '
        Me.txtPkDetWindowEnd.Location = New System.Drawing.Point(176, 197)
        Me.txtPkDetWindowEnd.Name = "txtPkDetWindowEnd"
        Me.txtPkDetWindowEnd.Size = New System.Drawing.Size(100, 22)
        Me.txtPkDetWindowEnd.TabIndex = 13
        Me.txtPkDetWindowEnd.Text = "4000"
        '
        'txtPkDetWindowStart
        '
        Me.txtPkDetWindowStart.Location = New System.Drawing.Point(176, 172)
        Me.txtPkDetWindowStart.Name = "txtPkDetWindowStart"
        Me.txtPkDetWindowStart.Size = New System.Drawing.Size(100, 22)
        Me.txtPkDetWindowStart.TabIndex = 12
        Me.txtPkDetWindowStart.Text = "3000"
        '
        'txtTransmitCycles
        '
        Me.txtTransmitCycles.Location = New System.Drawing.Point(176, 120)
        Me.txtTransmitCycles.Name = "txtTransmitCycles"
        Me.txtTransmitCycles.Size = New System.Drawing.Size(100, 22)
        Me.txtTransmitCycles.TabIndex = 10
        Me.txtTransmitCycles.Text = "10"
        '
        'txtThresholdIndex
        '
        Me.txtThresholdIndex.Location = New System.Drawing.Point(176, 72)
        Me.txtThresholdIndex.Name = "txtThresholdIndex"
        Me.txtThresholdIndex.Size = New System.Drawing.Size(100, 22)
        Me.txtThresholdIndex.TabIndex = 8
        Me.txtThresholdIndex.Text = "8"
        '
        'txtPings
        '
        Me.txtPings.Location = New System.Drawing.Point(176, 47)
        Me.txtPings.Name = "txtPings"
        Me.txtPings.Size = New System.Drawing.Size(100, 22)
        Me.txtPings.TabIndex = 7
        Me.txtPings.Text = "10"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(13, 201)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(132, 17)
        Me.Label44.TabIndex = 6
        Me.Label44.Text = "Pk Det Window End"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(13, 175)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(137, 17)
        Me.Label43.TabIndex = 5
        Me.Label43.Text = "Pk Det Window Start"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(13, 149)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(38, 17)
        Me.Label42.TabIndex = 4
        Me.Label42.Text = "Gain"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(13, 123)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(108, 17)
        Me.Label41.TabIndex = 3
        Me.Label41.Text = "Transmit Cycles"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(13, 97)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(100, 17)
        Me.Label34.TabIndex = 2
        Me.Label34.Text = "Frequency, Hz"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(13, 71)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(109, 17)
        Me.Label33.TabIndex = 1
        Me.Label33.Text = "Threshold Index"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(13, 45)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(43, 17)
        Me.Label32.TabIndex = 0
        Me.Label32.Text = "Pings"
        '
        'gbWatchdog
        '
        Me.gbWatchdog.Controls.Add(Me.txtHourSleepValue)
        Me.gbWatchdog.Controls.Add(Me.Label5)
        Me.gbWatchdog.Controls.Add(Me.Label3)
        Me.gbWatchdog.Controls.Add(Me.txtWatchdogSecs)
        Me.gbWatchdog.Controls.Add(Me.btnSetValues)
        Me.gbWatchdog.Controls.Add(Me.txtDataCollectionIntervalCal)
        Me.gbWatchdog.Controls.Add(Me.lblDataCollectionIntervalCal)
        Me.gbWatchdog.Location = New System.Drawing.Point(459, 193)
        Me.gbWatchdog.Name = "gbWatchdog"
        Me.gbWatchdog.Size = New System.Drawing.Size(283, 96)
        Me.gbWatchdog.TabIndex = 250
        Me.gbWatchdog.TabStop = False
        Me.gbWatchdog.Text = "Watchdog Related Values"
        '
        'txtHourSleepValue
        '
        Me.txtHourSleepValue.Location = New System.Drawing.Point(185, 69)
        Me.txtHourSleepValue.Name = "txtHourSleepValue"
        Me.txtHourSleepValue.Size = New System.Drawing.Size(60, 22)
        Me.txtHourSleepValue.TabIndex = 252
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(43, 69)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(142, 22)
        Me.Label5.TabIndex = 251
        Me.Label5.Text = "1 Hr. Sleep Value:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(101, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 23)
        Me.Label3.TabIndex = 250
        Me.Label3.Text = "Sec."
        '
        'txtWatchdogSecs
        '
        Me.txtWatchdogSecs.Location = New System.Drawing.Point(16, 21)
        Me.txtWatchdogSecs.Name = "txtWatchdogSecs"
        Me.txtWatchdogSecs.Size = New System.Drawing.Size(81, 22)
        Me.txtWatchdogSecs.TabIndex = 249
        '
        'btnSetValues
        '
        Me.btnSetValues.Location = New System.Drawing.Point(155, 20)
        Me.btnSetValues.Name = "btnSetValues"
        Me.btnSetValues.Size = New System.Drawing.Size(118, 24)
        Me.btnSetValues.TabIndex = 248
        Me.btnSetValues.Text = "Set &Values"
        Me.btnSetValues.UseVisualStyleBackColor = True
        '
        'txtDataCollectionIntervalCal
        '
        Me.txtDataCollectionIntervalCal.Location = New System.Drawing.Point(185, 46)
        Me.txtDataCollectionIntervalCal.Name = "txtDataCollectionIntervalCal"
        Me.txtDataCollectionIntervalCal.Size = New System.Drawing.Size(60, 22)
        Me.txtDataCollectionIntervalCal.TabIndex = 246
        '
        'lblDataCollectionIntervalCal
        '
        Me.lblDataCollectionIntervalCal.Location = New System.Drawing.Point(6, 48)
        Me.lblDataCollectionIntervalCal.Name = "lblDataCollectionIntervalCal"
        Me.lblDataCollectionIntervalCal.Size = New System.Drawing.Size(179, 22)
        Me.lblDataCollectionIntervalCal.TabIndex = 245
        Me.lblDataCollectionIntervalCal.Text = "Data Collection Cal Value:"
        Me.lblDataCollectionIntervalCal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'gbTemperature
        '
        Me.gbTemperature.Controls.Add(Me.lblTemperatureCalValue)
        Me.gbTemperature.Controls.Add(Me.Label25)
        Me.gbTemperature.Controls.Add(Me.txtDeltaTempCalVal)
        Me.gbTemperature.Controls.Add(Me.Label21)
        Me.gbTemperature.Controls.Add(Me.btnDecreaseTemperature)
        Me.gbTemperature.Controls.Add(Me.btnIncreaseTemperature)
        Me.gbTemperature.Controls.Add(Me.lblTemperatureUnits)
        Me.gbTemperature.Controls.Add(Me.lblTemperature1)
        Me.gbTemperature.Controls.Add(Me.txtTemperature)
        Me.gbTemperature.Location = New System.Drawing.Point(365, 82)
        Me.gbTemperature.Name = "gbTemperature"
        Me.gbTemperature.Size = New System.Drawing.Size(375, 112)
        Me.gbTemperature.TabIndex = 249
        Me.gbTemperature.TabStop = False
        Me.gbTemperature.Text = "Calibrate Temperature"
        '
        'lblTemperatureCalValue
        '
        Me.lblTemperatureCalValue.BackColor = System.Drawing.Color.White
        Me.lblTemperatureCalValue.Location = New System.Drawing.Point(186, 63)
        Me.lblTemperatureCalValue.Name = "lblTemperatureCalValue"
        Me.lblTemperatureCalValue.Size = New System.Drawing.Size(56, 22)
        Me.lblTemperatureCalValue.TabIndex = 227
        Me.lblTemperatureCalValue.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(21, 87)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(142, 22)
        Me.Label25.TabIndex = 226
        Me.Label25.Text = "Delta Cal Value:"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtDeltaTempCalVal
        '
        Me.txtDeltaTempCalVal.Location = New System.Drawing.Point(186, 87)
        Me.txtDeltaTempCalVal.Name = "txtDeltaTempCalVal"
        Me.txtDeltaTempCalVal.Size = New System.Drawing.Size(56, 22)
        Me.txtDeltaTempCalVal.TabIndex = 225
        Me.txtDeltaTempCalVal.Text = "1"
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(21, 63)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(142, 26)
        Me.Label21.TabIndex = 224
        Me.Label21.Text = "Calibration Value:"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnDecreaseTemperature
        '
        Me.btnDecreaseTemperature.Location = New System.Drawing.Point(191, 37)
        Me.btnDecreaseTemperature.Name = "btnDecreaseTemperature"
        Me.btnDecreaseTemperature.Size = New System.Drawing.Size(170, 26)
        Me.btnDecreaseTemperature.TabIndex = 222
        Me.btnDecreaseTemperature.Text = "&Decrease Temperature"
        Me.btnDecreaseTemperature.UseVisualStyleBackColor = True
        '
        'btnIncreaseTemperature
        '
        Me.btnIncreaseTemperature.Location = New System.Drawing.Point(10, 38)
        Me.btnIncreaseTemperature.Name = "btnIncreaseTemperature"
        Me.btnIncreaseTemperature.Size = New System.Drawing.Size(170, 26)
        Me.btnIncreaseTemperature.TabIndex = 221
        Me.btnIncreaseTemperature.Text = "&Increase Temperature"
        Me.btnIncreaseTemperature.UseVisualStyleBackColor = True
        '
        'lblTemperatureUnits
        '
        Me.lblTemperatureUnits.Location = New System.Drawing.Point(289, 15)
        Me.lblTemperatureUnits.Name = "lblTemperatureUnits"
        Me.lblTemperatureUnits.Size = New System.Drawing.Size(87, 26)
        Me.lblTemperatureUnits.TabIndex = 220
        Me.lblTemperatureUnits.Text = "Degrees C"
        '
        'lblTemperature1
        '
        Me.lblTemperature1.Location = New System.Drawing.Point(86, 15)
        Me.lblTemperature1.Name = "lblTemperature1"
        Me.lblTemperature1.Size = New System.Drawing.Size(126, 26)
        Me.lblTemperature1.TabIndex = 219
        Me.lblTemperature1.Text = "Temperature:"
        Me.lblTemperature1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtTemperature
        '
        Me.txtTemperature.Location = New System.Drawing.Point(218, 15)
        Me.txtTemperature.Name = "txtTemperature"
        Me.txtTemperature.Size = New System.Drawing.Size(65, 22)
        Me.txtTemperature.TabIndex = 218
        '
        'gbSerialNumber
        '
        Me.gbSerialNumber.Controls.Add(Me.btnReadSerialNumber)
        Me.gbSerialNumber.Controls.Add(Me.lblSNRB)
        Me.gbSerialNumber.Controls.Add(Me.txtSerialNumberReadBack)
        Me.gbSerialNumber.Controls.Add(Me.btnWriteSerialNumber)
        Me.gbSerialNumber.Controls.Add(Me.Label19)
        Me.gbSerialNumber.Controls.Add(Me.txtSerialNumberToWrite)
        Me.gbSerialNumber.Location = New System.Drawing.Point(6, 193)
        Me.gbSerialNumber.Name = "gbSerialNumber"
        Me.gbSerialNumber.Size = New System.Drawing.Size(447, 96)
        Me.gbSerialNumber.TabIndex = 247
        Me.gbSerialNumber.TabStop = False
        Me.gbSerialNumber.Text = "Serial Number"
        '
        'btnReadSerialNumber
        '
        Me.btnReadSerialNumber.Location = New System.Drawing.Point(5, 54)
        Me.btnReadSerialNumber.Name = "btnReadSerialNumber"
        Me.btnReadSerialNumber.Size = New System.Drawing.Size(114, 26)
        Me.btnReadSerialNumber.TabIndex = 235
        Me.btnReadSerialNumber.Text = "R&ead"
        Me.btnReadSerialNumber.UseVisualStyleBackColor = True
        '
        'lblSNRB
        '
        Me.lblSNRB.Location = New System.Drawing.Point(112, 54)
        Me.lblSNRB.Name = "lblSNRB"
        Me.lblSNRB.Size = New System.Drawing.Size(178, 26)
        Me.lblSNRB.TabIndex = 234
        Me.lblSNRB.Text = "Serial Number read back:"
        Me.lblSNRB.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtSerialNumberReadBack
        '
        Me.txtSerialNumberReadBack.Location = New System.Drawing.Point(302, 54)
        Me.txtSerialNumberReadBack.Name = "txtSerialNumberReadBack"
        Me.txtSerialNumberReadBack.Size = New System.Drawing.Size(135, 22)
        Me.txtSerialNumberReadBack.TabIndex = 233
        '
        'btnWriteSerialNumber
        '
        Me.btnWriteSerialNumber.Location = New System.Drawing.Point(272, 21)
        Me.btnWriteSerialNumber.Name = "btnWriteSerialNumber"
        Me.btnWriteSerialNumber.Size = New System.Drawing.Size(114, 26)
        Me.btnWriteSerialNumber.TabIndex = 232
        Me.btnWriteSerialNumber.Text = "&Write"
        Me.btnWriteSerialNumber.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(11, 19)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(108, 26)
        Me.Label19.TabIndex = 231
        Me.Label19.Text = "Serial Number:"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtSerialNumberToWrite
        '
        Me.txtSerialNumberToWrite.Location = New System.Drawing.Point(125, 21)
        Me.txtSerialNumberToWrite.Name = "txtSerialNumberToWrite"
        Me.txtSerialNumberToWrite.Size = New System.Drawing.Size(135, 22)
        Me.txtSerialNumberToWrite.TabIndex = 230
        '
        'btnGetRangeAndTemp
        '
        Me.btnGetRangeAndTemp.Location = New System.Drawing.Point(199, 7)
        Me.btnGetRangeAndTemp.Name = "btnGetRangeAndTemp"
        Me.btnGetRangeAndTemp.Size = New System.Drawing.Size(306, 26)
        Me.btnGetRangeAndTemp.TabIndex = 246
        Me.btnGetRangeAndTemp.Text = "&Get Range and Temperature"
        Me.btnGetRangeAndTemp.UseVisualStyleBackColor = True
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(32, 19)
        '
        'ExportToDaToolStripMenuItem
        '
        Me.ExportToDaToolStripMenuItem.Name = "ExportToDaToolStripMenuItem"
        Me.ExportToDaToolStripMenuItem.Size = New System.Drawing.Size(32, 19)
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(400, 21)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(116, 30)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "&Abort"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(52, 86)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(489, 25)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(17, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(183, 23)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Full File Path:"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(217, 21)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(106, 32)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "&Program"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(16, 59)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(577, 22)
        Me.TextBox1.TabIndex = 0
        '
        'MenuStrip2
        '
        Me.MenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem})
        Me.MenuStrip2.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip2.Name = "MenuStrip2"
        Me.MenuStrip2.Size = New System.Drawing.Size(1065, 26)
        Me.MenuStrip2.TabIndex = 29
        Me.MenuStrip2.Text = "MenuStrip2"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveSensorToFileToolStripMenuItem})
        Me.FileToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.FileToolStripMenuItem.MergeIndex = 0
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(40, 22)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'SaveSensorToFileToolStripMenuItem
        '
        Me.SaveSensorToFileToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.SaveSensorToFileToolStripMenuItem.MergeIndex = 0
        Me.SaveSensorToFileToolStripMenuItem.Name = "SaveSensorToFileToolStripMenuItem"
        Me.SaveSensorToFileToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.SaveSensorToFileToolStripMenuItem.Text = "&Save Sensor to File"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(14, 75)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(244, 21)
        Me.Label2.TabIndex = 43
        Me.Label2.Text = "112-127 are protected"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmM3Sensor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1065, 676)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.MenuStrip2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmM3Sensor"
        Me.Text = "frmM3Sensor"
        Me.TabControl1.ResumeLayout(False)
        Me.tabSettings.ResumeLayout(False)
        Me.tabData.ResumeLayout(False)
        Me.tabData.PerformLayout()
        Me.tabWaveform.ResumeLayout(False)
        Me.tabProgramming.ResumeLayout(False)
        Me.tabProgramming.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabFactory.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.gbRange.ResumeLayout(False)
        Me.gbRange.PerformLayout()
        Me.gbManualCommands.ResumeLayout(False)
        Me.gbManualCommands.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.gbWatchdog.ResumeLayout(False)
        Me.gbWatchdog.PerformLayout()
        Me.gbTemperature.ResumeLayout(False)
        Me.gbTemperature.PerformLayout()
        Me.gbSerialNumber.ResumeLayout(False)
        Me.gbSerialNumber.PerformLayout()
        Me.MenuStrip2.ResumeLayout(False)
        Me.MenuStrip2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
