Partial Class frmM3SensorSettings
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    Friend WithEvents txtDataInterval As System.Windows.Forms.TextBox
    Friend WithEvents lblDataInterval As System.Windows.Forms.Label
    Friend WithEvents txtIDTag As System.Windows.Forms.TextBox
    Friend WithEvents lblIDTag As System.Windows.Forms.Label
    Friend WithEvents gbM150only As System.Windows.Forms.GroupBox
	Friend WithEvents txtNoEchoTimeout As System.Windows.Forms.TextBox
	Friend WithEvents lblNoEchoTimeOut As System.Windows.Forms.Label
	Friend WithEvents txtGainControlLong As System.Windows.Forms.TextBox
	Friend WithEvents lblGainControlLong As System.Windows.Forms.Label
	Friend WithEvents txtGainControlShort As System.Windows.Forms.TextBox
	Friend WithEvents lblGainControlShort As System.Windows.Forms.Label
	Friend WithEvents btnClearError As System.Windows.Forms.Button
    Friend WithEvents lblIDTagUnits As System.Windows.Forms.Label
    Friend WithEvents lblDeepSleepTimerUnits As System.Windows.Forms.Label
    Friend WithEvents lblDataCollectionIntervalUnits As System.Windows.Forms.Label
    Friend WithEvents lblTemperatureCompensationUnits As System.Windows.Forms.Label
    Friend WithEvents lblOutgoingMessageModeUnits As System.Windows.Forms.Label
    Friend WithEvents lblOperatingModeUnits As System.Windows.Forms.Label
    Friend WithEvents lblAwakeTimerUnits As System.Windows.Forms.Label
    Friend WithEvents lblThresh1LpUnits As System.Windows.Forms.Label
    Friend WithEvents lblThresh2LpUnits As System.Windows.Forms.Label
    Friend WithEvents lblThresh3LpUnits As System.Windows.Forms.Label
    Friend WithEvents lblThresh4TimeLpUnits As System.Windows.Forms.Label
    Friend WithEvents lblThresh2TimeLpUnits As System.Windows.Forms.Label
    Friend WithEvents lblThresh4LpUnits As System.Windows.Forms.Label
    Friend WithEvents lblThresh3TimeLpUnits As System.Windows.Forms.Label
    Friend WithEvents lblErrorUnits As System.Windows.Forms.Label
    Friend WithEvents lblWaveformGainUnits As System.Windows.Forms.Label
    Friend WithEvents lblWaveformTransmitCyclesUnits As System.Windows.Forms.Label
    Friend WithEvents lblMinDistEnableUnits As System.Windows.Forms.Label
    Friend WithEvents lblPingIntervalUnits As System.Windows.Forms.Label
    Friend WithEvents lblPresetTemperatureUnits As System.Windows.Forms.Label
    Friend WithEvents lblGainControlLongUnits As System.Windows.Forms.Label
    Friend WithEvents lblGainControlShortUnits As System.Windows.Forms.Label
    Friend WithEvents lblNoEchoTimeOutUnits As System.Windows.Forms.Label
    Friend WithEvents lblSerialNumberSS As System.Windows.Forms.Label
    Friend WithEvents lblSerialNumber As System.Windows.Forms.Label
    Friend WithEvents lblFirmwareVersion As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblModel As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblAutoSendRecordsUnits As System.Windows.Forms.Label
    Friend WithEvents txtAutoSendRecords As System.Windows.Forms.TextBox
    Friend WithEvents lblAutoSendRecords As System.Windows.Forms.Label
#End Region
End Class
