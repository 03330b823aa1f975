Partial Class frmM3SensorSettings
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblCommFailBootUnits As System.Windows.Forms.Label
    Friend WithEvents txtCommFailBoot As System.Windows.Forms.TextBox
    Friend WithEvents lblCommFailBoot As System.Windows.Forms.Label
    Friend WithEvents gbLpThresholds As System.Windows.Forms.GroupBox
    Friend WithEvents lblSleepCalUnits As System.Windows.Forms.Label
    Friend WithEvents txtSleepCal As System.Windows.Forms.TextBox
    Friend WithEvents lblSleepCal As System.Windows.Forms.Label
    Friend WithEvents gbMpThresholds As System.Windows.Forms.GroupBox
    Friend WithEvents lblThresh1Mp As System.Windows.Forms.Label
    Friend WithEvents lblThresh2Mp As System.Windows.Forms.Label
    Friend WithEvents lblThresh3Mp As System.Windows.Forms.Label
    Friend WithEvents lblThresh4Mp As System.Windows.Forms.Label
    Friend WithEvents lblThresh2TimeMp As System.Windows.Forms.Label
    Friend WithEvents txtThresh2TimeMp As System.Windows.Forms.TextBox
    Friend WithEvents lblThresh1MpUnits As System.Windows.Forms.Label
    Friend WithEvents lblThresh3TimeMp As System.Windows.Forms.Label
    Friend WithEvents lblThresh2MpUnits As System.Windows.Forms.Label
    Friend WithEvents txtThresh3TimeMp As System.Windows.Forms.TextBox
    Friend WithEvents lblThresh3MpUnits As System.Windows.Forms.Label
    Friend WithEvents lblThresh4TimeMp As System.Windows.Forms.Label
    Friend WithEvents lblThresh4TimeMpUnits As System.Windows.Forms.Label
    Friend WithEvents txtThresh4TimeMp As System.Windows.Forms.TextBox
    Friend WithEvents lblThresh2TimeMpUnits As System.Windows.Forms.Label
    Friend WithEvents lblThresh4MpUnits As System.Windows.Forms.Label
    Friend WithEvents lblThresh3TimeMpUnits As System.Windows.Forms.Label
    Friend WithEvents gbSpThresholds As System.Windows.Forms.GroupBox
    Friend WithEvents lblThresh1Sp As System.Windows.Forms.Label
    Friend WithEvents lblThresh2Sp As System.Windows.Forms.Label
    Friend WithEvents lblThresh3Sp As System.Windows.Forms.Label
    Friend WithEvents lblThresh4Sp As System.Windows.Forms.Label
    Friend WithEvents lblThresh2TimeSp As System.Windows.Forms.Label
    Friend WithEvents txtThresh2TimeSp As System.Windows.Forms.TextBox
    Friend WithEvents lblThresh1SpUnits As System.Windows.Forms.Label
    Friend WithEvents lblThresh3TimeSp As System.Windows.Forms.Label
    Friend WithEvents lblThresh2SpUnits As System.Windows.Forms.Label
    Friend WithEvents txtThresh3TimeSp As System.Windows.Forms.TextBox
    Friend WithEvents lblThresh3SpUnits As System.Windows.Forms.Label
    Friend WithEvents lblThresh4TimeSp As System.Windows.Forms.Label
    Friend WithEvents lblThresh4TimeSpUnits As System.Windows.Forms.Label

End Class
