Partial Class frmM3SensorSettings
    Inherits System.Windows.Forms.Form

    Friend WithEvents panelSettings As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblParameterTip As System.Windows.Forms.Label
    Friend WithEvents txtOutgoingMessageMode As System.Windows.Forms.TextBox
    Friend WithEvents lblOutgoingMessageMode As System.Windows.Forms.Label
    Friend WithEvents txtAwakeTimer As System.Windows.Forms.TextBox
    Friend WithEvents lblAwakeTimer As System.Windows.Forms.Label
    Friend WithEvents txtDeepSleepTimer As System.Windows.Forms.TextBox
    Friend WithEvents lblDeepSleepTimer As System.Windows.Forms.Label
    Friend WithEvents lblSensitivity2 As System.Windows.Forms.Label
    Friend WithEvents cboSensitivity As System.Windows.Forms.ComboBox
    Friend WithEvents txtOperatingMode As System.Windows.Forms.TextBox
    Friend WithEvents txtUserDescription As System.Windows.Forms.TextBox
    Friend WithEvents lblUserDescription As System.Windows.Forms.Label
    Friend WithEvents txtPresetTemperature As System.Windows.Forms.TextBox
    Friend WithEvents lblPresetTemperature As System.Windows.Forms.Label
    Friend WithEvents txtPingInterval As System.Windows.Forms.TextBox
    Friend WithEvents lblPingInterval As System.Windows.Forms.Label
    Friend WithEvents txtMinDistEnable As System.Windows.Forms.TextBox
    Friend WithEvents lblMinDistEnable As System.Windows.Forms.Label
    Friend WithEvents txtWaveformTransmitCycles As System.Windows.Forms.TextBox
    Friend WithEvents lblWaveformTransmitCycles As System.Windows.Forms.Label
    Friend WithEvents txtWaveformGain As System.Windows.Forms.TextBox
    Friend WithEvents lblWaveformGain As System.Windows.Forms.Label
    Friend WithEvents txtTemperatureCompensation As System.Windows.Forms.TextBox
    Friend WithEvents lblTemperatureCompensation As System.Windows.Forms.Label
    Friend WithEvents txtThresh4TimeLp As System.Windows.Forms.TextBox
    Friend WithEvents lblThresh4TimeLp As System.Windows.Forms.Label
    Friend WithEvents txtThresh3TimeLp As System.Windows.Forms.TextBox
    Friend WithEvents lblThresh3TimeLp As System.Windows.Forms.Label
    Friend WithEvents txtThresh2TimeLp As System.Windows.Forms.TextBox
    Friend WithEvents lblThresh2TimeLp As System.Windows.Forms.Label
    Friend WithEvents lblThresh4Lp As System.Windows.Forms.Label
    Friend WithEvents lblThresh3Lp As System.Windows.Forms.Label
    Friend WithEvents lblThresh2Lp As System.Windows.Forms.Label
    Friend WithEvents lblThresh1Lp As System.Windows.Forms.Label
    Friend WithEvents txtError As System.Windows.Forms.TextBox
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents lblOperatingMode As System.Windows.Forms.Label
End Class
