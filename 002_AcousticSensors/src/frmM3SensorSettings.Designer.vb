Partial Class frmM3SensorSettings
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.panelSettings = New System.Windows.Forms.Panel()
        Me.lblExtendedBlanking2Units = New System.Windows.Forms.Label()
        Me.txtExtendedBlanking2 = New System.Windows.Forms.TextBox()
        Me.lblExtendedBlanking2 = New System.Windows.Forms.Label()
        Me.lblExtendedBlanking1Units = New System.Windows.Forms.Label()
        Me.txtExtendedBlanking1 = New System.Windows.Forms.TextBox()
        Me.lblExtendedBlanking1 = New System.Windows.Forms.Label()
        Me.gbMpThresholds = New System.Windows.Forms.GroupBox()
        Me.lblRbMpThreshFromEE = New System.Windows.Forms.Label()
        Me.lblRbMpThreshStandard = New System.Windows.Forms.Label()
        Me.rbMpThreshFromEE = New System.Windows.Forms.RadioButton()
        Me.rbMpThreshStandard = New System.Windows.Forms.RadioButton()
        Me.lblThresh1Mp = New System.Windows.Forms.Label()
        Me.lblThresh2Mp = New System.Windows.Forms.Label()
        Me.lblThresh3Mp = New System.Windows.Forms.Label()
        Me.lblThresh4Mp = New System.Windows.Forms.Label()
        Me.lblThresh2TimeMp = New System.Windows.Forms.Label()
        Me.txtThresh2TimeMp = New System.Windows.Forms.TextBox()
        Me.lblThresh1MpUnits = New System.Windows.Forms.Label()
        Me.lblThresh3TimeMp = New System.Windows.Forms.Label()
        Me.lblThresh2MpUnits = New System.Windows.Forms.Label()
        Me.txtThresh3TimeMp = New System.Windows.Forms.TextBox()
        Me.lblThresh3MpUnits = New System.Windows.Forms.Label()
        Me.lblThresh4TimeMp = New System.Windows.Forms.Label()
        Me.lblThresh4TimeMpUnits = New System.Windows.Forms.Label()
        Me.txtThresh4TimeMp = New System.Windows.Forms.TextBox()
        Me.lblThresh2TimeMpUnits = New System.Windows.Forms.Label()
        Me.lblThresh4MpUnits = New System.Windows.Forms.Label()
        Me.lblThresh3TimeMpUnits = New System.Windows.Forms.Label()
        Me.gbSpThresholds = New System.Windows.Forms.GroupBox()
        Me.lblRbSpThreshFromEE = New System.Windows.Forms.Label()
        Me.rbSpThreshFromEE = New System.Windows.Forms.RadioButton()
        Me.lblThresh1Sp = New System.Windows.Forms.Label()
        Me.rbSpThreshStandard = New System.Windows.Forms.RadioButton()
        Me.lblThresh2Sp = New System.Windows.Forms.Label()
        Me.lblThresh3Sp = New System.Windows.Forms.Label()
        Me.lblThresh4Sp = New System.Windows.Forms.Label()
        Me.lblThresh2TimeSp = New System.Windows.Forms.Label()
        Me.txtThresh2TimeSp = New System.Windows.Forms.TextBox()
        Me.lblThresh1SpUnits = New System.Windows.Forms.Label()
        Me.lblThresh3TimeSp = New System.Windows.Forms.Label()
        Me.lblThresh2SpUnits = New System.Windows.Forms.Label()
        Me.txtThresh3TimeSp = New System.Windows.Forms.TextBox()
        Me.lblThresh3SpUnits = New System.Windows.Forms.Label()
        Me.lblThresh4TimeSp = New System.Windows.Forms.Label()
        Me.lblThresh4TimeSpUnits = New System.Windows.Forms.Label()
        Me.txtThresh4TimeSp = New System.Windows.Forms.TextBox()
        Me.lblThresh2TimeSpUnits = New System.Windows.Forms.Label()
        Me.lblThresh4SpUnits = New System.Windows.Forms.Label()
        Me.lblThresh3TimeSpUnits = New System.Windows.Forms.Label()
        Me.lblRbSpThreshStandard = New System.Windows.Forms.Label()
        Me.lblSleepCalUnits = New System.Windows.Forms.Label()
        Me.txtSleepCal = New System.Windows.Forms.TextBox()
        Me.lblSleepCal = New System.Windows.Forms.Label()
        Me.gbLpThresholds = New System.Windows.Forms.GroupBox()
        Me.lblSensitivity2 = New System.Windows.Forms.Label()
        Me.lblThresh1Lp = New System.Windows.Forms.Label()
        Me.lblThresh2Lp = New System.Windows.Forms.Label()
        Me.lblThresh3Lp = New System.Windows.Forms.Label()
        Me.lblThresh4Lp = New System.Windows.Forms.Label()
        Me.lblThresh2TimeLp = New System.Windows.Forms.Label()
        Me.txtThresh2TimeLp = New System.Windows.Forms.TextBox()
        Me.lblThresh1LpUnits = New System.Windows.Forms.Label()
        Me.lblThresh3TimeLp = New System.Windows.Forms.Label()
        Me.lblThresh2LpUnits = New System.Windows.Forms.Label()
        Me.txtThresh3TimeLp = New System.Windows.Forms.TextBox()
        Me.lblThresh3LpUnits = New System.Windows.Forms.Label()
        Me.lblThresh4TimeLp = New System.Windows.Forms.Label()
        Me.lblThresh4TimeLpUnits = New System.Windows.Forms.Label()
        Me.txtThresh4TimeLp = New System.Windows.Forms.TextBox()
        Me.lblThresh2TimeLpUnits = New System.Windows.Forms.Label()
        Me.cboSensitivity = New System.Windows.Forms.ComboBox()
        Me.lblThresh4LpUnits = New System.Windows.Forms.Label()
        Me.lblThresh3TimeLpUnits = New System.Windows.Forms.Label()
        Me.lblFirmwareVersion = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblModel = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblSerialNumber = New System.Windows.Forms.Label()
        Me.lblSerialNumberSS = New System.Windows.Forms.Label()
        Me.lblErrorUnits = New System.Windows.Forms.Label()
        Me.lblWaveformGainUnits = New System.Windows.Forms.Label()
        Me.lblWaveformTransmitCyclesUnits = New System.Windows.Forms.Label()
        Me.lblMinDistEnableUnits = New System.Windows.Forms.Label()
        Me.lblPingIntervalUnits = New System.Windows.Forms.Label()
        Me.lblPresetTemperatureUnits = New System.Windows.Forms.Label()
        Me.lblTemperatureCompensationUnits = New System.Windows.Forms.Label()
        Me.lblCommFailBootUnits = New System.Windows.Forms.Label()
        Me.lblAutoSendRecordsUnits = New System.Windows.Forms.Label()
        Me.lblOutgoingMessageModeUnits = New System.Windows.Forms.Label()
        Me.lblOperatingModeUnits = New System.Windows.Forms.Label()
        Me.lblAwakeTimerUnits = New System.Windows.Forms.Label()
        Me.lblDeepSleepTimerUnits = New System.Windows.Forms.Label()
        Me.lblDataCollectionIntervalUnits = New System.Windows.Forms.Label()
        Me.lblIDTagUnits = New System.Windows.Forms.Label()
        Me.btnClearError = New System.Windows.Forms.Button()
        Me.gbM150only = New System.Windows.Forms.GroupBox()
        Me.lblGainControlLongUnits = New System.Windows.Forms.Label()
        Me.lblGainControlShortUnits = New System.Windows.Forms.Label()
        Me.lblNoEchoTimeOutUnits = New System.Windows.Forms.Label()
        Me.txtNoEchoTimeout = New System.Windows.Forms.TextBox()
        Me.lblNoEchoTimeOut = New System.Windows.Forms.Label()
        Me.txtGainControlLong = New System.Windows.Forms.TextBox()
        Me.lblGainControlLong = New System.Windows.Forms.Label()
        Me.txtGainControlShort = New System.Windows.Forms.TextBox()
        Me.lblGainControlShort = New System.Windows.Forms.Label()
        Me.txtCommFailBoot = New System.Windows.Forms.TextBox()
        Me.lblParameterTip = New System.Windows.Forms.Label()
        Me.lblCommFailBoot = New System.Windows.Forms.Label()
        Me.txtAutoSendRecords = New System.Windows.Forms.TextBox()
        Me.lblAutoSendRecords = New System.Windows.Forms.Label()
        Me.txtOutgoingMessageMode = New System.Windows.Forms.TextBox()
        Me.lblOutgoingMessageMode = New System.Windows.Forms.Label()
        Me.txtAwakeTimer = New System.Windows.Forms.TextBox()
        Me.lblAwakeTimer = New System.Windows.Forms.Label()
        Me.txtDeepSleepTimer = New System.Windows.Forms.TextBox()
        Me.lblDeepSleepTimer = New System.Windows.Forms.Label()
        Me.txtOperatingMode = New System.Windows.Forms.TextBox()
        Me.txtUserDescription = New System.Windows.Forms.TextBox()
        Me.lblUserDescription = New System.Windows.Forms.Label()
        Me.txtPresetTemperature = New System.Windows.Forms.TextBox()
        Me.lblPresetTemperature = New System.Windows.Forms.Label()
        Me.txtPingInterval = New System.Windows.Forms.TextBox()
        Me.lblPingInterval = New System.Windows.Forms.Label()
        Me.txtMinDistEnable = New System.Windows.Forms.TextBox()
        Me.lblMinDistEnable = New System.Windows.Forms.Label()
        Me.txtWaveformTransmitCycles = New System.Windows.Forms.TextBox()
        Me.lblWaveformTransmitCycles = New System.Windows.Forms.Label()
        Me.txtWaveformGain = New System.Windows.Forms.TextBox()
        Me.lblWaveformGain = New System.Windows.Forms.Label()
        Me.txtTemperatureCompensation = New System.Windows.Forms.TextBox()
        Me.lblTemperatureCompensation = New System.Windows.Forms.Label()
        Me.txtError = New System.Windows.Forms.TextBox()
        Me.lblError = New System.Windows.Forms.Label()
        Me.lblOperatingMode = New System.Windows.Forms.Label()
        Me.txtDataInterval = New System.Windows.Forms.TextBox()
        Me.lblDataInterval = New System.Windows.Forms.Label()
        Me.txtIDTag = New System.Windows.Forms.TextBox()
        Me.lblIDTag = New System.Windows.Forms.Label()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.panelSettings.SuspendLayout()
        Me.gbMpThresholds.SuspendLayout()
        Me.gbSpThresholds.SuspendLayout()
        Me.gbLpThresholds.SuspendLayout()
        Me.gbM150only.SuspendLayout()
        Me.SuspendLayout()
        '
        'panelSettings
        '
        Me.panelSettings.Controls.Add(Me.lblExtendedBlanking2Units)
        Me.panelSettings.Controls.Add(Me.txtExtendedBlanking2)
        Me.panelSettings.Controls.Add(Me.lblExtendedBlanking2)
        Me.panelSettings.Controls.Add(Me.lblExtendedBlanking1Units)
        Me.panelSettings.Controls.Add(Me.txtExtendedBlanking1)
        Me.panelSettings.Controls.Add(Me.lblExtendedBlanking1)
        Me.panelSettings.Controls.Add(Me.gbMpThresholds)
        Me.panelSettings.Controls.Add(Me.gbSpThresholds)
        Me.panelSettings.Controls.Add(Me.lblSleepCalUnits)
        Me.panelSettings.Controls.Add(Me.txtSleepCal)
        Me.panelSettings.Controls.Add(Me.lblSleepCal)
        Me.panelSettings.Controls.Add(Me.gbLpThresholds)
        Me.panelSettings.Controls.Add(Me.lblFirmwareVersion)
        Me.panelSettings.Controls.Add(Me.Label4)
        Me.panelSettings.Controls.Add(Me.lblModel)
        Me.panelSettings.Controls.Add(Me.Label2)
        Me.panelSettings.Controls.Add(Me.lblSerialNumber)
        Me.panelSettings.Controls.Add(Me.lblSerialNumberSS)
        Me.panelSettings.Controls.Add(Me.lblErrorUnits)
        Me.panelSettings.Controls.Add(Me.lblWaveformGainUnits)
        Me.panelSettings.Controls.Add(Me.lblWaveformTransmitCyclesUnits)
        Me.panelSettings.Controls.Add(Me.lblMinDistEnableUnits)
        Me.panelSettings.Controls.Add(Me.lblPingIntervalUnits)
        Me.panelSettings.Controls.Add(Me.lblPresetTemperatureUnits)
        Me.panelSettings.Controls.Add(Me.lblTemperatureCompensationUnits)
        Me.panelSettings.Controls.Add(Me.lblCommFailBootUnits)
        Me.panelSettings.Controls.Add(Me.lblAutoSendRecordsUnits)
        Me.panelSettings.Controls.Add(Me.lblOutgoingMessageModeUnits)
        Me.panelSettings.Controls.Add(Me.lblOperatingModeUnits)
        Me.panelSettings.Controls.Add(Me.lblAwakeTimerUnits)
        Me.panelSettings.Controls.Add(Me.lblDeepSleepTimerUnits)
        Me.panelSettings.Controls.Add(Me.lblDataCollectionIntervalUnits)
        Me.panelSettings.Controls.Add(Me.lblIDTagUnits)
        Me.panelSettings.Controls.Add(Me.btnClearError)
        Me.panelSettings.Controls.Add(Me.gbM150only)
        Me.panelSettings.Controls.Add(Me.txtCommFailBoot)
        Me.panelSettings.Controls.Add(Me.lblParameterTip)
        Me.panelSettings.Controls.Add(Me.lblCommFailBoot)
        Me.panelSettings.Controls.Add(Me.txtAutoSendRecords)
        Me.panelSettings.Controls.Add(Me.lblAutoSendRecords)
        Me.panelSettings.Controls.Add(Me.txtOutgoingMessageMode)
        Me.panelSettings.Controls.Add(Me.lblOutgoingMessageMode)
        Me.panelSettings.Controls.Add(Me.txtAwakeTimer)
        Me.panelSettings.Controls.Add(Me.lblAwakeTimer)
        Me.panelSettings.Controls.Add(Me.txtDeepSleepTimer)
        Me.panelSettings.Controls.Add(Me.lblDeepSleepTimer)
        Me.panelSettings.Controls.Add(Me.txtOperatingMode)
        Me.panelSettings.Controls.Add(Me.txtUserDescription)
        Me.panelSettings.Controls.Add(Me.lblUserDescription)
        Me.panelSettings.Controls.Add(Me.txtPresetTemperature)
        Me.panelSettings.Controls.Add(Me.lblPresetTemperature)
        Me.panelSettings.Controls.Add(Me.txtPingInterval)
        Me.panelSettings.Controls.Add(Me.lblPingInterval)
        Me.panelSettings.Controls.Add(Me.txtMinDistEnable)
        Me.panelSettings.Controls.Add(Me.lblMinDistEnable)
        Me.panelSettings.Controls.Add(Me.txtWaveformTransmitCycles)
        Me.panelSettings.Controls.Add(Me.lblWaveformTransmitCycles)
        Me.panelSettings.Controls.Add(Me.txtWaveformGain)
        Me.panelSettings.Controls.Add(Me.lblWaveformGain)
        Me.panelSettings.Controls.Add(Me.txtTemperatureCompensation)
        Me.panelSettings.Controls.Add(Me.lblTemperatureCompensation)
        Me.panelSettings.Controls.Add(Me.txtError)
        Me.panelSettings.Controls.Add(Me.lblError)
        Me.panelSettings.Controls.Add(Me.lblOperatingMode)
        Me.panelSettings.Controls.Add(Me.txtDataInterval)
        Me.panelSettings.Controls.Add(Me.lblDataInterval)
        Me.panelSettings.Controls.Add(Me.txtIDTag)
        Me.panelSettings.Controls.Add(Me.lblIDTag)
        Me.panelSettings.Controls.Add(Me.btnApply)
        Me.panelSettings.Controls.Add(Me.btnCancel)
        Me.panelSettings.Controls.Add(Me.btnOK)
        Me.panelSettings.Location = New System.Drawing.Point(12, 14)
        Me.panelSettings.Name = "panelSettings"
        Me.panelSettings.Size = New System.Drawing.Size(1300, 660)
        Me.panelSettings.TabIndex = 0
        '
        'lblExtendedBlanking2Units
        '
        Me.lblExtendedBlanking2Units.AutoSize = True
        Me.lblExtendedBlanking2Units.Location = New System.Drawing.Point(319, 319)
        Me.lblExtendedBlanking2Units.Name = "lblExtendedBlanking2Units"
        Me.lblExtendedBlanking2Units.Size = New System.Drawing.Size(175, 17)
        Me.lblExtendedBlanking2Units.TabIndex = 252
        Me.lblExtendedBlanking2Units.Text = "lblExtendedBlanking2Units"
        '
        'txtExtendedBlanking2
        '
        Me.txtExtendedBlanking2.Location = New System.Drawing.Point(218, 316)
        Me.txtExtendedBlanking2.Name = "txtExtendedBlanking2"
        Me.txtExtendedBlanking2.Size = New System.Drawing.Size(95, 22)
        Me.txtExtendedBlanking2.TabIndex = 251
        '
        'lblExtendedBlanking2
        '
        Me.lblExtendedBlanking2.Location = New System.Drawing.Point(3, 319)
        Me.lblExtendedBlanking2.Name = "lblExtendedBlanking2"
        Me.lblExtendedBlanking2.Size = New System.Drawing.Size(210, 22)
        Me.lblExtendedBlanking2.TabIndex = 250
        Me.lblExtendedBlanking2.Text = "lblExtendedBlanking2"
        Me.lblExtendedBlanking2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblExtendedBlanking1Units
        '
        Me.lblExtendedBlanking1Units.AutoSize = True
        Me.lblExtendedBlanking1Units.Location = New System.Drawing.Point(319, 291)
        Me.lblExtendedBlanking1Units.Name = "lblExtendedBlanking1Units"
        Me.lblExtendedBlanking1Units.Size = New System.Drawing.Size(175, 17)
        Me.lblExtendedBlanking1Units.TabIndex = 249
        Me.lblExtendedBlanking1Units.Text = "lblExtendedBlanking1Units"
        '
        'txtExtendedBlanking1
        '
        Me.txtExtendedBlanking1.Location = New System.Drawing.Point(218, 288)
        Me.txtExtendedBlanking1.Name = "txtExtendedBlanking1"
        Me.txtExtendedBlanking1.Size = New System.Drawing.Size(95, 22)
        Me.txtExtendedBlanking1.TabIndex = 248
        '
        'lblExtendedBlanking1
        '
        Me.lblExtendedBlanking1.Location = New System.Drawing.Point(3, 291)
        Me.lblExtendedBlanking1.Name = "lblExtendedBlanking1"
        Me.lblExtendedBlanking1.Size = New System.Drawing.Size(210, 22)
        Me.lblExtendedBlanking1.TabIndex = 247
        Me.lblExtendedBlanking1.Text = "lblExtendedBlanking1"
        Me.lblExtendedBlanking1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'gbMpThresholds
        '
        Me.gbMpThresholds.Controls.Add(Me.lblRbMpThreshFromEE)
        Me.gbMpThresholds.Controls.Add(Me.lblRbMpThreshStandard)
        Me.gbMpThresholds.Controls.Add(Me.rbMpThreshFromEE)
        Me.gbMpThresholds.Controls.Add(Me.rbMpThreshStandard)
        Me.gbMpThresholds.Controls.Add(Me.lblThresh1Mp)
        Me.gbMpThresholds.Controls.Add(Me.lblThresh2Mp)
        Me.gbMpThresholds.Controls.Add(Me.lblThresh3Mp)
        Me.gbMpThresholds.Controls.Add(Me.lblThresh4Mp)
        Me.gbMpThresholds.Controls.Add(Me.lblThresh2TimeMp)
        Me.gbMpThresholds.Controls.Add(Me.txtThresh2TimeMp)
        Me.gbMpThresholds.Controls.Add(Me.lblThresh1MpUnits)
        Me.gbMpThresholds.Controls.Add(Me.lblThresh3TimeMp)
        Me.gbMpThresholds.Controls.Add(Me.lblThresh2MpUnits)
        Me.gbMpThresholds.Controls.Add(Me.txtThresh3TimeMp)
        Me.gbMpThresholds.Controls.Add(Me.lblThresh3MpUnits)
        Me.gbMpThresholds.Controls.Add(Me.lblThresh4TimeMp)
        Me.gbMpThresholds.Controls.Add(Me.lblThresh4TimeMpUnits)
        Me.gbMpThresholds.Controls.Add(Me.txtThresh4TimeMp)
        Me.gbMpThresholds.Controls.Add(Me.lblThresh2TimeMpUnits)
        Me.gbMpThresholds.Controls.Add(Me.lblThresh4MpUnits)
        Me.gbMpThresholds.Controls.Add(Me.lblThresh3TimeMpUnits)
        Me.gbMpThresholds.Location = New System.Drawing.Point(865, 411)
        Me.gbMpThresholds.Name = "gbMpThresholds"
        Me.gbMpThresholds.Size = New System.Drawing.Size(424, 249)
        Me.gbMpThresholds.TabIndex = 246
        Me.gbMpThresholds.TabStop = False
        Me.gbMpThresholds.Text = "Mid Ping Thresholds Settings"
        '
        'lblRbMpThreshFromEE
        '
        Me.lblRbMpThreshFromEE.Location = New System.Drawing.Point(195, 21)
        Me.lblRbMpThreshFromEE.Name = "lblRbMpThreshFromEE"
        Me.lblRbMpThreshFromEE.Size = New System.Drawing.Size(218, 22)
        Me.lblRbMpThreshFromEE.TabIndex = 237
        Me.lblRbMpThreshFromEE.Text = "Use Values from Sensor Memory"
        Me.lblRbMpThreshFromEE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRbMpThreshStandard
        '
        Me.lblRbMpThreshStandard.Location = New System.Drawing.Point(22, 20)
        Me.lblRbMpThreshStandard.Name = "lblRbMpThreshStandard"
        Me.lblRbMpThreshStandard.Size = New System.Drawing.Size(151, 22)
        Me.lblRbMpThreshStandard.TabIndex = 236
        Me.lblRbMpThreshStandard.Text = "Use Standard Values"
        Me.lblRbMpThreshStandard.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'rbMpThreshFromEE
        '
        Me.rbMpThreshFromEE.AutoSize = True
        Me.rbMpThreshFromEE.Location = New System.Drawing.Point(181, 26)
        Me.rbMpThreshFromEE.Name = "rbMpThreshFromEE"
        Me.rbMpThreshFromEE.Size = New System.Drawing.Size(14, 13)
        Me.rbMpThreshFromEE.TabIndex = 235
        Me.rbMpThreshFromEE.TabStop = True
        Me.rbMpThreshFromEE.UseVisualStyleBackColor = True
        '
        'rbMpThreshStandard
        '
        Me.rbMpThreshStandard.AutoSize = True
        Me.rbMpThreshStandard.Location = New System.Drawing.Point(7, 25)
        Me.rbMpThreshStandard.Name = "rbMpThreshStandard"
        Me.rbMpThreshStandard.Size = New System.Drawing.Size(14, 13)
        Me.rbMpThreshStandard.TabIndex = 234
        Me.rbMpThreshStandard.TabStop = True
        Me.rbMpThreshStandard.UseVisualStyleBackColor = True
        '
        'lblThresh1Mp
        '
        Me.lblThresh1Mp.Location = New System.Drawing.Point(10, 54)
        Me.lblThresh1Mp.Name = "lblThresh1Mp"
        Me.lblThresh1Mp.Size = New System.Drawing.Size(137, 22)
        Me.lblThresh1Mp.TabIndex = 130
        Me.lblThresh1Mp.Text = "lblThresh1Mp"
        Me.lblThresh1Mp.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblThresh2Mp
        '
        Me.lblThresh2Mp.Location = New System.Drawing.Point(22, 80)
        Me.lblThresh2Mp.Name = "lblThresh2Mp"
        Me.lblThresh2Mp.Size = New System.Drawing.Size(125, 22)
        Me.lblThresh2Mp.TabIndex = 132
        Me.lblThresh2Mp.Text = "lblThresh2Mp"
        Me.lblThresh2Mp.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblThresh3Mp
        '
        Me.lblThresh3Mp.Location = New System.Drawing.Point(22, 106)
        Me.lblThresh3Mp.Name = "lblThresh3Mp"
        Me.lblThresh3Mp.Size = New System.Drawing.Size(125, 22)
        Me.lblThresh3Mp.TabIndex = 134
        Me.lblThresh3Mp.Text = "lblThresh3Mp"
        Me.lblThresh3Mp.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblThresh4Mp
        '
        Me.lblThresh4Mp.Location = New System.Drawing.Point(25, 132)
        Me.lblThresh4Mp.Name = "lblThresh4Mp"
        Me.lblThresh4Mp.Size = New System.Drawing.Size(122, 22)
        Me.lblThresh4Mp.TabIndex = 136
        Me.lblThresh4Mp.Text = "lblThresh4Mp"
        Me.lblThresh4Mp.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblThresh2TimeMp
        '
        Me.lblThresh2TimeMp.Location = New System.Drawing.Point(4, 158)
        Me.lblThresh2TimeMp.Name = "lblThresh2TimeMp"
        Me.lblThresh2TimeMp.Size = New System.Drawing.Size(143, 22)
        Me.lblThresh2TimeMp.TabIndex = 144
        Me.lblThresh2TimeMp.Text = "lblThresh2TimeMp"
        Me.lblThresh2TimeMp.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtThresh2TimeMp
        '
        Me.txtThresh2TimeMp.Location = New System.Drawing.Point(151, 158)
        Me.txtThresh2TimeMp.Name = "txtThresh2TimeMp"
        Me.txtThresh2TimeMp.Size = New System.Drawing.Size(60, 22)
        Me.txtThresh2TimeMp.TabIndex = 145
        '
        'lblThresh1MpUnits
        '
        Me.lblThresh1MpUnits.AutoSize = True
        Me.lblThresh1MpUnits.Location = New System.Drawing.Point(237, 54)
        Me.lblThresh1MpUnits.Name = "lblThresh1MpUnits"
        Me.lblThresh1MpUnits.Size = New System.Drawing.Size(126, 17)
        Me.lblThresh1MpUnits.TabIndex = 233
        Me.lblThresh1MpUnits.Text = "lblThresh1MpUnits"
        '
        'lblThresh3TimeMp
        '
        Me.lblThresh3TimeMp.Location = New System.Drawing.Point(10, 184)
        Me.lblThresh3TimeMp.Name = "lblThresh3TimeMp"
        Me.lblThresh3TimeMp.Size = New System.Drawing.Size(137, 22)
        Me.lblThresh3TimeMp.TabIndex = 146
        Me.lblThresh3TimeMp.Text = "lblThresh3TimeMp"
        Me.lblThresh3TimeMp.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblThresh2MpUnits
        '
        Me.lblThresh2MpUnits.AutoSize = True
        Me.lblThresh2MpUnits.Location = New System.Drawing.Point(237, 80)
        Me.lblThresh2MpUnits.Name = "lblThresh2MpUnits"
        Me.lblThresh2MpUnits.Size = New System.Drawing.Size(126, 17)
        Me.lblThresh2MpUnits.TabIndex = 233
        Me.lblThresh2MpUnits.Text = "lblThresh2MpUnits"
        '
        'txtThresh3TimeMp
        '
        Me.txtThresh3TimeMp.Location = New System.Drawing.Point(151, 184)
        Me.txtThresh3TimeMp.Name = "txtThresh3TimeMp"
        Me.txtThresh3TimeMp.Size = New System.Drawing.Size(60, 22)
        Me.txtThresh3TimeMp.TabIndex = 147
        '
        'lblThresh3MpUnits
        '
        Me.lblThresh3MpUnits.AutoSize = True
        Me.lblThresh3MpUnits.Location = New System.Drawing.Point(237, 106)
        Me.lblThresh3MpUnits.Name = "lblThresh3MpUnits"
        Me.lblThresh3MpUnits.Size = New System.Drawing.Size(126, 17)
        Me.lblThresh3MpUnits.TabIndex = 233
        Me.lblThresh3MpUnits.Text = "lblThresh3MpUnits"
        '
        'lblThresh4TimeMp
        '
        Me.lblThresh4TimeMp.Location = New System.Drawing.Point(7, 210)
        Me.lblThresh4TimeMp.Name = "lblThresh4TimeMp"
        Me.lblThresh4TimeMp.Size = New System.Drawing.Size(140, 22)
        Me.lblThresh4TimeMp.TabIndex = 148
        Me.lblThresh4TimeMp.Text = "lblThresh4TimeMp"
        Me.lblThresh4TimeMp.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblThresh4TimeMpUnits
        '
        Me.lblThresh4TimeMpUnits.AutoSize = True
        Me.lblThresh4TimeMpUnits.Location = New System.Drawing.Point(237, 210)
        Me.lblThresh4TimeMpUnits.Name = "lblThresh4TimeMpUnits"
        Me.lblThresh4TimeMpUnits.Size = New System.Drawing.Size(157, 17)
        Me.lblThresh4TimeMpUnits.TabIndex = 233
        Me.lblThresh4TimeMpUnits.Text = "lblThresh4TimeMpUnits"
        '
        'txtThresh4TimeMp
        '
        Me.txtThresh4TimeMp.Location = New System.Drawing.Point(151, 210)
        Me.txtThresh4TimeMp.Name = "txtThresh4TimeMp"
        Me.txtThresh4TimeMp.Size = New System.Drawing.Size(60, 22)
        Me.txtThresh4TimeMp.TabIndex = 149
        '
        'lblThresh2TimeMpUnits
        '
        Me.lblThresh2TimeMpUnits.AutoSize = True
        Me.lblThresh2TimeMpUnits.Location = New System.Drawing.Point(237, 158)
        Me.lblThresh2TimeMpUnits.Name = "lblThresh2TimeMpUnits"
        Me.lblThresh2TimeMpUnits.Size = New System.Drawing.Size(157, 17)
        Me.lblThresh2TimeMpUnits.TabIndex = 233
        Me.lblThresh2TimeMpUnits.Text = "lblThresh2TimeMpUnits"
        '
        'lblThresh4MpUnits
        '
        Me.lblThresh4MpUnits.AutoSize = True
        Me.lblThresh4MpUnits.Location = New System.Drawing.Point(237, 132)
        Me.lblThresh4MpUnits.Name = "lblThresh4MpUnits"
        Me.lblThresh4MpUnits.Size = New System.Drawing.Size(126, 17)
        Me.lblThresh4MpUnits.TabIndex = 233
        Me.lblThresh4MpUnits.Text = "lblThresh4MpUnits"
        '
        'lblThresh3TimeMpUnits
        '
        Me.lblThresh3TimeMpUnits.AutoSize = True
        Me.lblThresh3TimeMpUnits.Location = New System.Drawing.Point(237, 184)
        Me.lblThresh3TimeMpUnits.Name = "lblThresh3TimeMpUnits"
        Me.lblThresh3TimeMpUnits.Size = New System.Drawing.Size(157, 17)
        Me.lblThresh3TimeMpUnits.TabIndex = 233
        Me.lblThresh3TimeMpUnits.Text = "lblThresh3TimeMpUnits"
        '
        'gbSpThresholds
        '
        Me.gbSpThresholds.Controls.Add(Me.lblRbSpThreshFromEE)
        Me.gbSpThresholds.Controls.Add(Me.rbSpThreshFromEE)
        Me.gbSpThresholds.Controls.Add(Me.lblThresh1Sp)
        Me.gbSpThresholds.Controls.Add(Me.rbSpThreshStandard)
        Me.gbSpThresholds.Controls.Add(Me.lblThresh2Sp)
        Me.gbSpThresholds.Controls.Add(Me.lblThresh3Sp)
        Me.gbSpThresholds.Controls.Add(Me.lblThresh4Sp)
        Me.gbSpThresholds.Controls.Add(Me.lblThresh2TimeSp)
        Me.gbSpThresholds.Controls.Add(Me.txtThresh2TimeSp)
        Me.gbSpThresholds.Controls.Add(Me.lblThresh1SpUnits)
        Me.gbSpThresholds.Controls.Add(Me.lblThresh3TimeSp)
        Me.gbSpThresholds.Controls.Add(Me.lblThresh2SpUnits)
        Me.gbSpThresholds.Controls.Add(Me.txtThresh3TimeSp)
        Me.gbSpThresholds.Controls.Add(Me.lblThresh3SpUnits)
        Me.gbSpThresholds.Controls.Add(Me.lblThresh4TimeSp)
        Me.gbSpThresholds.Controls.Add(Me.lblThresh4TimeSpUnits)
        Me.gbSpThresholds.Controls.Add(Me.txtThresh4TimeSp)
        Me.gbSpThresholds.Controls.Add(Me.lblThresh2TimeSpUnits)
        Me.gbSpThresholds.Controls.Add(Me.lblThresh4SpUnits)
        Me.gbSpThresholds.Controls.Add(Me.lblThresh3TimeSpUnits)
        Me.gbSpThresholds.Controls.Add(Me.lblRbSpThreshStandard)
        Me.gbSpThresholds.Location = New System.Drawing.Point(433, 411)
        Me.gbSpThresholds.Name = "gbSpThresholds"
        Me.gbSpThresholds.Size = New System.Drawing.Size(419, 249)
        Me.gbSpThresholds.TabIndex = 245
        Me.gbSpThresholds.TabStop = False
        Me.gbSpThresholds.Text = "Short Ping Thresholds Settings"
        '
        'lblRbSpThreshFromEE
        '
        Me.lblRbSpThreshFromEE.Location = New System.Drawing.Point(192, 20)
        Me.lblRbSpThreshFromEE.Name = "lblRbSpThreshFromEE"
        Me.lblRbSpThreshFromEE.Size = New System.Drawing.Size(218, 22)
        Me.lblRbSpThreshFromEE.TabIndex = 236
        Me.lblRbSpThreshFromEE.Text = "Use Values from Sensor Memory"
        Me.lblRbSpThreshFromEE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'rbSpThreshFromEE
        '
        Me.rbSpThreshFromEE.AutoSize = True
        Me.rbSpThreshFromEE.Location = New System.Drawing.Point(177, 25)
        Me.rbSpThreshFromEE.Name = "rbSpThreshFromEE"
        Me.rbSpThreshFromEE.Size = New System.Drawing.Size(14, 13)
        Me.rbSpThreshFromEE.TabIndex = 235
        Me.rbSpThreshFromEE.TabStop = True
        Me.rbSpThreshFromEE.UseVisualStyleBackColor = True
        '
        'lblThresh1Sp
        '
        Me.lblThresh1Sp.Location = New System.Drawing.Point(10, 54)
        Me.lblThresh1Sp.Name = "lblThresh1Sp"
        Me.lblThresh1Sp.Size = New System.Drawing.Size(137, 22)
        Me.lblThresh1Sp.TabIndex = 130
        Me.lblThresh1Sp.Text = "lblThresh1Sp"
        Me.lblThresh1Sp.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'rbSpThreshStandard
        '
        Me.rbSpThreshStandard.Location = New System.Drawing.Point(6, 22)
        Me.rbSpThreshStandard.Name = "rbSpThreshStandard"
        Me.rbSpThreshStandard.Size = New System.Drawing.Size(11, 21)
        Me.rbSpThreshStandard.TabIndex = 234
        Me.rbSpThreshStandard.TabStop = True
        Me.rbSpThreshStandard.UseVisualStyleBackColor = True
        '
        'lblThresh2Sp
        '
        Me.lblThresh2Sp.Location = New System.Drawing.Point(22, 80)
        Me.lblThresh2Sp.Name = "lblThresh2Sp"
        Me.lblThresh2Sp.Size = New System.Drawing.Size(125, 22)
        Me.lblThresh2Sp.TabIndex = 132
        Me.lblThresh2Sp.Text = "lblThresh2Sp"
        Me.lblThresh2Sp.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblThresh3Sp
        '
        Me.lblThresh3Sp.Location = New System.Drawing.Point(22, 106)
        Me.lblThresh3Sp.Name = "lblThresh3Sp"
        Me.lblThresh3Sp.Size = New System.Drawing.Size(125, 22)
        Me.lblThresh3Sp.TabIndex = 134
        Me.lblThresh3Sp.Text = "lblThresh3Sp"
        Me.lblThresh3Sp.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblThresh4Sp
        '
        Me.lblThresh4Sp.Location = New System.Drawing.Point(25, 132)
        Me.lblThresh4Sp.Name = "lblThresh4Sp"
        Me.lblThresh4Sp.Size = New System.Drawing.Size(122, 22)
        Me.lblThresh4Sp.TabIndex = 136
        Me.lblThresh4Sp.Text = "lblThresh4Sp"
        Me.lblThresh4Sp.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblThresh2TimeSp
        '
        Me.lblThresh2TimeSp.Location = New System.Drawing.Point(4, 158)
        Me.lblThresh2TimeSp.Name = "lblThresh2TimeSp"
        Me.lblThresh2TimeSp.Size = New System.Drawing.Size(143, 22)
        Me.lblThresh2TimeSp.TabIndex = 144
        Me.lblThresh2TimeSp.Text = "lblThresh2TimeSp"
        Me.lblThresh2TimeSp.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtThresh2TimeSp
        '
        Me.txtThresh2TimeSp.Location = New System.Drawing.Point(151, 158)
        Me.txtThresh2TimeSp.Name = "txtThresh2TimeSp"
        Me.txtThresh2TimeSp.Size = New System.Drawing.Size(60, 22)
        Me.txtThresh2TimeSp.TabIndex = 145
        '
        'lblThresh1SpUnits
        '
        Me.lblThresh1SpUnits.AutoSize = True
        Me.lblThresh1SpUnits.Location = New System.Drawing.Point(237, 54)
        Me.lblThresh1SpUnits.Name = "lblThresh1SpUnits"
        Me.lblThresh1SpUnits.Size = New System.Drawing.Size(124, 17)
        Me.lblThresh1SpUnits.TabIndex = 233
        Me.lblThresh1SpUnits.Text = "lblThresh1SpUnits"
        '
        'lblThresh3TimeSp
        '
        Me.lblThresh3TimeSp.Location = New System.Drawing.Point(10, 184)
        Me.lblThresh3TimeSp.Name = "lblThresh3TimeSp"
        Me.lblThresh3TimeSp.Size = New System.Drawing.Size(137, 22)
        Me.lblThresh3TimeSp.TabIndex = 146
        Me.lblThresh3TimeSp.Text = "lblThresh3TimeSp"
        Me.lblThresh3TimeSp.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblThresh2SpUnits
        '
        Me.lblThresh2SpUnits.AutoSize = True
        Me.lblThresh2SpUnits.Location = New System.Drawing.Point(237, 80)
        Me.lblThresh2SpUnits.Name = "lblThresh2SpUnits"
        Me.lblThresh2SpUnits.Size = New System.Drawing.Size(124, 17)
        Me.lblThresh2SpUnits.TabIndex = 233
        Me.lblThresh2SpUnits.Text = "lblThresh2SpUnits"
        '
        'txtThresh3TimeSp
        '
        Me.txtThresh3TimeSp.Location = New System.Drawing.Point(151, 184)
        Me.txtThresh3TimeSp.Name = "txtThresh3TimeSp"
        Me.txtThresh3TimeSp.Size = New System.Drawing.Size(60, 22)
        Me.txtThresh3TimeSp.TabIndex = 147
        '
        'lblThresh3SpUnits
        '
        Me.lblThresh3SpUnits.AutoSize = True
        Me.lblThresh3SpUnits.Location = New System.Drawing.Point(237, 106)
        Me.lblThresh3SpUnits.Name = "lblThresh3SpUnits"
        Me.lblThresh3SpUnits.Size = New System.Drawing.Size(124, 17)
        Me.lblThresh3SpUnits.TabIndex = 233
        Me.lblThresh3SpUnits.Text = "lblThresh3SpUnits"
        '
        'lblThresh4TimeSp
        '
        Me.lblThresh4TimeSp.Location = New System.Drawing.Point(7, 210)
        Me.lblThresh4TimeSp.Name = "lblThresh4TimeSp"
        Me.lblThresh4TimeSp.Size = New System.Drawing.Size(140, 22)
        Me.lblThresh4TimeSp.TabIndex = 148
        Me.lblThresh4TimeSp.Text = "lblThresh4TimeSp"
        Me.lblThresh4TimeSp.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblThresh4TimeSpUnits
        '
        Me.lblThresh4TimeSpUnits.AutoSize = True
        Me.lblThresh4TimeSpUnits.Location = New System.Drawing.Point(237, 210)
        Me.lblThresh4TimeSpUnits.Name = "lblThresh4TimeSpUnits"
        Me.lblThresh4TimeSpUnits.Size = New System.Drawing.Size(155, 17)
        Me.lblThresh4TimeSpUnits.TabIndex = 233
        Me.lblThresh4TimeSpUnits.Text = "lblThresh4TimeSpUnits"
        '
        'txtThresh4TimeSp
        '
        Me.txtThresh4TimeSp.Location = New System.Drawing.Point(151, 210)
        Me.txtThresh4TimeSp.Name = "txtThresh4TimeSp"
        Me.txtThresh4TimeSp.Size = New System.Drawing.Size(60, 22)
        Me.txtThresh4TimeSp.TabIndex = 149
        '
        'lblThresh2TimeSpUnits
        '
        Me.lblThresh2TimeSpUnits.AutoSize = True
        Me.lblThresh2TimeSpUnits.Location = New System.Drawing.Point(237, 158)
        Me.lblThresh2TimeSpUnits.Name = "lblThresh2TimeSpUnits"
        Me.lblThresh2TimeSpUnits.Size = New System.Drawing.Size(155, 17)
        Me.lblThresh2TimeSpUnits.TabIndex = 233
        Me.lblThresh2TimeSpUnits.Text = "lblThresh2TimeSpUnits"
        '
        'lblThresh4SpUnits
        '
        Me.lblThresh4SpUnits.AutoSize = True
        Me.lblThresh4SpUnits.Location = New System.Drawing.Point(237, 132)
        Me.lblThresh4SpUnits.Name = "lblThresh4SpUnits"
        Me.lblThresh4SpUnits.Size = New System.Drawing.Size(124, 17)
        Me.lblThresh4SpUnits.TabIndex = 233
        Me.lblThresh4SpUnits.Text = "lblThresh4SpUnits"
        '
        'lblThresh3TimeSpUnits
        '
        Me.lblThresh3TimeSpUnits.AutoSize = True
        Me.lblThresh3TimeSpUnits.Location = New System.Drawing.Point(237, 184)
        Me.lblThresh3TimeSpUnits.Name = "lblThresh3TimeSpUnits"
        Me.lblThresh3TimeSpUnits.Size = New System.Drawing.Size(155, 17)
        Me.lblThresh3TimeSpUnits.TabIndex = 233
        Me.lblThresh3TimeSpUnits.Text = "lblThresh3TimeSpUnits"
        '
        'lblRbSpThreshStandard
        '
        Me.lblRbSpThreshStandard.Location = New System.Drawing.Point(22, 20)
        Me.lblRbSpThreshStandard.Name = "lblRbSpThreshStandard"
        Me.lblRbSpThreshStandard.Size = New System.Drawing.Size(149, 22)
        Me.lblRbSpThreshStandard.TabIndex = 183
        Me.lblRbSpThreshStandard.Text = "Use Standard Values"
        Me.lblRbSpThreshStandard.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSleepCalUnits
        '
        Me.lblSleepCalUnits.AutoSize = True
        Me.lblSleepCalUnits.Location = New System.Drawing.Point(1190, 348)
        Me.lblSleepCalUnits.Name = "lblSleepCalUnits"
        Me.lblSleepCalUnits.Size = New System.Drawing.Size(110, 17)
        Me.lblSleepCalUnits.TabIndex = 244
        Me.lblSleepCalUnits.Text = "lblSleepCalUnits"
        '
        'txtSleepCal
        '
        Me.txtSleepCal.Location = New System.Drawing.Point(1089, 348)
        Me.txtSleepCal.Name = "txtSleepCal"
        Me.txtSleepCal.Size = New System.Drawing.Size(95, 22)
        Me.txtSleepCal.TabIndex = 243
        '
        'lblSleepCal
        '
        Me.lblSleepCal.Location = New System.Drawing.Point(963, 348)
        Me.lblSleepCal.Name = "lblSleepCal"
        Me.lblSleepCal.Size = New System.Drawing.Size(120, 22)
        Me.lblSleepCal.TabIndex = 242
        Me.lblSleepCal.Text = "lblSleepCal"
        Me.lblSleepCal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'gbLpThresholds
        '
        Me.gbLpThresholds.Controls.Add(Me.lblSensitivity2)
        Me.gbLpThresholds.Controls.Add(Me.lblThresh1Lp)
        Me.gbLpThresholds.Controls.Add(Me.lblThresh2Lp)
        Me.gbLpThresholds.Controls.Add(Me.lblThresh3Lp)
        Me.gbLpThresholds.Controls.Add(Me.lblThresh4Lp)
        Me.gbLpThresholds.Controls.Add(Me.lblThresh2TimeLp)
        Me.gbLpThresholds.Controls.Add(Me.txtThresh2TimeLp)
        Me.gbLpThresholds.Controls.Add(Me.lblThresh1LpUnits)
        Me.gbLpThresholds.Controls.Add(Me.lblThresh3TimeLp)
        Me.gbLpThresholds.Controls.Add(Me.lblThresh2LpUnits)
        Me.gbLpThresholds.Controls.Add(Me.txtThresh3TimeLp)
        Me.gbLpThresholds.Controls.Add(Me.lblThresh3LpUnits)
        Me.gbLpThresholds.Controls.Add(Me.lblThresh4TimeLp)
        Me.gbLpThresholds.Controls.Add(Me.lblThresh4TimeLpUnits)
        Me.gbLpThresholds.Controls.Add(Me.txtThresh4TimeLp)
        Me.gbLpThresholds.Controls.Add(Me.lblThresh2TimeLpUnits)
        Me.gbLpThresholds.Controls.Add(Me.cboSensitivity)
        Me.gbLpThresholds.Controls.Add(Me.lblThresh4LpUnits)
        Me.gbLpThresholds.Controls.Add(Me.lblThresh3TimeLpUnits)
        Me.gbLpThresholds.Location = New System.Drawing.Point(6, 411)
        Me.gbLpThresholds.Name = "gbLpThresholds"
        Me.gbLpThresholds.Size = New System.Drawing.Size(411, 249)
        Me.gbLpThresholds.TabIndex = 241
        Me.gbLpThresholds.TabStop = False
        Me.gbLpThresholds.Text = "Long Ping Thresholds Settings"
        '
        'lblSensitivity2
        '
        Me.lblSensitivity2.Location = New System.Drawing.Point(44, 24)
        Me.lblSensitivity2.Name = "lblSensitivity2"
        Me.lblSensitivity2.Size = New System.Drawing.Size(96, 22)
        Me.lblSensitivity2.TabIndex = 180
        Me.lblSensitivity2.Text = "Sensitivity:"
        Me.lblSensitivity2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblThresh1Lp
        '
        Me.lblThresh1Lp.Location = New System.Drawing.Point(10, 54)
        Me.lblThresh1Lp.Name = "lblThresh1Lp"
        Me.lblThresh1Lp.Size = New System.Drawing.Size(137, 22)
        Me.lblThresh1Lp.TabIndex = 130
        Me.lblThresh1Lp.Text = "lblThresh1Lp"
        Me.lblThresh1Lp.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblThresh2Lp
        '
        Me.lblThresh2Lp.Location = New System.Drawing.Point(22, 80)
        Me.lblThresh2Lp.Name = "lblThresh2Lp"
        Me.lblThresh2Lp.Size = New System.Drawing.Size(125, 22)
        Me.lblThresh2Lp.TabIndex = 132
        Me.lblThresh2Lp.Text = "lblThresh2Lp"
        Me.lblThresh2Lp.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblThresh3Lp
        '
        Me.lblThresh3Lp.Location = New System.Drawing.Point(22, 106)
        Me.lblThresh3Lp.Name = "lblThresh3Lp"
        Me.lblThresh3Lp.Size = New System.Drawing.Size(125, 22)
        Me.lblThresh3Lp.TabIndex = 134
        Me.lblThresh3Lp.Text = "lblThresh3Lp"
        Me.lblThresh3Lp.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblThresh4Lp
        '
        Me.lblThresh4Lp.Location = New System.Drawing.Point(25, 132)
        Me.lblThresh4Lp.Name = "lblThresh4Lp"
        Me.lblThresh4Lp.Size = New System.Drawing.Size(122, 22)
        Me.lblThresh4Lp.TabIndex = 136
        Me.lblThresh4Lp.Text = "lblThresh4Lp"
        Me.lblThresh4Lp.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblThresh2TimeLp
        '
        Me.lblThresh2TimeLp.Location = New System.Drawing.Point(4, 158)
        Me.lblThresh2TimeLp.Name = "lblThresh2TimeLp"
        Me.lblThresh2TimeLp.Size = New System.Drawing.Size(143, 22)
        Me.lblThresh2TimeLp.TabIndex = 144
        Me.lblThresh2TimeLp.Text = "lblThresh2TimeLp"
        Me.lblThresh2TimeLp.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtThresh2TimeLp
        '
        Me.txtThresh2TimeLp.Location = New System.Drawing.Point(151, 158)
        Me.txtThresh2TimeLp.Name = "txtThresh2TimeLp"
        Me.txtThresh2TimeLp.Size = New System.Drawing.Size(60, 22)
        Me.txtThresh2TimeLp.TabIndex = 145
        '
        'lblThresh1LpUnits
        '
        Me.lblThresh1LpUnits.AutoSize = True
        Me.lblThresh1LpUnits.Location = New System.Drawing.Point(237, 54)
        Me.lblThresh1LpUnits.Name = "lblThresh1LpUnits"
        Me.lblThresh1LpUnits.Size = New System.Drawing.Size(123, 17)
        Me.lblThresh1LpUnits.TabIndex = 233
        Me.lblThresh1LpUnits.Text = "lblThresh1LpUnits"
        '
        'lblThresh3TimeLp
        '
        Me.lblThresh3TimeLp.Location = New System.Drawing.Point(10, 184)
        Me.lblThresh3TimeLp.Name = "lblThresh3TimeLp"
        Me.lblThresh3TimeLp.Size = New System.Drawing.Size(137, 22)
        Me.lblThresh3TimeLp.TabIndex = 146
        Me.lblThresh3TimeLp.Text = "lblThresh3TimeLp"
        Me.lblThresh3TimeLp.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblThresh2LpUnits
        '
        Me.lblThresh2LpUnits.AutoSize = True
        Me.lblThresh2LpUnits.Location = New System.Drawing.Point(237, 80)
        Me.lblThresh2LpUnits.Name = "lblThresh2LpUnits"
        Me.lblThresh2LpUnits.Size = New System.Drawing.Size(123, 17)
        Me.lblThresh2LpUnits.TabIndex = 233
        Me.lblThresh2LpUnits.Text = "lblThresh2LpUnits"
        '
        'txtThresh3TimeLp
        '
        Me.txtThresh3TimeLp.Location = New System.Drawing.Point(151, 184)
        Me.txtThresh3TimeLp.Name = "txtThresh3TimeLp"
        Me.txtThresh3TimeLp.Size = New System.Drawing.Size(60, 22)
        Me.txtThresh3TimeLp.TabIndex = 147
        '
        'lblThresh3LpUnits
        '
        Me.lblThresh3LpUnits.AutoSize = True
        Me.lblThresh3LpUnits.Location = New System.Drawing.Point(237, 106)
        Me.lblThresh3LpUnits.Name = "lblThresh3LpUnits"
        Me.lblThresh3LpUnits.Size = New System.Drawing.Size(123, 17)
        Me.lblThresh3LpUnits.TabIndex = 233
        Me.lblThresh3LpUnits.Text = "lblThresh3LpUnits"
        '
        'lblThresh4TimeLp
        '
        Me.lblThresh4TimeLp.Location = New System.Drawing.Point(7, 210)
        Me.lblThresh4TimeLp.Name = "lblThresh4TimeLp"
        Me.lblThresh4TimeLp.Size = New System.Drawing.Size(140, 22)
        Me.lblThresh4TimeLp.TabIndex = 148
        Me.lblThresh4TimeLp.Text = "lblThresh4TimeLp"
        Me.lblThresh4TimeLp.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblThresh4TimeLpUnits
        '
        Me.lblThresh4TimeLpUnits.AutoSize = True
        Me.lblThresh4TimeLpUnits.Location = New System.Drawing.Point(237, 210)
        Me.lblThresh4TimeLpUnits.Name = "lblThresh4TimeLpUnits"
        Me.lblThresh4TimeLpUnits.Size = New System.Drawing.Size(154, 17)
        Me.lblThresh4TimeLpUnits.TabIndex = 233
        Me.lblThresh4TimeLpUnits.Text = "lblThresh4TimeLpUnits"
        '
        'txtThresh4TimeLp
        '
        Me.txtThresh4TimeLp.Location = New System.Drawing.Point(151, 210)
        Me.txtThresh4TimeLp.Name = "txtThresh4TimeLp"
        Me.txtThresh4TimeLp.Size = New System.Drawing.Size(60, 22)
        Me.txtThresh4TimeLp.TabIndex = 149
        '
        'lblThresh2TimeLpUnits
        '
        Me.lblThresh2TimeLpUnits.AutoSize = True
        Me.lblThresh2TimeLpUnits.Location = New System.Drawing.Point(237, 158)
        Me.lblThresh2TimeLpUnits.Name = "lblThresh2TimeLpUnits"
        Me.lblThresh2TimeLpUnits.Size = New System.Drawing.Size(154, 17)
        Me.lblThresh2TimeLpUnits.TabIndex = 233
        Me.lblThresh2TimeLpUnits.Text = "lblThresh2TimeLpUnits"
        '
        'cboSensitivity
        '
        Me.cboSensitivity.FormattingEnabled = True
        Me.cboSensitivity.Location = New System.Drawing.Point(146, 21)
        Me.cboSensitivity.Name = "cboSensitivity"
        Me.cboSensitivity.Size = New System.Drawing.Size(155, 24)
        Me.cboSensitivity.TabIndex = 179
        '
        'lblThresh4LpUnits
        '
        Me.lblThresh4LpUnits.AutoSize = True
        Me.lblThresh4LpUnits.Location = New System.Drawing.Point(237, 132)
        Me.lblThresh4LpUnits.Name = "lblThresh4LpUnits"
        Me.lblThresh4LpUnits.Size = New System.Drawing.Size(123, 17)
        Me.lblThresh4LpUnits.TabIndex = 233
        Me.lblThresh4LpUnits.Text = "lblThresh4LpUnits"
        '
        'lblThresh3TimeLpUnits
        '
        Me.lblThresh3TimeLpUnits.AutoSize = True
        Me.lblThresh3TimeLpUnits.Location = New System.Drawing.Point(237, 184)
        Me.lblThresh3TimeLpUnits.Name = "lblThresh3TimeLpUnits"
        Me.lblThresh3TimeLpUnits.Size = New System.Drawing.Size(154, 17)
        Me.lblThresh3TimeLpUnits.TabIndex = 233
        Me.lblThresh3TimeLpUnits.Text = "lblThresh3TimeLpUnits"
        '
        'lblFirmwareVersion
        '
        Me.lblFirmwareVersion.BackColor = System.Drawing.SystemColors.Control
        Me.lblFirmwareVersion.Location = New System.Drawing.Point(719, 42)
        Me.lblFirmwareVersion.Name = "lblFirmwareVersion"
        Me.lblFirmwareVersion.Size = New System.Drawing.Size(142, 22)
        Me.lblFirmwareVersion.TabIndex = 240
        Me.lblFirmwareVersion.Text = "lblFirmwareVersion"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(573, 42)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(138, 22)
        Me.Label4.TabIndex = 239
        Me.Label4.Text = "Firmware Version:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblModel
        '
        Me.lblModel.BackColor = System.Drawing.SystemColors.Control
        Me.lblModel.Location = New System.Drawing.Point(157, 42)
        Me.lblModel.Name = "lblModel"
        Me.lblModel.Size = New System.Drawing.Size(103, 22)
        Me.lblModel.TabIndex = 238
        Me.lblModel.Text = "lblModel"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(11, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(138, 22)
        Me.Label2.TabIndex = 237
        Me.Label2.Text = "Sensor Model:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSerialNumber
        '
        Me.lblSerialNumber.BackColor = System.Drawing.SystemColors.Control
        Me.lblSerialNumber.Location = New System.Drawing.Point(401, 42)
        Me.lblSerialNumber.Name = "lblSerialNumber"
        Me.lblSerialNumber.Size = New System.Drawing.Size(142, 22)
        Me.lblSerialNumber.TabIndex = 236
        Me.lblSerialNumber.Text = "lblSerialNumber"
        '
        'lblSerialNumberSS
        '
        Me.lblSerialNumberSS.Location = New System.Drawing.Point(255, 42)
        Me.lblSerialNumberSS.Name = "lblSerialNumberSS"
        Me.lblSerialNumberSS.Size = New System.Drawing.Size(138, 22)
        Me.lblSerialNumberSS.TabIndex = 234
        Me.lblSerialNumberSS.Text = "lblSerialNumberSS"
        Me.lblSerialNumberSS.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblErrorUnits
        '
        Me.lblErrorUnits.AutoSize = True
        Me.lblErrorUnits.Location = New System.Drawing.Point(319, 347)
        Me.lblErrorUnits.Name = "lblErrorUnits"
        Me.lblErrorUnits.Size = New System.Drawing.Size(86, 17)
        Me.lblErrorUnits.TabIndex = 233
        Me.lblErrorUnits.Text = "lblErrorUnits"
        '
        'lblWaveformGainUnits
        '
        Me.lblWaveformGainUnits.AutoSize = True
        Me.lblWaveformGainUnits.Location = New System.Drawing.Point(1190, 318)
        Me.lblWaveformGainUnits.Name = "lblWaveformGainUnits"
        Me.lblWaveformGainUnits.Size = New System.Drawing.Size(148, 17)
        Me.lblWaveformGainUnits.TabIndex = 233
        Me.lblWaveformGainUnits.Text = "lblWaveformGainUnits"
        '
        'lblWaveformTransmitCyclesUnits
        '
        Me.lblWaveformTransmitCyclesUnits.AutoSize = True
        Me.lblWaveformTransmitCyclesUnits.Location = New System.Drawing.Point(1190, 288)
        Me.lblWaveformTransmitCyclesUnits.Name = "lblWaveformTransmitCyclesUnits"
        Me.lblWaveformTransmitCyclesUnits.Size = New System.Drawing.Size(214, 17)
        Me.lblWaveformTransmitCyclesUnits.TabIndex = 233
        Me.lblWaveformTransmitCyclesUnits.Text = "lblWaveformTransmitCyclesUnits"
        '
        'lblMinDistEnableUnits
        '
        Me.lblMinDistEnableUnits.AutoSize = True
        Me.lblMinDistEnableUnits.Location = New System.Drawing.Point(1190, 258)
        Me.lblMinDistEnableUnits.Name = "lblMinDistEnableUnits"
        Me.lblMinDistEnableUnits.Size = New System.Drawing.Size(144, 17)
        Me.lblMinDistEnableUnits.TabIndex = 233
        Me.lblMinDistEnableUnits.Text = "lblMinDistEnableUnits"
        '
        'lblPingIntervalUnits
        '
        Me.lblPingIntervalUnits.AutoSize = True
        Me.lblPingIntervalUnits.Location = New System.Drawing.Point(1190, 228)
        Me.lblPingIntervalUnits.Name = "lblPingIntervalUnits"
        Me.lblPingIntervalUnits.Size = New System.Drawing.Size(128, 17)
        Me.lblPingIntervalUnits.TabIndex = 233
        Me.lblPingIntervalUnits.Text = "lblPingIntervalUnits"
        '
        'lblPresetTemperatureUnits
        '
        Me.lblPresetTemperatureUnits.AutoSize = True
        Me.lblPresetTemperatureUnits.Location = New System.Drawing.Point(1190, 198)
        Me.lblPresetTemperatureUnits.Name = "lblPresetTemperatureUnits"
        Me.lblPresetTemperatureUnits.Size = New System.Drawing.Size(177, 17)
        Me.lblPresetTemperatureUnits.TabIndex = 233
        Me.lblPresetTemperatureUnits.Text = "lblPresetTemperatureUnits"
        '
        'lblTemperatureCompensationUnits
        '
        Me.lblTemperatureCompensationUnits.AutoSize = True
        Me.lblTemperatureCompensationUnits.Location = New System.Drawing.Point(1190, 168)
        Me.lblTemperatureCompensationUnits.Name = "lblTemperatureCompensationUnits"
        Me.lblTemperatureCompensationUnits.Size = New System.Drawing.Size(226, 17)
        Me.lblTemperatureCompensationUnits.TabIndex = 233
        Me.lblTemperatureCompensationUnits.Text = "lblTemperatureCompensationUnits"
        '
        'lblCommFailBootUnits
        '
        Me.lblCommFailBootUnits.AutoSize = True
        Me.lblCommFailBootUnits.Location = New System.Drawing.Point(319, 263)
        Me.lblCommFailBootUnits.Name = "lblCommFailBootUnits"
        Me.lblCommFailBootUnits.Size = New System.Drawing.Size(144, 17)
        Me.lblCommFailBootUnits.TabIndex = 233
        Me.lblCommFailBootUnits.Text = "lblCommFailBootUnits"
        '
        'lblAutoSendRecordsUnits
        '
        Me.lblAutoSendRecordsUnits.AutoSize = True
        Me.lblAutoSendRecordsUnits.Location = New System.Drawing.Point(319, 237)
        Me.lblAutoSendRecordsUnits.Name = "lblAutoSendRecordsUnits"
        Me.lblAutoSendRecordsUnits.Size = New System.Drawing.Size(169, 17)
        Me.lblAutoSendRecordsUnits.TabIndex = 233
        Me.lblAutoSendRecordsUnits.Text = "lblAutoSendRecordsUnits"
        '
        'lblOutgoingMessageModeUnits
        '
        Me.lblOutgoingMessageModeUnits.AutoSize = True
        Me.lblOutgoingMessageModeUnits.Location = New System.Drawing.Point(319, 204)
        Me.lblOutgoingMessageModeUnits.Name = "lblOutgoingMessageModeUnits"
        Me.lblOutgoingMessageModeUnits.Size = New System.Drawing.Size(204, 17)
        Me.lblOutgoingMessageModeUnits.TabIndex = 233
        Me.lblOutgoingMessageModeUnits.Text = "lblOutgoingMessageModeUnits"
        '
        'lblOperatingModeUnits
        '
        Me.lblOperatingModeUnits.AutoSize = True
        Me.lblOperatingModeUnits.Location = New System.Drawing.Point(1190, 138)
        Me.lblOperatingModeUnits.Name = "lblOperatingModeUnits"
        Me.lblOperatingModeUnits.Size = New System.Drawing.Size(152, 17)
        Me.lblOperatingModeUnits.TabIndex = 233
        Me.lblOperatingModeUnits.Text = "lblOperatingModeUnits"
        '
        'lblAwakeTimerUnits
        '
        Me.lblAwakeTimerUnits.AutoSize = True
        Me.lblAwakeTimerUnits.Location = New System.Drawing.Point(319, 171)
        Me.lblAwakeTimerUnits.Name = "lblAwakeTimerUnits"
        Me.lblAwakeTimerUnits.Size = New System.Drawing.Size(131, 17)
        Me.lblAwakeTimerUnits.TabIndex = 233
        Me.lblAwakeTimerUnits.Text = "lblAwakeTimerUnits"
        '
        'lblDeepSleepTimerUnits
        '
        Me.lblDeepSleepTimerUnits.AutoSize = True
        Me.lblDeepSleepTimerUnits.Location = New System.Drawing.Point(319, 138)
        Me.lblDeepSleepTimerUnits.Name = "lblDeepSleepTimerUnits"
        Me.lblDeepSleepTimerUnits.Size = New System.Drawing.Size(160, 17)
        Me.lblDeepSleepTimerUnits.TabIndex = 232
        Me.lblDeepSleepTimerUnits.Text = "lblDeepSleepTimerUnits"
        '
        'lblDataCollectionIntervalUnits
        '
        Me.lblDataCollectionIntervalUnits.AutoSize = True
        Me.lblDataCollectionIntervalUnits.Location = New System.Drawing.Point(319, 105)
        Me.lblDataCollectionIntervalUnits.Name = "lblDataCollectionIntervalUnits"
        Me.lblDataCollectionIntervalUnits.Size = New System.Drawing.Size(191, 17)
        Me.lblDataCollectionIntervalUnits.TabIndex = 232
        Me.lblDataCollectionIntervalUnits.Text = "lblDataCollectionIntervalUnits"
        '
        'lblIDTagUnits
        '
        Me.lblIDTagUnits.AutoSize = True
        Me.lblIDTagUnits.Location = New System.Drawing.Point(1190, 108)
        Me.lblIDTagUnits.Name = "lblIDTagUnits"
        Me.lblIDTagUnits.Size = New System.Drawing.Size(92, 17)
        Me.lblIDTagUnits.TabIndex = 230
        Me.lblIDTagUnits.Text = "lblIDTagUnits"
        '
        'btnClearError
        '
        Me.btnClearError.Location = New System.Drawing.Point(29, 344)
        Me.btnClearError.Name = "btnClearError"
        Me.btnClearError.Size = New System.Drawing.Size(113, 27)
        Me.btnClearError.TabIndex = 229
        Me.btnClearError.Text = "C&lear Error"
        Me.btnClearError.UseVisualStyleBackColor = True
        '
        'gbM150only
        '
        Me.gbM150only.Controls.Add(Me.lblGainControlLongUnits)
        Me.gbM150only.Controls.Add(Me.lblGainControlShortUnits)
        Me.gbM150only.Controls.Add(Me.lblNoEchoTimeOutUnits)
        Me.gbM150only.Controls.Add(Me.txtNoEchoTimeout)
        Me.gbM150only.Controls.Add(Me.lblNoEchoTimeOut)
        Me.gbM150only.Controls.Add(Me.txtGainControlLong)
        Me.gbM150only.Controls.Add(Me.lblGainControlLong)
        Me.gbM150only.Controls.Add(Me.txtGainControlShort)
        Me.gbM150only.Controls.Add(Me.lblGainControlShort)
        Me.gbM150only.Location = New System.Drawing.Point(891, 13)
        Me.gbM150only.Name = "gbM150only"
        Me.gbM150only.Size = New System.Drawing.Size(379, 78)
        Me.gbM150only.TabIndex = 228
        Me.gbM150only.TabStop = False
        Me.gbM150only.Text = "M3/150 Only"
        '
        'lblGainControlLongUnits
        '
        Me.lblGainControlLongUnits.AutoSize = True
        Me.lblGainControlLongUnits.Location = New System.Drawing.Point(206, 54)
        Me.lblGainControlLongUnits.Name = "lblGainControlLongUnits"
        Me.lblGainControlLongUnits.Size = New System.Drawing.Size(161, 17)
        Me.lblGainControlLongUnits.TabIndex = 233
        Me.lblGainControlLongUnits.Text = "lblGainControlLongUnits"
        '
        'lblGainControlShortUnits
        '
        Me.lblGainControlShortUnits.AutoSize = True
        Me.lblGainControlShortUnits.Location = New System.Drawing.Point(206, 34)
        Me.lblGainControlShortUnits.Name = "lblGainControlShortUnits"
        Me.lblGainControlShortUnits.Size = New System.Drawing.Size(163, 17)
        Me.lblGainControlShortUnits.TabIndex = 233
        Me.lblGainControlShortUnits.Text = "lblGainControlShortUnits"
        '
        'lblNoEchoTimeOutUnits
        '
        Me.lblNoEchoTimeOutUnits.AutoSize = True
        Me.lblNoEchoTimeOutUnits.Location = New System.Drawing.Point(206, 16)
        Me.lblNoEchoTimeOutUnits.Name = "lblNoEchoTimeOutUnits"
        Me.lblNoEchoTimeOutUnits.Size = New System.Drawing.Size(158, 17)
        Me.lblNoEchoTimeOutUnits.TabIndex = 233
        Me.lblNoEchoTimeOutUnits.Text = "lblNoEchoTimeOutUnits"
        '
        'txtNoEchoTimeout
        '
        Me.txtNoEchoTimeout.Location = New System.Drawing.Point(156, 16)
        Me.txtNoEchoTimeout.Name = "txtNoEchoTimeout"
        Me.txtNoEchoTimeout.Size = New System.Drawing.Size(44, 22)
        Me.txtNoEchoTimeout.TabIndex = 204
        '
        'lblNoEchoTimeOut
        '
        Me.lblNoEchoTimeOut.Location = New System.Drawing.Point(9, 16)
        Me.lblNoEchoTimeOut.Name = "lblNoEchoTimeOut"
        Me.lblNoEchoTimeOut.Size = New System.Drawing.Size(141, 22)
        Me.lblNoEchoTimeOut.TabIndex = 203
        Me.lblNoEchoTimeOut.Text = "lblNoEchoTimeOut"
        Me.lblNoEchoTimeOut.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtGainControlLong
        '
        Me.txtGainControlLong.Location = New System.Drawing.Point(156, 54)
        Me.txtGainControlLong.Name = "txtGainControlLong"
        Me.txtGainControlLong.Size = New System.Drawing.Size(44, 22)
        Me.txtGainControlLong.TabIndex = 202
        '
        'lblGainControlLong
        '
        Me.lblGainControlLong.Location = New System.Drawing.Point(9, 54)
        Me.lblGainControlLong.Name = "lblGainControlLong"
        Me.lblGainControlLong.Size = New System.Drawing.Size(141, 22)
        Me.lblGainControlLong.TabIndex = 201
        Me.lblGainControlLong.Text = "lblGainControlLong"
        Me.lblGainControlLong.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtGainControlShort
        '
        Me.txtGainControlShort.Location = New System.Drawing.Point(156, 34)
        Me.txtGainControlShort.Name = "txtGainControlShort"
        Me.txtGainControlShort.Size = New System.Drawing.Size(44, 22)
        Me.txtGainControlShort.TabIndex = 200
        '
        'lblGainControlShort
        '
        Me.lblGainControlShort.Location = New System.Drawing.Point(9, 34)
        Me.lblGainControlShort.Name = "lblGainControlShort"
        Me.lblGainControlShort.Size = New System.Drawing.Size(141, 22)
        Me.lblGainControlShort.TabIndex = 199
        Me.lblGainControlShort.Text = "lblGainControlShort"
        Me.lblGainControlShort.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtCommFailBoot
        '
        Me.txtCommFailBoot.Location = New System.Drawing.Point(218, 260)
        Me.txtCommFailBoot.Name = "txtCommFailBoot"
        Me.txtCommFailBoot.Size = New System.Drawing.Size(95, 22)
        Me.txtCommFailBoot.TabIndex = 186
        '
        'lblParameterTip
        '
        Me.lblParameterTip.BackColor = System.Drawing.Color.White
        Me.lblParameterTip.Location = New System.Drawing.Point(411, 94)
        Me.lblParameterTip.Name = "lblParameterTip"
        Me.lblParameterTip.Size = New System.Drawing.Size(515, 303)
        Me.lblParameterTip.TabIndex = 190
        '
        'lblCommFailBoot
        '
        Me.lblCommFailBoot.Location = New System.Drawing.Point(3, 263)
        Me.lblCommFailBoot.Name = "lblCommFailBoot"
        Me.lblCommFailBoot.Size = New System.Drawing.Size(210, 22)
        Me.lblCommFailBoot.TabIndex = 185
        Me.lblCommFailBoot.Text = "lblCommFailBoot"
        Me.lblCommFailBoot.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtAutoSendRecords
        '
        Me.txtAutoSendRecords.Location = New System.Drawing.Point(218, 234)
        Me.txtAutoSendRecords.Name = "txtAutoSendRecords"
        Me.txtAutoSendRecords.Size = New System.Drawing.Size(95, 22)
        Me.txtAutoSendRecords.TabIndex = 186
        '
        'lblAutoSendRecords
        '
        Me.lblAutoSendRecords.Location = New System.Drawing.Point(23, 237)
        Me.lblAutoSendRecords.Name = "lblAutoSendRecords"
        Me.lblAutoSendRecords.Size = New System.Drawing.Size(189, 22)
        Me.lblAutoSendRecords.TabIndex = 185
        Me.lblAutoSendRecords.Text = "lblAutoSendRecords"
        Me.lblAutoSendRecords.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtOutgoingMessageMode
        '
        Me.txtOutgoingMessageMode.Location = New System.Drawing.Point(218, 201)
        Me.txtOutgoingMessageMode.Name = "txtOutgoingMessageMode"
        Me.txtOutgoingMessageMode.Size = New System.Drawing.Size(95, 22)
        Me.txtOutgoingMessageMode.TabIndex = 186
        '
        'lblOutgoingMessageMode
        '
        Me.lblOutgoingMessageMode.Location = New System.Drawing.Point(28, 204)
        Me.lblOutgoingMessageMode.Name = "lblOutgoingMessageMode"
        Me.lblOutgoingMessageMode.Size = New System.Drawing.Size(184, 22)
        Me.lblOutgoingMessageMode.TabIndex = 185
        Me.lblOutgoingMessageMode.Text = "lblOutgoingMessageMode"
        Me.lblOutgoingMessageMode.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtAwakeTimer
        '
        Me.txtAwakeTimer.Location = New System.Drawing.Point(218, 168)
        Me.txtAwakeTimer.Name = "txtAwakeTimer"
        Me.txtAwakeTimer.Size = New System.Drawing.Size(95, 22)
        Me.txtAwakeTimer.TabIndex = 184
        '
        'lblAwakeTimer
        '
        Me.lblAwakeTimer.Location = New System.Drawing.Point(31, 171)
        Me.lblAwakeTimer.Name = "lblAwakeTimer"
        Me.lblAwakeTimer.Size = New System.Drawing.Size(181, 22)
        Me.lblAwakeTimer.TabIndex = 183
        Me.lblAwakeTimer.Text = "lblAwakeTimer"
        Me.lblAwakeTimer.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtDeepSleepTimer
        '
        Me.txtDeepSleepTimer.Location = New System.Drawing.Point(218, 135)
        Me.txtDeepSleepTimer.Name = "txtDeepSleepTimer"
        Me.txtDeepSleepTimer.Size = New System.Drawing.Size(95, 22)
        Me.txtDeepSleepTimer.TabIndex = 182
        '
        'lblDeepSleepTimer
        '
        Me.lblDeepSleepTimer.Location = New System.Drawing.Point(34, 138)
        Me.lblDeepSleepTimer.Name = "lblDeepSleepTimer"
        Me.lblDeepSleepTimer.Size = New System.Drawing.Size(178, 22)
        Me.lblDeepSleepTimer.TabIndex = 181
        Me.lblDeepSleepTimer.Text = "lblDeepSleepTimer"
        Me.lblDeepSleepTimer.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtOperatingMode
        '
        Me.txtOperatingMode.Location = New System.Drawing.Point(1089, 138)
        Me.txtOperatingMode.Name = "txtOperatingMode"
        Me.txtOperatingMode.Size = New System.Drawing.Size(95, 22)
        Me.txtOperatingMode.TabIndex = 175
        '
        'txtUserDescription
        '
        Me.txtUserDescription.Location = New System.Drawing.Point(218, 69)
        Me.txtUserDescription.MaxLength = 32
        Me.txtUserDescription.Name = "txtUserDescription"
        Me.txtUserDescription.Size = New System.Drawing.Size(427, 22)
        Me.txtUserDescription.TabIndex = 173
        '
        'lblUserDescription
        '
        Me.lblUserDescription.Location = New System.Drawing.Point(74, 72)
        Me.lblUserDescription.Name = "lblUserDescription"
        Me.lblUserDescription.Size = New System.Drawing.Size(138, 22)
        Me.lblUserDescription.TabIndex = 172
        Me.lblUserDescription.Text = "lblUserDescription"
        Me.lblUserDescription.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtPresetTemperature
        '
        Me.txtPresetTemperature.Location = New System.Drawing.Point(1089, 198)
        Me.txtPresetTemperature.Name = "txtPresetTemperature"
        Me.txtPresetTemperature.Size = New System.Drawing.Size(95, 22)
        Me.txtPresetTemperature.TabIndex = 171
        '
        'lblPresetTemperature
        '
        Me.lblPresetTemperature.Location = New System.Drawing.Point(896, 198)
        Me.lblPresetTemperature.Name = "lblPresetTemperature"
        Me.lblPresetTemperature.Size = New System.Drawing.Size(187, 22)
        Me.lblPresetTemperature.TabIndex = 170
        Me.lblPresetTemperature.Text = "lblPresetTemperature"
        Me.lblPresetTemperature.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtPingInterval
        '
        Me.txtPingInterval.Location = New System.Drawing.Point(1089, 228)
        Me.txtPingInterval.Name = "txtPingInterval"
        Me.txtPingInterval.Size = New System.Drawing.Size(95, 22)
        Me.txtPingInterval.TabIndex = 169
        '
        'lblPingInterval
        '
        Me.lblPingInterval.Location = New System.Drawing.Point(885, 228)
        Me.lblPingInterval.Name = "lblPingInterval"
        Me.lblPingInterval.Size = New System.Drawing.Size(198, 22)
        Me.lblPingInterval.TabIndex = 168
        Me.lblPingInterval.Text = "lblPingInterval"
        Me.lblPingInterval.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtMinDistEnable
        '
        Me.txtMinDistEnable.Location = New System.Drawing.Point(1089, 258)
        Me.txtMinDistEnable.Name = "txtMinDistEnable"
        Me.txtMinDistEnable.Size = New System.Drawing.Size(95, 22)
        Me.txtMinDistEnable.TabIndex = 167
        '
        'lblMinDistEnable
        '
        Me.lblMinDistEnable.Location = New System.Drawing.Point(888, 258)
        Me.lblMinDistEnable.Name = "lblMinDistEnable"
        Me.lblMinDistEnable.Size = New System.Drawing.Size(195, 22)
        Me.lblMinDistEnable.TabIndex = 166
        Me.lblMinDistEnable.Text = "lblMinDistEnable"
        Me.lblMinDistEnable.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtWaveformTransmitCycles
        '
        Me.txtWaveformTransmitCycles.Location = New System.Drawing.Point(1089, 288)
        Me.txtWaveformTransmitCycles.Name = "txtWaveformTransmitCycles"
        Me.txtWaveformTransmitCycles.Size = New System.Drawing.Size(95, 22)
        Me.txtWaveformTransmitCycles.TabIndex = 165
        '
        'lblWaveformTransmitCycles
        '
        Me.lblWaveformTransmitCycles.Location = New System.Drawing.Point(891, 288)
        Me.lblWaveformTransmitCycles.Name = "lblWaveformTransmitCycles"
        Me.lblWaveformTransmitCycles.Size = New System.Drawing.Size(192, 22)
        Me.lblWaveformTransmitCycles.TabIndex = 164
        Me.lblWaveformTransmitCycles.Text = "lblWaveformTransmitCycles"
        Me.lblWaveformTransmitCycles.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtWaveformGain
        '
        Me.txtWaveformGain.Location = New System.Drawing.Point(1089, 318)
        Me.txtWaveformGain.Name = "txtWaveformGain"
        Me.txtWaveformGain.Size = New System.Drawing.Size(95, 22)
        Me.txtWaveformGain.TabIndex = 163
        '
        'lblWaveformGain
        '
        Me.lblWaveformGain.Location = New System.Drawing.Point(903, 318)
        Me.lblWaveformGain.Name = "lblWaveformGain"
        Me.lblWaveformGain.Size = New System.Drawing.Size(180, 22)
        Me.lblWaveformGain.TabIndex = 162
        Me.lblWaveformGain.Text = "lblWaveformGain"
        Me.lblWaveformGain.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtTemperatureCompensation
        '
        Me.txtTemperatureCompensation.Location = New System.Drawing.Point(1089, 168)
        Me.txtTemperatureCompensation.Name = "txtTemperatureCompensation"
        Me.txtTemperatureCompensation.Size = New System.Drawing.Size(95, 22)
        Me.txtTemperatureCompensation.TabIndex = 157
        '
        'lblTemperatureCompensation
        '
        Me.lblTemperatureCompensation.Location = New System.Drawing.Point(882, 168)
        Me.lblTemperatureCompensation.Name = "lblTemperatureCompensation"
        Me.lblTemperatureCompensation.Size = New System.Drawing.Size(201, 22)
        Me.lblTemperatureCompensation.TabIndex = 156
        Me.lblTemperatureCompensation.Text = "lblTemperatureCompensation"
        Me.lblTemperatureCompensation.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtError
        '
        Me.txtError.Location = New System.Drawing.Point(218, 344)
        Me.txtError.Name = "txtError"
        Me.txtError.Size = New System.Drawing.Size(95, 22)
        Me.txtError.TabIndex = 119
        '
        'lblError
        '
        Me.lblError.Location = New System.Drawing.Point(145, 347)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(67, 22)
        Me.lblError.TabIndex = 118
        Me.lblError.Text = "lblError"
        Me.lblError.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblOperatingMode
        '
        Me.lblOperatingMode.Location = New System.Drawing.Point(900, 138)
        Me.lblOperatingMode.Name = "lblOperatingMode"
        Me.lblOperatingMode.Size = New System.Drawing.Size(183, 22)
        Me.lblOperatingMode.TabIndex = 117
        Me.lblOperatingMode.Text = "lblOperatingMode"
        Me.lblOperatingMode.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtDataInterval
        '
        Me.txtDataInterval.Location = New System.Drawing.Point(218, 102)
        Me.txtDataInterval.Name = "txtDataInterval"
        Me.txtDataInterval.Size = New System.Drawing.Size(95, 22)
        Me.txtDataInterval.TabIndex = 116
        '
        'lblDataInterval
        '
        Me.lblDataInterval.Location = New System.Drawing.Point(34, 105)
        Me.lblDataInterval.Name = "lblDataInterval"
        Me.lblDataInterval.Size = New System.Drawing.Size(178, 22)
        Me.lblDataInterval.TabIndex = 115
        Me.lblDataInterval.Text = "lblDataInterval"
        Me.lblDataInterval.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtIDTag
        '
        Me.txtIDTag.Location = New System.Drawing.Point(1089, 108)
        Me.txtIDTag.Name = "txtIDTag"
        Me.txtIDTag.Size = New System.Drawing.Size(95, 22)
        Me.txtIDTag.TabIndex = 114
        '
        'lblIDTag
        '
        Me.lblIDTag.Location = New System.Drawing.Point(994, 108)
        Me.lblIDTag.Name = "lblIDTag"
        Me.lblIDTag.Size = New System.Drawing.Size(89, 22)
        Me.lblIDTag.TabIndex = 113
        Me.lblIDTag.Text = "lblIDTag"
        Me.lblIDTag.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnApply
        '
        Me.btnApply.Location = New System.Drawing.Point(157, 4)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(141, 29)
        Me.btnApply.TabIndex = 112
        Me.btnApply.Text = "&Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(305, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(141, 29)
        Me.btnCancel.TabIndex = 111
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(10, 4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(141, 29)
        Me.btnOK.TabIndex = 110
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'frmM3SensorSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1324, 678)
        Me.Controls.Add(Me.panelSettings)
        Me.Name = "frmM3SensorSettings"
        Me.Text = "Sensor Settings"
        Me.panelSettings.ResumeLayout(False)
        Me.panelSettings.PerformLayout()
        Me.gbMpThresholds.ResumeLayout(False)
        Me.gbMpThresholds.PerformLayout()
        Me.gbSpThresholds.ResumeLayout(False)
        Me.gbSpThresholds.PerformLayout()
        Me.gbLpThresholds.ResumeLayout(False)
        Me.gbLpThresholds.PerformLayout()
        Me.gbM150only.ResumeLayout(False)
        Me.gbM150only.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
