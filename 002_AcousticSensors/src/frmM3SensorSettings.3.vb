' Builds a settings dialog for one M3Sensor and prepares it for display. The constructor stores
' the sensor, titles the window from its description or MAC, and hides controls the sensor's
' model, firmware levels or the non-factory build cannot use. It then creates the threshold combo
' boxes and fills unit and caption labels from the sensor's parameter specs. Next it works out a
' temperature reading, either stored or freshly acquired, and passes it to
' SetSpStandardThresholds. ReadAndDisplaySettings runs last, once every control it fills exists.
' DisplayThreshTime is a helper that writes a millisecond time into a text box with two decimals.
Partial Public Class frmM3SensorSettings
    Inherits System.Windows.Forms.Form

    ' Sensitivity is century defined as an integer. 
    ' Table and corresponding program must be altered  
    '   if tables are altered 
    Private Sensitivity() As String = {"Very Low", "Low", "Normal", "Future Use", "High", "Very High", "Custom"}

    Public Sub DisplayThreshTime(ByVal TB As System.Windows.Forms.TextBox, ByVal TimeValueMs As Double)

        ' The "###.00" pattern always shows two decimals but drops leading zeros, so 12.5 shows as
        ' "12.50" and 0.5 shows as ".50"; values of 1000 or more still show all their integer
        ' digits.
        TB.Text = Format(TimeValueMs, "###.00")

    End Sub

    ''' <summary>
    ''' The sensor is taken ByRef, but only the reference is kept in the form's Sensor field. Every
    ''' later step reads from or acts on that same object.
    ''' </summary>
    Public Sub New(ByRef Sensor1 As M3Sensor)
        Dim S1 As String
        Dim ConvertedDescription As String
        Dim index As Integer

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        gbMpThresholds.Text = "Ultra-Short Ping Thresholds Settings"

        ' This must come before the FirmwareExists test. The early exit then leaves the form with
        ' its designer defaults: no title, no threshold combos and no settings loaded.
        Sensor = Sensor1

        If Not Sensor.FirmwareExists Then
            Exit Sub
        End If

        ' Scans for any non-space character. A description such as "Tank 3" gives "Sensor: Tank 3
        ' MAC:  " plus the MAC string, while an empty or all-space description leaves only the MAC
        ' part. For an empty string the loop body never runs.
        ConvertedDescription = Sensor.UserDescription
        S1 = "MAC:  " & Sensor.MACstring

        ' Title is either sensor Name alone or full user decription.
        For index = 1 To Len(ConvertedDescription)
            If Mid(ConvertedDescription, index, 1) <> " " Then
                S1 = "Sensor: " & Sensor.UserDescription & "    " & S1
                Exit For
            End If
        Next index

        ' The assembled string becomes the window title.
        Me.Text = S1

        ' Excel 149 does not set AutoSendRccords for early versions of firmware.
        If Sensor.MainFWVersion < 26 Then
            ' Main firmware below 26 hides the label, box and units for auto-send records
            ' together, so no partial row is left on the form.
            lblAutoSendRecords.Visible = False
            txtAutoSendRecords.Visible = False
            lblAutoSendRecordsUnits.Visible = False
        End If

        ' CommFailedBoot was not defined in early versions.
        If Sensor.MainFWVersion < 31 Then
            ' The same three-control pattern applies to comm-fail boot, with a cutoff of main
            ' firmware 31.
            lblCommFailBoot.Visible = False
            txtCommFailBoot.Visible = False
            lblCommFailBootUnits.Visible = False
        End If

        ' Extended blanking 1 and 2 do not exist in M50, M95, and M150 older than these rev levels:
        If (Sensor.ModelFreq = 150 And Sensor.UltrasonicFWVersion < 24) _
        Or (Sensor.ModelFreq = 95 And Sensor.UltrasonicFWVersion < 11) _
        Or (Sensor.ModelFreq = 50 And Sensor.UltrasonicFWVersion < 7) Then
            ' Each model frequency has its own ultrasonic firmware cutoff: 24 for 150, 11 for 95
            ' and 7 for 50. A sensor at 150 with version 23 hides both blanking rows, and a
            ' frequency not listed never hides them here.
            lblExtendedBlanking1.Visible = False
            txtExtendedBlanking1.Visible = False
            lblExtendedBlanking1Units.Visible = False
            lblExtendedBlanking2.Visible = False
            txtExtendedBlanking2.Visible = False
            lblExtendedBlanking2Units.Visible = False
        End If

        ' MP  and sp  thresholds do not exist in M150 , M95 , and M50 older than these rev levels:
        If Sensor.ModelFreq = 150 Then
            ' At 150 and 95 the MP group is hidden whatever the version, and the SP group is also
            ' hidden below versions 23 and 10. At 50 both groups hide together below version 6.
            ' Any other frequency leaves both groups as they are.
            gbMpThresholds.Visible = False
            If Sensor.UltrasonicFWVersion < 23 Then
                gbSpThresholds.Visible = False
            End If
        ElseIf Sensor.ModelFreq = 95 Then
            gbMpThresholds.Visible = False
            If Sensor.UltrasonicFWVersion < 10 Then
                gbSpThresholds.Visible = False
            End If
            ' Models with freq below 95 do not have MP thresholds.
            ' Models with freq below 50 do not have MP or SP thresholds, unless this is a factory verion.
        ElseIf Sensor.ModelFreq = 50 Then
            If Sensor.UltrasonicFWVersion < 6 Then
                gbSpThresholds.Visible = False
                gbMpThresholds.Visible = False
            End If
        End If

        ' The threshold combos are created in code rather than by the designer, each tied to its
        ' caption label. In every group the first threshold gets True and thresholds 2 to 4 get
        ' False. They are added to their group boxes, so hiding a group also hides its combos.
        cboThresh1LP = New cboThreshold(lblThresh1Lp, True)
        gbLpThresholds.Controls.Add(Me.cboThresh1LP)
        cboThresh2LP = New cboThreshold(lblThresh2Lp, False)
        gbLpThresholds.Controls.Add(Me.cboThresh2LP)
        cboThresh3LP = New cboThreshold(lblThresh3Lp, False)
        gbLpThresholds.Controls.Add(Me.cboThresh3LP)
        cboThresh4LP = New cboThreshold(lblThresh4Lp, False)
        gbLpThresholds.Controls.Add(Me.cboThresh4LP)

        cboThresh1SP = New cboThreshold(lblThresh1Sp, True)
        gbSpThresholds.Controls.Add(Me.cboThresh1SP)
        cboThresh2SP = New cboThreshold(lblThresh2Sp, False)
        gbSpThresholds.Controls.Add(Me.cboThresh2SP)
        cboThresh3SP = New cboThreshold(lblThresh3Sp, False)
        gbSpThresholds.Controls.Add(Me.cboThresh3SP)
        cboThresh4SP = New cboThreshold(lblThresh4Sp, False)
        gbSpThresholds.Controls.Add(Me.cboThresh4SP)

        cboThresh1MP = New cboThreshold(lblThresh1Mp, True)
        gbMpThresholds.Controls.Add(Me.cboThresh1MP)
        cboThresh2MP = New cboThreshold(lblThresh2Mp, False)
        gbMpThresholds.Controls.Add(Me.cboThresh2MP)
        cboThresh3MP = New cboThreshold(lblThresh3Mp, False)
        gbMpThresholds.Controls.Add(Me.cboThresh3MP)
        cboThresh4MP = New cboThreshold(lblThresh4Mp, False)
        gbMpThresholds.Controls.Add(Me.cboThresh4MP)

        ' Only thresholds 2 to 4 have a time text box and units label. The LP, MP and SP holders
        ' are filled in the same pattern so all three groups can be handled alike.
        LongPingThresholdControls.TB2 = Me.txtThresh2TimeLp
        LongPingThresholdControls.TB3 = Me.txtThresh3TimeLp
        LongPingThresholdControls.TB4 = Me.txtThresh4TimeLp
        LongPingThresholdControls.UL2 = Me.lblThresh2TimeLpUnits
        LongPingThresholdControls.UL3 = Me.lblThresh3TimeLpUnits
        LongPingThresholdControls.UL4 = Me.lblThresh4TimeLpUnits

        MidPingThresholdControls.TB2 = Me.txtThresh2TimeMp
        MidPingThresholdControls.TB3 = Me.txtThresh3TimeMp
        MidPingThresholdControls.TB4 = Me.txtThresh4TimeMp
        MidPingThresholdControls.UL2 = Me.lblThresh2TimeMpUnits
        MidPingThresholdControls.UL3 = Me.lblThresh3TimeMpUnits
        MidPingThresholdControls.UL4 = Me.lblThresh4TimeMpUnits

        ShortPingThresholdControls.TB2 = Me.txtThresh2TimeSp
        ShortPingThresholdControls.TB3 = Me.txtThresh3TimeSp
        ShortPingThresholdControls.TB4 = Me.txtThresh4TimeSp
        ShortPingThresholdControls.UL2 = Me.lblThresh2TimeSpUnits
        ShortPingThresholdControls.UL3 = Me.lblThresh3TimeSpUnits
        ShortPingThresholdControls.UL4 = Me.lblThresh4TimeSpUnits

        ' Units labels come from the UserUnits of each parameter spec on the sensor. Controls
        ' hidden above still get their text, so hiding affects only visibility.
        lblSleepCalUnits.Text = Sensor.SleepCalPS.UserUnits
        lblIDTagUnits.Text = Sensor.IdTagPS.UserUnits
        lblDataCollectionIntervalUnits.Text = Sensor.DataCollectionIntervalPS.UserUnits
        lblDeepSleepTimerUnits.Text = Sensor.DeepSleepTimerPS.UserUnits
        lblAwakeTimerUnits.Text = Sensor.AwakeTimerPS.UserUnits
        lblOutgoingMessageModeUnits.Text = Sensor.OutgoingMessageModePS.UserUnits
        lblCommFailBootUnits.Text = Sensor.CommFailBootPS.UserUnits


        lblOperatingModeUnits.Text = Sensor.UseParamsFromEEPS.UserUnits
        lblTemperatureCompensationUnits.Text = Sensor.PresetTemperatureEnablePS.UserUnits
        lblPresetTemperatureUnits.Text = Sensor.PresetTemperaturePS.UserUnits
        lblPingIntervalUnits.Text = Sensor.PingIntervalPS.UserUnits
        lblMinDistEnableUnits.Text = Sensor.UseShortPingPS.UserUnits
        lblWaveformTransmitCyclesUnits.Text = Sensor.WaveformTransmitCyclesPS.UserUnits
        lblWaveformGainUnits.Text = Sensor.WaveformGainPS.UserUnits
        lblErrorUnits.Text = Sensor.ErrorsPS.UserUnits
        lblNoEchoTimeOutUnits.Text = Sensor.NoEchoTimeoutPS.UserUnits
        lblGainControlShortUnits.Text = Sensor.GainControlSPPS.UserUnits
        lblGainControlLongUnits.Text = Sensor.GainControlLPPS.UserUnits
        lblThresh1LpUnits.Text = Sensor.Thresh1LpPS.UserUnits
        lblThresh2LpUnits.Text = Sensor.Thresh2LpPS.UserUnits
        lblThresh3LpUnits.Text = Sensor.Thresh3LpPS.UserUnits
        lblThresh4LpUnits.Text = Sensor.Thresh4LpPS.UserUnits
        lblThresh2TimeLpUnits.Text = Sensor.Thresh2TimeLpPS.UserUnits
        lblThresh3TimeLpUnits.Text = Sensor.Thresh3TimeLpPS.UserUnits
        lblThresh4TimeLpUnits.Text = Sensor.Thresh4TimeLpPS.UserUnits
        lblExtendedBlanking1Units.Text = Sensor.ExtendedBlanking1PS.UserUnits
        lblExtendedBlanking2Units.Text = Sensor.ExtendedBlanking2PS.UserUnits

        lblThresh1SpUnits.Text = Sensor.Thresh1SpPS.UserUnits
        lblThresh2SpUnits.Text = Sensor.Thresh2SpPS.UserUnits
        lblThresh3SpUnits.Text = Sensor.Thresh3SpPS.UserUnits
        lblThresh4SpUnits.Text = Sensor.Thresh4SpPS.UserUnits
        lblThresh2TimeSpUnits.Text = Sensor.Thresh2TimeSpPS.UserUnits
        lblThresh3TimeSpUnits.Text = Sensor.Thresh3TimeSpPS.UserUnits
        lblThresh4TimeSpUnits.Text = Sensor.Thresh4TimeSpPS.UserUnits
        lblThresh1MpUnits.Text = Sensor.Thresh1MpPS.UserUnits
        lblThresh2MpUnits.Text = Sensor.Thresh2MpPS.UserUnits
        lblThresh3MpUnits.Text = Sensor.Thresh3MpPS.UserUnits
        lblThresh4MpUnits.Text = Sensor.Thresh4MpPS.UserUnits
        lblThresh2TimeMpUnits.Text = Sensor.Thresh2TimeMpPS.UserUnits
        lblThresh3TimeMpUnits.Text = Sensor.Thresh3TimeMpPS.UserUnits
        lblThresh4TimeMpUnits.Text = Sensor.Thresh4TimeMpPS.UserUnits
        lblNoEchoTimeOutUnits.Text = Sensor.NoEchoTimeoutPS.UserUnits
        lblGainControlShortUnits.Text = Sensor.GainControlSPPS.UserUnits
        lblGainControlLongUnits.Text = Sensor.GainControlLPPS.UserUnits
        lblAutoSendRecordsUnits.Text = Sensor.AutoSendRecordsPS.UserUnits

        ' Captions come from each spec's NameUserFriendly with ":" appended, so renaming a
        ' parameter in its spec changes the form without editing it here.
        lblIDTag.Text = Sensor.IdTagPS.NameUserFriendly & ":"
        lblSerialNumberSS.Text = Sensor.SerialNumberPS.NameUserFriendly & ":"
        lblUserDescription.Text = Sensor.UserDescriptionPS.NameUserFriendly & ":"
        lblDataInterval.Text = Sensor.DataCollectionIntervalPS.NameUserFriendly & ":"
        lblDeepSleepTimer.Text = Sensor.DeepSleepTimerPS.NameUserFriendly & ":"
        lblAwakeTimer.Text = Sensor.AwakeTimerPS.NameUserFriendly & ":"
        lblOutgoingMessageMode.Text = Sensor.OutgoingMessageModePS.NameUserFriendly & ":"

        lblOperatingMode.Text = Sensor.UseParamsFromEEPS.NameUserFriendly & ":"
        lblTemperatureCompensation.Text = Sensor.PresetTemperatureEnablePS.NameUserFriendly & ":"
        lblPresetTemperature.Text = Sensor.PresetTemperaturePS.NameUserFriendly & ":"
        lblPingInterval.Text = Sensor.PingIntervalPS.NameUserFriendly & ":"
        lblMinDistEnable.Text = Sensor.UseShortPingPS.NameUserFriendly & ":"
        lblWaveformTransmitCycles.Text = Sensor.WaveformTransmitCyclesPS.NameUserFriendly & ":"
        lblWaveformGain.Text = Sensor.WaveformGainPS.NameUserFriendly & ":"
        lblError.Text = Sensor.ErrorsPS.NameUserFriendly & ":"
        lblNoEchoTimeOut.Text = Sensor.NoEchoTimeoutPS.NameUserFriendly & ":"
        lblGainControlShort.Text = Sensor.GainControlSPPS.NameUserFriendly & ":"
        lblGainControlLong.Text = Sensor.GainControlLPPS.NameUserFriendly & ":"
        lblThresh1Lp.Text = Sensor.Thresh1LpPS.NameUserFriendly & ":"
        lblThresh2Lp.Text = Sensor.Thresh2LpPS.NameUserFriendly & ":"
        lblThresh3Lp.Text = Sensor.Thresh3LpPS.NameUserFriendly & ":"
        lblThresh4Lp.Text = Sensor.Thresh4LpPS.NameUserFriendly & ":"

        lblThresh2TimeLp.Text = Sensor.Thresh2TimeLpPS.NameUserFriendly & ":"
        lblThresh3TimeLp.Text = Sensor.Thresh3TimeLpPS.NameUserFriendly & ":"
        lblThresh4TimeLp.Text = Sensor.Thresh4TimeLpPS.NameUserFriendly & ":"

        lblAutoSendRecords.Text = Sensor.AutoSendRecordsPS.NameUserFriendly & ":"
        lblCommFailBoot.Text = Sensor.CommFailBootPS.NameUserFriendly & ":"

        lblSleepCal.Text = Sensor.SleepCalPS.NameUserFriendly & ":"
        lblExtendedBlanking1.Text = Sensor.ExtendedBlanking1PS.NameUserFriendly & ":"
        lblExtendedBlanking2.Text = Sensor.ExtendedBlanking2PS.NameUserFriendly & ":"
        lblThresh1Sp.Text = Sensor.Thresh1SpPS.NameUserFriendly & ":"
        lblThresh2Sp.Text = Sensor.Thresh2SpPS.NameUserFriendly & ":"
        lblThresh3Sp.Text = Sensor.Thresh3SpPS.NameUserFriendly & ":"
        lblThresh4Sp.Text = Sensor.Thresh4SpPS.NameUserFriendly & ":"

        lblThresh2TimeSp.Text = Sensor.Thresh2TimeSpPS.NameUserFriendly & ":"
        lblThresh3TimeSp.Text = Sensor.Thresh3TimeSpPS.NameUserFriendly & ":"
        lblThresh4TimeSp.Text = Sensor.Thresh4TimeSpPS.NameUserFriendly & ":"

        lblThresh1Mp.Text = Sensor.Thresh1MpPS.NameUserFriendly & ":"
        lblThresh2Mp.Text = Sensor.Thresh2MpPS.NameUserFriendly & ":"
        lblThresh3Mp.Text = Sensor.Thresh3MpPS.NameUserFriendly & ":"
        lblThresh4Mp.Text = Sensor.Thresh4MpPS.NameUserFriendly & ":"

        lblThresh2TimeMp.Text = Sensor.Thresh2TimeMpPS.NameUserFriendly & ":"
        lblThresh3TimeMp.Text = Sensor.Thresh3TimeMpPS.NameUserFriendly & ":"
        lblThresh4TimeMp.Text = Sensor.Thresh4TimeMpPS.NameUserFriendly & ":"

        ' In a non-factory build this hides the M150-only group and the factory-tuning rows.
        ' Visibility is only ever set to False in this constructor, so these settings combine with
        ' the model and firmware hiding above.
        If GeneralData.FactoryVersion = False Then
            Me.gbM150only.Visible = False
            Me.lblIDTag.Visible = False
            Me.txtIDTag.Visible = False
            Me.lblIDTagUnits.Visible = False
            Me.lblOperatingMode.Visible = False
            Me.txtOperatingMode.Visible = False
            Me.lblOperatingModeUnits.Visible = False
            Me.lblTemperatureCompensation.Visible = False
            Me.txtTemperatureCompensation.Visible = False
            Me.lblTemperatureCompensationUnits.Visible = False
            Me.lblPresetTemperature.Visible = False
            Me.txtPresetTemperature.Visible = False
            Me.lblPresetTemperatureUnits.Visible = False
            Me.lblPingInterval.Visible = False
            Me.txtPingInterval.Visible = False
            Me.lblPingIntervalUnits.Visible = False
            Me.lblMinDistEnable.Visible = False
            Me.txtMinDistEnable.Visible = False
            Me.lblMinDistEnableUnits.Visible = False
            Me.lblWaveformTransmitCycles.Visible = False
            Me.txtWaveformTransmitCycles.Visible = False
            Me.lblWaveformTransmitCyclesUnits.Visible = False
            Me.lblWaveformGain.Visible = False
            Me.txtWaveformGain.Visible = False
            Me.lblWaveformGainUnits.Visible = False
            Me.lblSleepCal.Visible = False
            Me.txtSleepCal.Visible = False
            Me.lblSleepCalUnits.Visible = False
        End If

        ' An offline sensor uses its stored waveform temperature reading, and a stored value of 0
        ' is replaced by the fixed value 120.
        If Sensor.OffLine Then
            If Sensor.WaveformTemperatureA2D = 0 Then
                TemperatureA2DForThresholds = 120
            Else
                TemperatureA2DForThresholds = Sensor.WaveformTemperatureA2D
            End If
        Else
            ' An online sensor acquires new data here and reads the temperature from the updated
            ' status, so opening the form talks to the device.
            TemperatureA2DForThresholds = Sensor.UpdateStatus(Sensor.AcquireNewData(False)).TemperatureA2D
        End If
        ' This runs before ReadAndDisplaySettings, so whatever it sets on the sensor from this
        ' temperature is already in place when the values are shown.
        Sensor.SetSpStandardThresholds(TemperatureA2DForThresholds, -1)

        ' This comes last because it fills the combos, time holders and labels that all the
        ' earlier steps created or set up.
        ReadAndDisplaySettings()

    End Sub

End Class
