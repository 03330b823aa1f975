#Region " Imports "

Option Explicit On
Option Strict Off

Imports System.IO.Ports

#End Region ' Imports

Partial Public Class frmM3SensorSettings
    Inherits System.Windows.Forms.Form

#Region " Variables "

#End Region ' Variables

#Region " Subs and Functions Related to Tab Sensor Parameters "

    Private Sub PopulateAndSetSensitivity()
        Dim Temp As String = "Sensitivity"

        ' Retry in the error dialog falls through to Loop and rebuilds the list from the start.
        ' Only success, Abort or Ignore leave the loop.
        Do 'AA3' Populate Sensitivity combo box

            Try
                ' Clearing first stops a retry from adding the entries twice.
                cboSensitivity.Items.Clear()
                For I1 As Integer = 0 To 5
                    ' Index 3 is skipped. When I1 reaches 3 it is bumped to 4, so the list gets
                    ' Sensitivity 0, 1, 2, 4 and 5 as five entries at combo positions 0 to 4.
                    If I1 = 3 Then I1 = 4
                    cboSensitivity.Items.Add(Sensitivity(I1))
                Next I1

                Dim I As Integer = Sensor.SensitivityLP 'Set Sensitivity combo box to current sensor setting

                ' "Custom" is listed only when the sensor already holds 6, so the current setting
                ' can be shown.
                If I = 6 Then cboSensitivity.Items.Add("Custom")
                ' Entry 3 is missing, so sensor values above 2 sit one position lower in the list.
                ' A value of 4 selects position 3, 5 selects position 4, and 6 selects the
                ' "Custom" entry just added at position 5.
                If I > 2 Then
                    cboSensitivity.SelectedIndex = I - 1
                Else
                    cboSensitivity.SelectedIndex = I
                End If
                cboSensitivity.Refresh()
                Exit Do

            Catch ex As Exception
                ' Abort and Ignore both end the sub, possibly with the list only partly filled.
                Response = MsgBox("Reading " & Temp & " failed." & vbNewLine & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
                If Response = MsgBoxResult.Abort Then
                    Exit Sub
                ElseIf Response = MsgBoxResult.Retry Then
                Else
                    Exit Sub
                End If
            End Try ' AA3 failed
        Loop ' AA3


    End Sub

    ' Following Subs display information when cursor hovers over a parameter or label.

    Private Sub panelSettings_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles panelSettings.MouseHover
        ' Hovering over the bare panel clears the tip, so it does not linger after the pointer
        ' leaves a parameter.
        lblParameterTip.Text = ""
    End Sub

    ''' <summary>
    ''' Populates the label at the bottom of the settings tab (lblParameterTip) with the description and allowable values of the parameter being hovered over
    ''' </summary>
    Private Sub ExtendedBlanking1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblExtendedBlanking1.MouseHover, lblExtendedBlanking1Units.MouseHover, txtExtendedBlanking1.MouseHover
        ' Each handler covers the label, the units label and the input, so the same tip shows on
        ' any of the three.
        lblParameterTip.Text = Sensor.ExtendedBlanking1PS.Description & Sensor.LimitsStatement(Sensor.ExtendedBlanking1PS, True)
    End Sub
    ''' <summary>
    ''' Populates the label at the bottom of the settings tab (lblParameterTip) with the description and allowable values of the parameter being hovered over
    ''' </summary>
    Private Sub ExtendedBlanking2_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblExtendedBlanking2.MouseHover, lblExtendedBlanking2Units.MouseHover, txtExtendedBlanking2.MouseHover
        lblParameterTip.Text = Sensor.ExtendedBlanking2PS.Description & Sensor.LimitsStatement(Sensor.ExtendedBlanking2PS, True)
    End Sub

    ''' <summary>
    ''' Populates the label at the bottom of the settings tab (lblParameterTip) with the description and allowable values of the parameter being hovered over
    ''' </summary>
    Private Sub OutgoingMessageMode_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblOutgoingMessageMode.MouseHover, lblOutgoingMessageModeUnits.MouseHover, txtOutgoingMessageMode.MouseHover
        lblParameterTip.Text = Sensor.OutgoingMessageModePS.Description & Sensor.LimitsStatement(Sensor.OutgoingMessageModePS, True)
    End Sub
    ''' <summary>
    ''' Populates the label at the bottom of the settings tab (lblParameterTip) with the description and allowable values of the parameter being hovered over
    ''' </summary>
    Private Sub AutoSendRecords_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblAutoSendRecords.MouseHover, lblAutoSendRecordsUnits.MouseHover, txtAutoSendRecords.MouseHover
        lblParameterTip.Text = Sensor.AutoSendRecordsPS.Description & Sensor.LimitsStatement(Sensor.AutoSendRecordsPS, True)
    End Sub
    ''' <summary>
    ''' Populates the label at the bottom of the settings tab (lblParameterTip) with the description and allowable values of the parameter being hovered over
    ''' </summary>
    Private Sub CommFailBoot_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCommFailBoot.MouseHover, lblCommFailBootUnits.MouseHover, txtCommFailBoot.MouseHover
        lblParameterTip.Text = Sensor.CommFailBootPS.Description & Sensor.LimitsStatement(Sensor.CommFailBootPS, True)
    End Sub
    ''' <summary>
    ''' Populates the label at the bottom of the settings tab (lblParameterTip) with the description and allowable values of the parameter being hovered over
    ''' </summary>
    Private Sub DataInterval_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDataCollectionIntervalUnits.MouseHover, lblDataInterval.MouseHover, txtDataInterval.MouseHover
        lblParameterTip.Text = Sensor.DataCollectionIntervalPS.Description & Sensor.LimitsStatement(Sensor.DataCollectionIntervalPS, True)
    End Sub
    ''' <summary>
    ''' Populates the label at the bottom of the settings tab (lblParameterTip) with the description and allowable values of the parameter being hovered over
    ''' </summary>
    Private Sub Sensitivity_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSensitivity.MouseHover, lblSensitivity2.MouseHover
        lblParameterTip.Text = "Sensitivity determines thresholds for target detection"
    End Sub
    ''' <summary>
    ''' Populates the label at the bottom of the settings tab (lblParameterTip) with the description and allowable values of the parameter being hovered over
    ''' </summary>
    Private Sub UserDescription_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblUserDescription.MouseHover, txtUserDescription.MouseHover
        ' Only the description is shown, with no limits statement. Its character range is enforced
        ' by the string case in ValueOK.
        lblParameterTip.Text = Sensor.UserDescriptionPS.Description
    End Sub
    ''' <summary>
    ''' Populates the label at the bottom of the settings tab (lblParameterTip) with the description and allowable values of the parameter being hovered over
    ''' </summary>
    Private Sub Error_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblError.MouseHover, lblErrorUnits.MouseHover, txtError.MouseHover
        lblParameterTip.Text = Sensor.ErrorsPS.Description & vbNewLine & vbNewLine & Sensor.ErrorMessage(1000)
    End Sub
    ''' <summary>
    ''' Populates the label at the bottom of the settings tab (lblParameterTip) with the description and allowable values of the parameter being hovered over
    ''' </summary>
    Private Sub DeepSleepTimer_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDeepSleepTimer.MouseHover, lblDeepSleepTimerUnits.MouseHover, txtDeepSleepTimer.MouseHover
        lblParameterTip.Text = Sensor.DeepSleepTimerPS.Description & Sensor.LimitsStatement(Sensor.DeepSleepTimerPS, True)
    End Sub
    ''' <summary>
    ''' Populates the label at the bottom of the settings tab (lblParameterTip) with the description and allowable values of the parameter being hovered over
    ''' </summary>
    Private Sub AwakeTimer_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblAwakeTimer.MouseHover, lblAwakeTimerUnits.MouseHover, txtAwakeTimer.MouseHover
        lblParameterTip.Text = Sensor.AwakeTimerPS.Description & Sensor.LimitsStatement(Sensor.AwakeTimerPS, True)
    End Sub
    ''' <summary>
    ''' Populates the label at the bottom of the settings tab (lblParameterTip) with the description and allowable values of the parameter being hovered over
    ''' </summary>
    Private Sub IDTag_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblIDTag.MouseHover, lblIDTagUnits.MouseHover, txtIDTag.MouseHover
        lblParameterTip.Text = Sensor.IdTagPS.Description & Sensor.LimitsStatement(Sensor.IdTagPS, True)
    End Sub

    ''' <summary>
    ''' Populates the label at the bottom of the settings tab (lblParameterTip) with the description and allowable values of the parameter being hovered over
    ''' </summary>
    Private Sub OperatingMode_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblOperatingMode.MouseHover, lblOperatingModeUnits.MouseHover, txtOperatingMode.MouseHover
        ' The operating mode box is described by UseParamsFromEEPS. AllValuesOK checks it against
        ' the same structure, and SaveSensorSettings writes it to UseParamsFromEE.
        lblParameterTip.Text = Sensor.UseParamsFromEEPS.Description & Sensor.LimitsStatement(Sensor.UseParamsFromEEPS, True)
    End Sub
    ''' <summary>
    ''' Populates the label at the bottom of the settings tab (lblParameterTip) with the description and allowable values of the parameter being hovered over
    ''' </summary>
    Private Sub TemperatureCompensation_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblTemperatureCompensation.MouseHover, lblTemperatureCompensationUnits.MouseHover, txtTemperatureCompensation.MouseHover
        ' The temperature compensation box maps to PresetTemperatureEnablePS and is saved as
        ' PresetTemperatureEnable.
        lblParameterTip.Text = Sensor.PresetTemperatureEnablePS.Description & Sensor.LimitsStatement(Sensor.PresetTemperatureEnablePS, True)
    End Sub
    ''' <summary>
    ''' Populates the label at the bottom of the settings tab (lblParameterTip) with the description and allowable values of the parameter being hovered over
    ''' </summary>
    Private Sub PresetTemperature_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblPresetTemperature.MouseHover, lblPresetTemperatureUnits.MouseHover, txtPresetTemperature.MouseHover
        lblParameterTip.Text = Sensor.PresetTemperaturePS.Description & Sensor.LimitsStatement(Sensor.PresetTemperaturePS, True)
    End Sub
    ''' <summary>
    ''' Populates the label at the bottom of the settings tab (lblParameterTip) with the description and allowable values of the parameter being hovered over
    ''' </summary>
    Private Sub PingInterval_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblPingInterval.MouseHover, lblPingIntervalUnits.MouseHover, txtPingInterval.MouseHover
        lblParameterTip.Text = Sensor.PingIntervalPS.Description & Sensor.LimitsStatement(Sensor.PingIntervalPS, True)
    End Sub
    ''' <summary>
    ''' Populates the label at the bottom of the settings tab (lblParameterTip) with the description and allowable values of the parameter being hovered over
    ''' </summary>
    Private Sub MinDistEnable_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMinDistEnable.MouseHover, lblMinDistEnableUnits.MouseHover, txtMinDistEnable.MouseHover
        ' The minimum distance box is described and checked by UseShortPingPS but saved into
        ' MinimumDistanceProcessingEnable. Keep all three in step when renaming.
        lblParameterTip.Text = Sensor.UseShortPingPS.Description & Sensor.LimitsStatement(Sensor.UseShortPingPS, True)
    End Sub
    ''' <summary>
    ''' Populates the label at the bottom of the settings tab (lblParameterTip) with the description and allowable values of the parameter being hovered over
    ''' </summary>
    Private Sub WaveformTransmitCycles_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblWaveformTransmitCycles.MouseHover, lblWaveformTransmitCyclesUnits.MouseHover, txtWaveformTransmitCycles.MouseHover
        lblParameterTip.Text = Sensor.WaveformTransmitCyclesPS.Description & Sensor.LimitsStatement(Sensor.WaveformTransmitCyclesPS, True)
    End Sub
    ''' <summary>
    ''' Populates the label at the bottom of the settings tab (lblParameterTip) with the description and allowable values of the parameter being hovered over
    ''' </summary>
    Private Sub WaveformGain_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblWaveformGain.MouseHover, lblWaveformGainUnits.MouseHover, txtWaveformGain.MouseHover
        lblParameterTip.Text = Sensor.WaveformGainPS.Description & Sensor.LimitsStatement(Sensor.WaveformGainPS, True)
    End Sub
    ''' <summary>
    ''' Populates the label at the bottom of the settings tab (lblParameterTip) with the description and allowable values of the parameter being hovered over
    ''' </summary>
    Private Sub SleepCal_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSleepCal.MouseHover, lblSleepCalUnits.MouseHover, txtSleepCal.MouseHover
        lblParameterTip.Text = Sensor.SleepCalPS.Description & Sensor.LimitsStatement(Sensor.SleepCalPS, True)
    End Sub

    ''' <summary>
    ''' Returns a string that indicates the distance in inches (1-way distance) corresponding to the time given in the textbox provided as the function's argument
    ''' </summary>
    ''' <param name="T">Textbox containing time to be converted to distance. Units are milliseconds.</param>
    ''' <returns>String giving the equivalent distance in inches.</returns>
    Private Function strDistanceTip(ByVal T As TextBox) As String
        Try
            Dim dD, dT As Double

            ' The distance is worked from whatever the box holds at hover time, including edits
            ' not yet saved.
            dT = CDbl(T.Text)
            ' 0.001 turns milliseconds into seconds, and 273.15 + 20 is 20 °C in kelvin under the
            ' square root. Halving gives the one-way distance. For example, 1 ms gives 0.001 ×
            ' 789.9147 × 17.1216 / 2, about 6.76 inches.
            dD = dT * 0.001 * 789.9147 * System.Math.Sqrt(273.15 + 20) / 2
            ' "###.##" prints no leading zero, so 0.1 ms shows as ".68" inches.
            strDistanceTip = vbNewLine & _
                "The distance corresponding to " & Format(dT, "0.##") & " milliseconds at room temperature is " & Format(dD, "###.##") & " Inches."
        Catch ex As Exception
            ' Empty or non-numeric text makes CDbl throw, and the tip then just leaves out the
            ' distance sentence.
            strDistanceTip = ""
        End Try
    End Function

    ''' <summary>
    ''' Displays information at the bottom of the settings tab (in lblParameterTip) when the cursor hovers over the threshold 1 low power combo box, label, or units.
    ''' </summary>
    Private Sub Thresh1Lp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblThresh1Lp.MouseHover, lblThresh1LpUnits.MouseHover, cboThresh1LP.MouseHover
        ' The threshold level combos show only the description. Their values are list positions
        ' and are not range-checked in AllValuesOK.
        lblParameterTip.Text = Sensor.Thresh1LpPS.Description
    End Sub
    ''' <summary>
    ''' Displays information at the bottom of the settings tab (in lblParameterTip) when the cursor hovers over the threshold 2 low power combo box, label, or units.
    ''' </summary>
    Private Sub Thresh2Lp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblThresh2Lp.MouseHover, lblThresh2LpUnits.MouseHover, cboThresh2LP.MouseHover
        lblParameterTip.Text = Sensor.Thresh2LpPS.Description
    End Sub
    ''' <summary>
    ''' Displays information at the bottom of the settings tab (in lblParameterTip) when the cursor hovers over the threshold 3 low power combo box, label, or units.
    ''' </summary>
    Private Sub Thresh3Lp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblThresh3Lp.MouseHover, lblThresh3LpUnits.MouseHover, cboThresh3LP.MouseHover
        lblParameterTip.Text = Sensor.Thresh3LpPS.Description
    End Sub
    ''' <summary>
    ''' Displays information at the bottom of the settings tab (in lblParameterTip) when the cursor hovers over the threshold 4 low power combo box, label, or units.
    ''' </summary>
    Private Sub Thresh4Lp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblThresh4Lp.MouseHover, lblThresh4LpUnits.MouseHover, cboThresh4LP.MouseHover
        lblParameterTip.Text = Sensor.Thresh4LpPS.Description
    End Sub
    ''' <summary>
    ''' Displays information at the bottom of the settings tab (in lblParameterTip) when the cursor hovers over the threshold 2 low power time textbox, label, or units.
    ''' </summary>
    Private Sub Thresh2TimeLp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblThresh2TimeLp.MouseHover, lblThresh2TimeLpUnits.MouseHover, txtThresh2TimeLp.MouseHover
        ' The distance line sits between the description and the limits and uses the time box's
        ' current text.
        lblParameterTip.Text = Sensor.Thresh2TimeLpPS.Description & strDistanceTip(txtThresh2TimeLp) & Sensor.LimitsStatement(Sensor.Thresh2TimeLpPS, True)
    End Sub
    ''' <summary>
    ''' Displays information at the bottom of the settings tab (in lblParameterTip) when the cursor hovers over the threshold 3 low power time textbox, label, or units.
    ''' </summary>
    Private Sub Thresh3TimeLp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblThresh3TimeLp.MouseHover, lblThresh3TimeLpUnits.MouseHover, txtThresh3TimeLp.MouseHover
        lblParameterTip.Text = Sensor.Thresh3TimeLpPS.Description & strDistanceTip(txtThresh3TimeLp) & Sensor.LimitsStatement(Sensor.Thresh3TimeLpPS, True)
    End Sub
    ''' <summary>
    ''' Displays information at the bottom of the settings tab (in lblParameterTip) when the cursor hovers over the threshold 4 low power time textbox, label, or units.
    ''' </summary>
    Private Sub Thresh4TimeLp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblThresh4TimeLp.MouseHover, lblThresh4TimeLpUnits.MouseHover, txtThresh4TimeLp.MouseHover
        lblParameterTip.Text = Sensor.Thresh4TimeLpPS.Description & strDistanceTip(txtThresh4TimeLp) & Sensor.LimitsStatement(Sensor.Thresh4TimeLpPS, True)
    End Sub

    ''' <summary>
    ''' Displays information at the bottom of the settings tab (in lblParameterTip) when the cursor hovers over the threshold 1 short pulse combo box, label, or units.
    ''' </summary>
    Private Sub Thresh1Sp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblThresh1Sp.MouseHover, lblThresh1SpUnits.MouseHover, cboThresh1SP.MouseHover
        lblParameterTip.Text = Sensor.Thresh1SpPS.Description
    End Sub
    ''' <summary>
    ''' Displays information at the bottom of the settings tab (in lblParameterTip) when the cursor hovers over the threshold 2 short pulse combo box, label, or units.
    ''' </summary>
    Private Sub Thresh2Sp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblThresh2Sp.MouseHover, lblThresh2SpUnits.MouseHover, cboThresh2SP.MouseHover
        lblParameterTip.Text = Sensor.Thresh2SpPS.Description
    End Sub
    ''' <summary>
    ''' Displays information at the bottom of the settings tab (in lblParameterTip) when the cursor hovers over the threshold 3 short pulse combo box, label, or units.
    ''' </summary>
    Private Sub Thresh3Sp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblThresh3Sp.MouseHover, lblThresh3SpUnits.MouseHover, cboThresh3SP.MouseHover
        lblParameterTip.Text = Sensor.Thresh3SpPS.Description
    End Sub
    ''' <summary>
    ''' Displays information at the bottom of the settings tab (in lblParameterTip) when the cursor hovers over the threshold 4 short pulse combo box, label, or units.
    ''' </summary>
    Private Sub Thresh4Sp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblThresh4Sp.MouseHover, lblThresh4SpUnits.MouseHover, cboThresh4SP.MouseHover
        lblParameterTip.Text = Sensor.Thresh4SpPS.Description
    End Sub
    ''' <summary>
    ''' Displays information at the bottom of the settings tab (in lblParameterTip) when the cursor hovers over the threshold 2 short pulse time textbox, label, or units.
    ''' </summary>
    Private Sub Thresh2TimeSp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblThresh2TimeSp.MouseHover, lblThresh2TimeSpUnits.MouseHover, txtThresh2TimeSp.MouseHover
        lblParameterTip.Text = Sensor.Thresh2TimeSpPS.Description & strDistanceTip(txtThresh2TimeSp) & Sensor.LimitsStatement(Sensor.Thresh2TimeSpPS, True)
    End Sub
    ''' <summary>
    ''' Displays information at the bottom of the settings tab (in lblParameterTip) when the cursor hovers over the threshold 3 short pulse time textbox, label, or units.
    ''' </summary>
    Private Sub Thresh3TimeSp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblThresh3TimeSp.MouseHover, lblThresh3TimeSpUnits.MouseHover, txtThresh3TimeSp.MouseHover
        lblParameterTip.Text = Sensor.Thresh3TimeSpPS.Description & strDistanceTip(txtThresh3TimeSp) & Sensor.LimitsStatement(Sensor.Thresh3TimeSpPS, True)
    End Sub
    ''' <summary>
    ''' Displays information at the bottom of the settings tab (in lblParameterTip) when the cursor hovers over the threshold 4 short pulse time textbox, label, or units.
    ''' </summary>
    Private Sub Thresh4TimeSp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblThresh4TimeSp.MouseHover, lblThresh4TimeSpUnits.MouseHover, txtThresh4TimeSp.MouseHover
        lblParameterTip.Text = Sensor.Thresh4TimeSpPS.Description & strDistanceTip(txtThresh4TimeSp) & Sensor.LimitsStatement(Sensor.Thresh4TimeSpPS, True)
    End Sub

    ''' <summary>
    ''' Displays information at the bottom of the settings tab (in lblParameterTip) when the cursor hovers over the threshold 1 medium pulse combo box, label, or units.
    ''' </summary>
    Private Sub Thresh1Mp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblThresh1Mp.MouseHover, lblThresh1MpUnits.MouseHover, cboThresh1MP.MouseHover
        lblParameterTip.Text = Sensor.Thresh1MpPS.Description
    End Sub
    ''' <summary>
    ''' Displays information at the bottom of the settings tab (in lblParameterTip) when the cursor hovers over the threshold 2 medium pulse combo box, label, or units.
    ''' </summary>
    Private Sub Thresh2Mp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblThresh2Mp.MouseHover, lblThresh2MpUnits.MouseHover, cboThresh2MP.MouseHover
        lblParameterTip.Text = Sensor.Thresh2MpPS.Description
    End Sub
    ''' <summary>
    ''' Displays information at the bottom of the settings tab (in lblParameterTip) when the cursor hovers over the threshold 3 medium pulse combo box, label, or units.
    ''' </summary>
    Private Sub Thresh3Mp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblThresh3Mp.MouseHover, lblThresh3MpUnits.MouseHover, cboThresh3MP.MouseHover
        lblParameterTip.Text = Sensor.Thresh3MpPS.Description
    End Sub
    ''' <summary>
    ''' Displays information at the bottom of the settings tab (in lblParameterTip) when the cursor hovers over the threshold 4 medium pulse combo box, label, or units.
    ''' </summary>
    Private Sub Thresh4Mp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblThresh4Mp.MouseHover, lblThresh4MpUnits.MouseHover, cboThresh4MP.MouseHover
        lblParameterTip.Text = Sensor.Thresh4MpPS.Description
    End Sub
    ''' <summary>
    ''' Displays information at the bottom of the settings tab (in lblParameterTip) when the cursor hovers over the threshold 2 medium pulse time textbox, label, or units.
    ''' </summary>
    Private Sub Thresh2TimeMp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblThresh2TimeMp.MouseHover, lblThresh2TimeMpUnits.MouseHover, txtThresh2TimeMp.MouseHover
        lblParameterTip.Text = Sensor.Thresh2TimeMpPS.Description & strDistanceTip(txtThresh2TimeMp) & Sensor.LimitsStatement(Sensor.Thresh2TimeMpPS, True)
    End Sub
    ''' <summary>
    ''' Displays information at the bottom of the settings tab (in lblParameterTip) when the cursor hovers over the threshold 3 medium pulse time textbox, label, or units.
    ''' </summary>
    Private Sub Thresh3TimeMp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblThresh3TimeMp.MouseHover, lblThresh3TimeMpUnits.MouseHover, txtThresh3TimeMp.MouseHover
        lblParameterTip.Text = Sensor.Thresh3TimeMpPS.Description & strDistanceTip(txtThresh3TimeMp) & Sensor.LimitsStatement(Sensor.Thresh3TimeMpPS, True)
    End Sub
    ''' <summary>
    ''' Displays information at the bottom of the settings tab (in lblParameterTip) when the cursor hovers over the threshold 4 medium pulse time textbox, label, or units.
    ''' </summary>
    Private Sub Thresh4TimeMp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblThresh4TimeMp.MouseHover, lblThresh4TimeMpUnits.MouseHover, txtThresh4TimeMp.MouseHover
        lblParameterTip.Text = Sensor.Thresh4TimeMpPS.Description & strDistanceTip(txtThresh4TimeMp) & Sensor.LimitsStatement(Sensor.Thresh4TimeMpPS, True)
    End Sub

    ''' <summary>
    ''' Displays information at the bottom of the settings tab (in lblParameterTip) when the cursor hovers over the no echo time out textbox, label, or units.
    ''' </summary>
    Private Sub NoEchoTimeOut_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblNoEchoTimeOut.MouseHover, lblNoEchoTimeOutUnits.MouseHover, txtNoEchoTimeout.MouseHover
        lblParameterTip.Text = Sensor.NoEchoTimeoutPS.Description & Sensor.LimitsStatement(Sensor.NoEchoTimeoutPS, True)
    End Sub
    ''' <summary>
    ''' Displays information at the bottom of the settings tab (in lblParameterTip) when the cursor hovers over the short pulse gain control textbox, label, or units.
    ''' </summary>
    Private Sub GainControlShort_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblGainControlShort.MouseHover, lblGainControlShortUnits.MouseHover, txtGainControlShort.MouseHover
        lblParameterTip.Text = Sensor.GainControlSPPS.Description & Sensor.LimitsStatement(Sensor.GainControlSPPS, True)
    End Sub
    ''' <summary>
    ''' Displays information at the bottom of the settings tab (in lblParameterTip) when the cursor hovers over the long pulse gain control textbox, label, or units.
    ''' </summary>
    Private Sub GainControlLong_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblGainControlLong.MouseHover, lblGainControlLongUnits.MouseHover, txtGainControlLong.MouseHover
        lblParameterTip.Text = Sensor.GainControlLPPS.Description & Sensor.LimitsStatement(Sensor.GainControlLPPS, True)
    End Sub

    Friend Function UserTextToIntFwUnits(ByVal S As String, ByVal PS As M3Sensor.ParameterStructure) As Integer
    End Function

    ''' <summary>
    ''' Gathers all of the settings from the Settings tab and saves them to the Sensor object
    ''' </summary>
    Friend Sub SaveSensorSettings()
        ' A failed conversion jumps to L0 and shows the error. Resume Next then carries on after
        ' the failing statement, so that property keeps its earlier value while later fields are
        ' still copied. Each bad field gives its own message.
        On Error GoTo L0

        ' And binds tighter than Or, so this reads as three model and firmware pairs: ModelFreq
        ' 150 with ultrasonic firmware 23 or later, 95 with 10 or later, or 50 with 6 or later.
        ' The same test guards the short pulse block below and its check in AllValuesOK.
        If Sensor.ModelFreq = 150 And Sensor.UltrasonicFWVersion >= 23 Or Sensor.ModelFreq = 95 And Sensor.UltrasonicFWVersion >= 10 Or Sensor.ModelFreq = 50 And Sensor.UltrasonicFWVersion >= 6 Then
            If rbMpThreshStandard.Checked Then
                Sensor.UseSpMpThreshFromEE = 0    'Normal thresholds
            Else
                Sensor.UseSpMpThreshFromEE = 1    'Short and medium pulse thresholds
            End If
        End If

        'Extended Blanking
        If Sensor.ModelFreq = 150 And Sensor.UltrasonicFWVersion >= 24 Or Sensor.ModelFreq = 95 And Sensor.UltrasonicFWVersion >= 11 Or Sensor.ModelFreq = 50 And Sensor.UltrasonicFWVersion >= 7 Then
            ' Extended blanking needs one firmware version more than the threshold features: 24,
            ' 11 and 7 for models 150, 95 and 50.
            Sensor.ExtendedBlanking1 = CDbl(txtExtendedBlanking1.Text)
            Sensor.ExtendedBlanking2 = CDbl(txtExtendedBlanking2.Text)
        End If

        'Sleep Calibration Cycles
        Sensor.SleepCal = CInt(txtSleepCal.Text)

        'Data Collection Interval
        Sensor.DataCollectionInterval = CInt(txtDataInterval.Text)

        'User Description
        Sensor.UserDescription = txtUserDescription.Text

        'Errors
        Sensor.Errors = CInt(txtError.Text)

        'Deep Sleep Timer
        Sensor.DeepSleepTimer = M3Sensor.FirmwareUnits(Sensor.DeepSleepTimerPS, txtDeepSleepTimer.Text)

        'Awake Timer
        Sensor.AwakeTimer = M3Sensor.FirmwareUnits(Sensor.AwakeTimerPS, txtAwakeTimer.Text)

        'Communications Fail Boot Cycles
        Sensor.CommFailBoot = M3Sensor.FirmwareUnits(Sensor.CommFailBootPS, txtCommFailBoot.Text)

        'Outgoing message mode
        Sensor.OutgoingMessageMode = CInt(txtOutgoingMessageMode.Text)

        'Auto send records
        If Sensor.MainFWVersion >= 26 Then Sensor.AutoSendRecords = CInt(txtAutoSendRecords.Text)

        'ID Tag
        Sensor.IDTag = CInt(txtIDTag.Text)

        'Uses EE parameters or current parameters
        Sensor.UseParamsFromEE = CInt(txtOperatingMode.Text)

        'Manual temperature compensation enable
        Sensor.PresetTemperatureEnable = CInt(txtTemperatureCompensation.Text)

        'Preset temperature
        Sensor.PresetTemperatureDegC = CSng(txtPresetTemperature.Text)

        'Average Interval Between Sending Out Records
        Sensor.PingInterval = M3Sensor.FirmwareUnits(Sensor.PingIntervalPS, txtPingInterval.Text)

        'Minimum Distance Processing Enable
        Sensor.MinimumDistanceProcessingEnable = CInt(txtMinDistEnable.Text)

        'Waveform Transmit Cycles
        Sensor.WaveformTransmitCycles = CInt(txtWaveformTransmitCycles.Text)

        'Waveform Gain
        Sensor.WaveformGain = CInt(txtWaveformGain.Text)

        'Threshold 1 Low Power
        Sensor.Thresh1Lp = cboThresh1LP.SelectedIndex + 1

        'Threshold 2 Low Power
        Sensor.Thresh2Lp = cboThresh2LP.SelectedIndex

        'Threshold 3 Low Power
        Sensor.Thresh3Lp = cboThresh3LP.SelectedIndex

        'Threshold 4 Low Power
        Sensor.Thresh4Lp = cboThresh4LP.SelectedIndex

        'Threshold 2 Low Power Time
        Sensor.Thresh2TimeLp = CDbl(txtThresh2TimeLp.Text)

        'Threshold 3 Low Power Time
        Sensor.Thresh3TimeLp = CDbl(txtThresh3TimeLp.Text)

        'Threshold 4 Low Power Time
        Sensor.Thresh4TimeLp = CDbl(txtThresh4TimeLp.Text)

        ''''''''''''SHORT PULSE THRESHOLDS'''''''''''''''''''''''''''''''''''
        If Sensor.ModelFreq = 150 And Sensor.UltrasonicFWVersion >= 23 Or Sensor.ModelFreq = 95 And Sensor.UltrasonicFWVersion >= 10 Or Sensor.ModelFreq = 50 And Sensor.UltrasonicFWVersion >= 6 Then
            ' With the standard option checked, the short pulse properties are left as they were,
            ' not reset.
            If rbSpThreshStandard.Checked = False Then 'doing some short pulse thresholds
                ' Threshold 1 lists start at firmware value 1 and the others at 0, hence the + 1
                ' only here; the low power and medium pulse thresholds follow the same rule. With
                ' nothing selected, SelectedIndex is -1, which gives 0 for threshold 1 and -1 for
                ' the rest.
                Sensor.Thresh1Sp = cboThresh1SP.SelectedIndex + 1
                Sensor.Thresh2Sp = cboThresh2SP.SelectedIndex
                Sensor.Thresh3Sp = cboThresh3SP.SelectedIndex
                Sensor.Thresh4Sp = cboThresh4SP.SelectedIndex
                ' CDbl keeps the typed milliseconds, and no scaling to firmware units happens
                ' here.
                Sensor.Thresh2TimeSp = CDbl(txtThresh2TimeSp.Text)
                Sensor.Thresh3TimeSp = CDbl(txtThresh3TimeSp.Text)
                Sensor.Thresh4TimeSp = CDbl(txtThresh4TimeSp.Text)
            End If
        End If

        ''''''''''''MEDIUM PULSE THRESHOLDS''''''''''''''''''''''''''
        If Sensor.ModelFreq = 50 And Sensor.UltrasonicFWVersion >= 6 Then

            ' Medium pulse settings are written only for ModelFreq 50 with ultrasonic firmware 6
            ' or later. Otherwise these properties are left untouched.
            If rbMpThreshStandard.Checked = False Then 'doing some medium pulse changes
                Sensor.Thresh1Mp = cboThresh1MP.SelectedIndex + 1
                Sensor.Thresh2Mp = cboThresh2MP.SelectedIndex
                Sensor.Thresh3Mp = cboThresh3MP.SelectedIndex
                Sensor.Thresh4Mp = cboThresh4MP.SelectedIndex
                Sensor.Thresh2TimeMp = CDbl(txtThresh2TimeMp.Text)
                Sensor.Thresh3TimeMp = CDbl(txtThresh3TimeMp.Text)
                Sensor.Thresh4TimeMp = CDbl(txtThresh4TimeMp.Text)
            End If
        End If
        ' Gain control and the no-echo timeout are copied only for ModelFreq 150, matching the
        ' last block of AllValuesOK.
        If Sensor.ModelFreq = 150 Then

            ' Long pulse gain control
            Sensor.GainControlLP = CInt(txtGainControlLong.Text)

            ' Short pulse gain control
            Sensor.GainControlSP = CInt(txtGainControlShort.Text)

            ' no echo time out
            Sensor.NoEchoTimeout = CInt(txtNoEchoTimeout.Text)
        End If
        ' Keeps the normal path from falling into the handler.
        Exit Sub
L0:
        MsgBox(Err.Description, , "Exception Encountered")
        ' Resumes at the statement after the one that raised the error, not at the start of the
        ' sub.
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns True only when every check passes. Any Exit Function before the last line returns
    ''' the Boolean default, False. Checks stop at the first failure, so the user sees one message
    ''' at a time. Each condition here should match the one SaveSensorSettings uses for the same
    ''' field.
    ''' </summary>
    Private Function AllValuesOK() As Boolean
        ' Run all text box values through their associated parameter structure.

        If ValueOK(Sensor.ExtendedBlanking1PS, txtExtendedBlanking1) = False Then Exit Function
        If ValueOK(Sensor.ExtendedBlanking2PS, txtExtendedBlanking2) = False Then Exit Function

        If ValueOK(Sensor.SleepCalPS, txtSleepCal) = False Then Exit Function

        If ValueOK(Sensor.IdTagPS, txtIDTag) = False Then Exit Function

        If ValueOK(Sensor.DataCollectionIntervalPS, txtDataInterval) = False Then Exit Function

        ' UserDescriptionPS takes the string path in ValueOK. That path is chosen by the text box
        ' name, not by PS.
        If ValueOK(Sensor.UserDescriptionPS, txtUserDescription) = False Then Exit Function

        If ValueOK(Sensor.ErrorsPS, txtError) = False Then Exit Function

        ' Deep sleep is checked before the awake timer because the awake check reads
        ' txtDeepSleepTimer as a number.
        If ValueOK(Sensor.DeepSleepTimerPS, txtDeepSleepTimer) = False Then Exit Function
        ' txtDeepSleepTimer must be passed here because ValueOK reads dTB whenever PS.Name is
        ' "AwakeTimer".
        If ValueOK(Sensor.AwakeTimerPS, txtAwakeTimer, txtDeepSleepTimer) = False Then Exit Function

        If ValueOK(Sensor.CommFailBootPS, txtCommFailBoot) = False Then Exit Function

        'Outgoing message mode
        If ValueOK(Sensor.OutgoingMessageModePS, txtOutgoingMessageMode) = False Then Exit Function

        'Automatically send records
        If Sensor.MainFWVersion >= 26 Then If ValueOK(Sensor.AutoSendRecordsPS, txtAutoSendRecords) = False Then Exit Function

        ' Use EE/non EE parameters
        If ValueOK(Sensor.UseParamsFromEEPS, txtOperatingMode) = False Then Exit Function

        ' Temperature compensation in or out
        If ValueOK(Sensor.PresetTemperatureEnablePS, txtTemperatureCompensation) = False Then Exit Function

        ' Preset temperature for chip
        If Not IsNumeric(txtPresetTemperature.Text) OrElse (CDbl(txtPresetTemperature.Text) < (-39.4) Or CDbl(txtPresetTemperature.Text) > 95.0) Then
            ' The preset temperature range is fixed here in typed degrees, -39.4 to 95.0, and is
            ' not taken from PresetTemperaturePS. Only the name in the message comes from the
            ' structure, and this message lacks the note that the ValueOK messages carry.
            ValueNgMsg(Sensor.PresetTemperaturePS)
            Exit Function
        End If

        'Average Interval Between Sending Out Records
        If ValueOK(Sensor.PingIntervalPS, txtPingInterval) = False Then Exit Function

        'Send Status Records Instead of Pulse Records
        If ValueOK(Sensor.UseShortPingPS, txtMinDistEnable) = False Then Exit Function

        'Waveform Transmit Cycles
        If ValueOK(Sensor.WaveformTransmitCyclesPS, txtWaveformTransmitCycles) = False Then Exit Function

        'Waveform Gain
        If ValueOK(Sensor.WaveformGainPS, txtWaveformGain) = False Then Exit Function

        'Threshold 2 Low Power Time
        If ValueOK(Sensor.Thresh2TimeLpPS, txtThresh2TimeLp) = False Then Exit Function

        'Threshold 3 Low Power Time
        If ValueOK(Sensor.Thresh3TimeLpPS, txtThresh3TimeLp) = False Then Exit Function

        'Threshold 4 Low Power Time
        If ValueOK(Sensor.Thresh4TimeLpPS, txtThresh4TimeLp) = False Then Exit Function

        'SHORT PULSE THRESHOLDS
        If Sensor.ModelFreq = 150 And Sensor.UltrasonicFWVersion >= 23 Or Sensor.ModelFreq = 95 And Sensor.UltrasonicFWVersion >= 10 Or Sensor.ModelFreq = 50 And Sensor.UltrasonicFWVersion >= 6 Then
            ' Only the time boxes are checked here. The threshold combos get no range check.
            If rbSpThreshFromEE.Checked Then 'doing some short pulse thresholds
                'Threshold 2 Short Pulse Time
                If ValueOK(Sensor.Thresh2TimeSpPS, txtThresh2TimeSp) = False Then Exit Function

                'Threshold 3 Short Pulse Time
                If ValueOK(Sensor.Thresh3TimeSpPS, txtThresh3TimeSp) = False Then Exit Function

                'Threshold 4 Short Pulse Time
                If ValueOK(Sensor.Thresh4TimeSpPS, txtThresh4TimeSp) = False Then Exit Function
            End If
        End If

        ''''''''''''MEDIUM PULSE THRESHOLDS
        If Sensor.ModelFreq = 50 And Sensor.UltrasonicFWVersion >= 6 Then

            If rbMpThreshFromEE.Checked Then 'doing some medium pulse changes
                'Threshold 2 Medium Pulse Time
                If ValueOK(Sensor.Thresh2TimeMpPS, txtThresh2TimeMp) = False Then Exit Function

                'Threshold 3 Medium Pulse Time
                If ValueOK(Sensor.Thresh3TimeMpPS, txtThresh3TimeMp) = False Then Exit Function

                'Threshold 4 Medium Pulse Time
                If ValueOK(Sensor.Thresh4TimeMpPS, txtThresh4TimeMp) = False Then Exit Function
            End If
        End If

        ' These three boxes are checked only for ModelFreq 150, the only model for which they are
        ' saved.
        If Sensor.ModelFreq = 150 Then
            ' TX1/TX2 Long Pulse Gain Control
            If ValueOK(Sensor.GainControlLPPS, txtGainControlLong) = False Then Exit Function

            ' TX1/TX2 Short Pulse Gain Control
            If ValueOK(Sensor.GainControlSPPS, txtGainControlShort) = False Then Exit Function

            ' No Echo Time Out
            If ValueOK(Sensor.NoEchoTimeoutPS, txtNoEchoTimeout) = False Then Exit Function
        End If

        AllValuesOK = True
    End Function
    ''' <summary>
    ''' Used where a range is checked outside ValueOK. The message gives only the name, not the
    ''' limits.
    ''' </summary>
    Private Sub ValueNgMsg(ByVal PS As M3Sensor.ParameterStructure)
        MsgBox(PS.NameUserFriendly & " is out of range. Correct it and try again.", MsgBoxStyle.OkOnly, "Invalid Value")
    End Sub

    ''' <summary>
    ''' Ensures that the value in the given text box is within the range given by the given parameter structure. If the value is not within the 
    ''' acceptable range, a message is displayed to the user indicating the correct value.
    ''' </summary>
    ''' <param name="PS">Parameter structure containing all characteristics of the parameter whose value range is to be checked</param>
    ''' <param name="TB">Text box containing the setting. The string displayed in this text box is converted to the
    ''' appropriate data type according to the parameter structure. If the user input fails that check, this function returns false. </param>
    ''' <param name="dTB">Text box containing a dependent setting that is checked for the awake timer.</param>
    ''' <returns>If TB value is within the range given in ParameterStructure or a known value outside the range, then True
    ''' is returned.
    ''' If TB value is not allowed by PS, then the error message is displayed and False is returned.</returns>
    Private Function ValueOK(ByVal PS As M3Sensor.ParameterStructure, ByVal TB As TextBox, Optional ByVal dTB As TextBox = Nothing) As Boolean
        Dim v As Double
        Dim I, J As Integer
        Dim ErrWord As String
        Dim sAVP As String
        Dim k1 As Integer
        Dim n1 As Integer
        Dim bCount As Integer

        ' The string path is chosen by the control name, so renaming txtUserDescription would send
        ' it through the numeric path. An empty description passes because the loop does not run.
        If TB.Name = "txtUserDescription" Then ' string variable must be treated as a special case
            ErrWord = TB.Text
            For k1 = 1 To Len(ErrWord)
                ' PS.Minimum and PS.Maximum act here as character codes, not firmware values.
                If Asc(Mid(ErrWord, k1, 1)) < PS.Minimum Or Asc(Mid(ErrWord, k1, 1)) > PS.Maximum Then
                    ' The 32 and 126 in this text are fixed and are not read from PS.
                    ErrWord = PS.NameUserFriendlyExtended & " value is invalid. It must contain only single byte ascii characters with codes between 32 and 126 inclusive."
                    ' Jumps past the range message so ErrWord keeps this character message.
                    GoTo ShowErrAndQuit
                End If
            Next
            ValueOK = True
            Exit Function
        End If

        Try
            v = CDbl(TB.Text)
            ' Int rounds down, so adding 0.5 rounds halves up in firmware units. With
            ' UserToFwFactor 10, 1.26 gives 13.1 and then 13, and -1.26 gives -12.1 and then -13.
            ' A result too large for Integer throws here and gets the out-of-range message, as
            ' does empty or non-numeric text.
            I = Int(v * PS.UserToFwFactor + 0.5) ' just a single value, the integer firmware value
        Catch ex As Exception
            GoTo BuildErrAndQuit
        End Try

        ' If parameter has alternate values that also work with the sensor, check that the input matches one of them.
        If PS.OtherAllowableValues IsNot Nothing Then
            ' Alternates are in firmware units and are compared with the rounded I. Only boxed
            ' Integer entries count, so a Long or Double in the list is ignored. A match bypasses
            ' Minimum, Maximum and the awake timer rule.
            For Each n As Object In PS.OtherAllowableValues
                If TypeOf (n) Is Integer Then
                    If I = CInt(n) Then
                        ValueOK = True
                        Exit Function
                    End If
                End If
            Next
        End If

        ' If parameter is within range then continue.
        If I >= PS.Minimum And I <= PS.Maximum Then

            ' Special Case: the awake timer depends on the deep sleep timer, so verify that the value in TB
            ' is less than the dependent value in dTB when that value is non-zero.
            If PS.Name = "AwakeTimer" Then
                ' Option Strict Off lets the text convert straight to Integer. The deep sleep text
                ' is scaled by its own factor, so both sides are compared in firmware units.
                J = dTB.Text
                J = Sensor.DeepSleepTimerPS.UserToFwFactor * J
                ' The awake value must be strictly below the deep sleep value unless deep sleep is
                ' 0. With both factors at 1, a deep sleep of 100 allows an awake value of at most
                ' 99, and a deep sleep of 0 lifts the limit.
                If J <> 0 AndAlso J <= I Then GoTo BuildErrAndQuit
            End If

            ValueOK = True
            Exit Function ' This parameter is clearly fine. Keep going. Done.
        End If

BuildErrAndQuit:
        ' Limits are converted back to user units. With Minimum 5, Maximum 600 and factor 10, a
        ' non-Double parameter reads ">= 0 and <= 60", because CInt rounds 0.5 to the even 0. A
        ' Double parameter reads ">= 0.50 and <= 60.00".
        ErrWord = PS.NameUserFriendlyExtended & " value is invalid. It can be >= " & CStr(CInt(PS.Minimum / PS.UserToFwFactor)) & " and <= " & CStr(CInt(PS.Maximum / PS.UserToFwFactor)) & "."
        ' DataType is compared without regard to case.
        If UCase(PS.DataType) = "DOUBLE" Then
            ErrWord = PS.NameUserFriendlyExtended & " value is invalid. It can be >= " & Format(PS.Minimum / PS.UserToFwFactor, "#0.00") & " and <= " & Format(PS.Maximum / PS.UserToFwFactor, "#0.00") & "."
        End If

        ' bCount picks between the singular and plural wording below.
        bCount = 0 ' keeps track of whether there is more than one alternate parameter value
        sAVP = ""
        If PS.OtherAllowableValues IsNot Nothing Then
            For Each n As Object In PS.OtherAllowableValues
                If TypeOf (n) Is Integer Then
                    n1 = CInt(n)
                    If bCount > 0 Then sAVP = sAVP & ", "
                    ' Alternates are shown in user units, rounded by CInt. For example, alternates
                    ' 0 and 255 with factor 1 read "Other allowable values are 0, 255."
                    sAVP = sAVP & CStr(CInt(n1 / PS.UserToFwFactor))
                    bCount = bCount + 1
                End If
            Next
        End If

        If bCount > 0 Then
            If bCount > 1 Then
                ErrWord = ErrWord & " Other allowable values are " & sAVP & "."
            Else
                ErrWord = ErrWord & " Also allowable is " & sAVP & "."
            End If
        End If

        If PS.Name = "AwakeTimer" Then
            ErrWord = ErrWord & " It must also be less than the " & Sensor.DeepSleepTimerPS.NameUserFriendly & " if the " & Sensor.DeepSleepTimerPS.NameUserFriendly & " is non-zero."
        End If

' Every failure, including the character check, ends here with one message and returns False.
ShowErrAndQuit:
        MsgBox(ErrWord & vbNewLine & vbNewLine & "NO SETTINGS HAVE BEEN SAVED.", MsgBoxStyle.OkOnly, "Setting value out of range")
        ValueOK = False
    End Function

#End Region ' Subs and Functions Related to Tab Sensor Parameters

End Class
