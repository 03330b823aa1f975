' Loads the sensor's parameters into the settings panel of the form, one field at a time, and lets
' the user choose what happens when a read fails. ReadAndDisplaySettings clears the panel's text
' boxes. Then, for each parameter, it blanks the control, reads the value from Sensor, formats it
' and repaints it, so the form fills visibly while reading. A failed read shows an
' Abort/Retry/Ignore dialog: Abort jumps to LABEL_QUIT and Ignore leaves the field blank and moves
' on. The first Retry of a call reloads the EEPROM image and restarts from the top, while later
' retries jump back to the label in front of a field's read. The threshold section records the
' values as read in OriginalThresholds and raises two suppress flags until LABEL_QUIT, while
' ReadAndDisplaySpMpThresholds and PopulateAndSetSensitivity finish the load.
Option Strict Off
Option Explicit On
Partial Public Class frmM3SensorSettings
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Fills the panel from Sensor in a fixed order. Each block blanks its control, reads one
	''' property inside Try, and on failure goes through the same Abort/Retry/Ignore dialog, with
	''' labels as the jump targets. Three text fields are read only when ModelFreq is 150; otherwise
	''' they stay blank from the initial clear.
	''' </summary>
	Sub ReadAndDisplaySettings()
		
		' Display name of the field being read, shown in the failure dialog. It is set before each
		' block's label, so a retry of that field reuses the same name.
		Dim stColName As String
		Dim ctrlLook As System.Windows.Forms.Control
		Dim End_Renamed As Boolean
		' False until the first Retry. It decides whether Retry reloads the EEPROM image and
		' restarts everything (False) or jumps back to a single read (True). It is never reset
		' within a call, so only one full restart can happen per call.
		Dim RetryAllAtStart As Boolean
		
		End_Renamed = False
		RetryAllAtStart = False
		' The first pass skips the EEPROM reload; LABEL_1ST_TRY is reached only from a Retry.
		GoTo LABEL_START
		
LABEL_1ST_TRY: 
		Call Sensor.EepromToArray() 'get the EEPROM contents to the EEPROM array; having it as a byte array eliminates error trapping - the contents will always have the appropriate length
		' From here on a Retry no longer reloads, so a field that keeps failing cannot loop the
		' whole restart again.
		RetryAllAtStart = True
		
LABEL_START: 
		'clear the controls
		For Each ctrlLook In panelSettings.Controls
			If TypeOf ctrlLook Is System.Windows.Forms.TextBox Then
				ctrlLook.Text = ""
			End If
		Next ctrlLook
		stColName = "Model"
LABEL_AGAIN: 
		Try
			' Each field is blanked before its read so that, if the read throws and the user picks
			' Ignore, the control shows nothing instead of an earlier value.
			lblModel.Text = ""
			lblModel.Text = Sensor.Model
		Catch ex As Exception
			' Err.Description carries the caught exception's message; the answer goes into
			' Response and selects the jump below.
			Response = MsgBox("Reading " & stColName & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
			Select Case Response
				Case MsgBoxResult.Abort
					GoTo LABEL_QUIT
				Case MsgBoxResult.Retry
					' The first Retry of the call goes back to LABEL_1ST_TRY, reloading the EEPROM
					' array and reading all fields again. Once RetryAllAtStart is True, Retry goes
					' to LABEL_AGAIN and repeats only the model read.
					If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_AGAIN
				Case Else
					GoTo LABEL_CONT1
			End Select
LABEL_CONT1: 
			
		End Try
		' Repaint and DoEvents after each field let the user watch the panel fill during a slow
		' read, and keep the form responsive between reads.
		lblModel.Refresh()
		System.Windows.Forms.Application.DoEvents()
		If End_Renamed = True Then GoTo LABEL_QUIT
		stColName = "Serial Number"
LABEL_AGAIN2: 
		Try
			lblSerialNumber.Text = ""
			lblSerialNumber.Text = CStr(Sensor.SerialNumber)
		Catch ex As Exception
			Response = MsgBox("Reading " & stColName & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
			Select Case Response
				Case MsgBoxResult.Abort
					GoTo LABEL_QUIT
				Case MsgBoxResult.Retry
					If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_AGAIN2
				Case Else
					GoTo LABEL_CONT2
			End Select
LABEL_CONT2: 
			
		End Try
		lblSerialNumber.Refresh()
		System.Windows.Forms.Application.DoEvents()
		If End_Renamed = True Then GoTo LABEL_QUIT
		stColName = "Firmware Version"
LABEL_AGAIN3: 
		Try
			lblFirmwareVersion.Text = ""
			' Joins the two firmware numbers with a dot, e.g. main 3 and ultrasonic 12 show as
			' 3.12.
			lblFirmwareVersion.Text = Trim(CStr(Sensor.MainFWVersion)) & "." & Trim(CStr(Sensor.UltrasonicFWVersion))
		Catch ex As Exception
			Response = MsgBox("Reading " & stColName & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
			Select Case Response
				Case MsgBoxResult.Abort
					GoTo LABEL_QUIT
				Case MsgBoxResult.Retry
					If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_AGAIN
				Case Else
					GoTo LABEL_CONT3
			End Select
LABEL_CONT3: 
			
		End Try
		lblSerialNumber.Refresh()
		System.Windows.Forms.Application.DoEvents()
		If End_Renamed = True Then GoTo LABEL_QUIT
		stColName = "ID Tag"
LABEL_AGAIN4: 
		Try
			txtIDTag.Text = ""
			txtIDTag.Text = CStr(Sensor.IDTag)
		Catch ex As Exception
			Response = MsgBox("Reading " & stColName & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
			Select Case Response
				Case MsgBoxResult.Abort
					GoTo LABEL_QUIT
				Case MsgBoxResult.Retry
					If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_AGAIN4
				Case Else
					GoTo LABEL_CONT4
			End Select
LABEL_CONT4: 
			
		End Try
		txtIDTag.Refresh()
		System.Windows.Forms.Application.DoEvents()
		If End_Renamed = True Then GoTo LABEL_QUIT
		stColName = "Data Collection Interval"
LABEL_AGAIN5: 
		Try
			txtDataInterval.Text = ""
			txtDataInterval.Text = CStr(CSng(Sensor.DataCollectionInterval))
		Catch ex As Exception
			Response = MsgBox("Reading " & stColName & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
			Select Case Response
				Case MsgBoxResult.Abort
					GoTo LABEL_QUIT
				Case MsgBoxResult.Retry
					If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_AGAIN5
				Case Else
					GoTo LABEL_CONT5
			End Select
LABEL_CONT5: 
			
		End Try
		txtDataInterval.Refresh()
		System.Windows.Forms.Application.DoEvents()
		If End_Renamed = True Then GoTo LABEL_QUIT
		stColName = "Operating Mode"
LABEL_AGAIN6: 
		Try
			txtOperatingMode.Text = ""
			txtOperatingMode.Text = CStr(Sensor.UseParamsFromEE)
		Catch ex As Exception
			Response = MsgBox("Reading " & stColName & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
			Select Case Response
				Case MsgBoxResult.Abort
					GoTo LABEL_QUIT
				Case MsgBoxResult.Retry
					If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_AGAIN6
				Case Else
					GoTo LABEL_CONT6
			End Select
LABEL_CONT6: 
			
		End Try
		txtOperatingMode.Refresh()
		System.Windows.Forms.Application.DoEvents()
		If End_Renamed = True Then GoTo LABEL_QUIT
		stColName = "Error"
LABEL_AGAIN7: 
		Try
			txtError.Text = ""
			txtError.Text = CStr(Sensor.Errors)
		Catch ex As Exception
			Response = MsgBox("Reading " & stColName & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
			Select Case Response
				Case MsgBoxResult.Abort
					GoTo LABEL_QUIT
				Case MsgBoxResult.Retry
					If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_AGAIN7
				Case Else
					GoTo LABEL_CONT7
			End Select
LABEL_CONT7: 
			
		End Try
		txtError.Refresh()
		System.Windows.Forms.Application.DoEvents()
		If End_Renamed = True Then GoTo LABEL_QUIT
		stColName = "Deep Sleep Timer"
LABEL_AGAIN8: 
		Try
			txtDeepSleepTimer.Text = ""
			' The stored timer is divided by its parameter's UserToFwFactor to give user units,
			' and CInt rounds halves to the even integer. With a factor of 60, 90 shows as 2 (1.5
			' rounds up) and 150 also shows as 2 (2.5 rounds down). A zero factor ends in an
			' exception, which the Catch handles like any failed read.
			txtDeepSleepTimer.Text = CStr(CInt(Sensor.DeepSleepTimer / Sensor.DeepSleepTimerPS.UserToFwFactor))
		Catch ex As Exception
			Response = MsgBox("Reading " & stColName & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
			Select Case Response
				Case MsgBoxResult.Abort
					GoTo LABEL_QUIT
				Case MsgBoxResult.Retry
					If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_AGAIN8
				Case Else
					GoTo LABEL_CONT8
			End Select
LABEL_CONT8: 
			
		End Try
		txtDeepSleepTimer.Refresh()
		System.Windows.Forms.Application.DoEvents()
		If End_Renamed = True Then GoTo LABEL_QUIT
		stColName = "Awake Timer"
LABEL_AGAIN9: 
		Try
			txtAwakeTimer.Text = ""
			' Same conversion and rounding as the deep sleep timer, using AwakeTimerPS's factor.
			txtAwakeTimer.Text = CStr(CInt(Sensor.AwakeTimer / Sensor.AwakeTimerPS.UserToFwFactor))
		Catch ex As Exception
			Response = MsgBox("Reading " & stColName & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
			Select Case Response
				Case MsgBoxResult.Abort
					GoTo LABEL_QUIT
				Case MsgBoxResult.Retry
					If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_AGAIN9
				Case Else
					GoTo LABEL_CONT9
			End Select
LABEL_CONT9: 
			
		End Try
		txtAwakeTimer.Refresh()
		System.Windows.Forms.Application.DoEvents()
		If End_Renamed = True Then GoTo LABEL_QUIT
		
		' This and the next two blocks run only when ModelFreq is 150. For any other value they
		' are skipped entirely, and their text boxes keep the blank left by the initial clear.
		If Sensor.ModelFreq = 150 Then
			stColName = "No Echo Time Out"
LABEL_AGAIN10: 
			Try
				txtNoEchoTimeout.Text = ""
				txtNoEchoTimeout.Text = CStr(Sensor.NoEchoTimeout)
			Catch ex As Exception
				Response = MsgBox("Reading " & stColName & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
				Select Case Response
					Case MsgBoxResult.Abort
						GoTo LABEL_QUIT
					Case MsgBoxResult.Retry
						If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_AGAIN10
					Case Else
						GoTo LABEL_CONT10
				End Select
LABEL_CONT10: 
				
			End Try
			txtNoEchoTimeout.Refresh()
			System.Windows.Forms.Application.DoEvents()
			If End_Renamed = True Then GoTo LABEL_QUIT
			
		End If
		If Sensor.ModelFreq = 150 Then
			stColName = "Gain Control for the Short Ping"
LABEL_AGAIN11: 
			Try
				txtGainControlShort.Text = ""
				txtGainControlShort.Text = CStr(Sensor.GainControlSP)
			Catch ex As Exception
				Response = MsgBox("Reading " & stColName & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
				Select Case Response
					Case MsgBoxResult.Abort
						GoTo LABEL_QUIT
					Case MsgBoxResult.Retry
						If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_AGAIN11
					Case Else
						GoTo LABEL_CONT11
				End Select
LABEL_CONT11: 
				
			End Try
			txtGainControlShort.Refresh()
			System.Windows.Forms.Application.DoEvents()
			If End_Renamed = True Then GoTo LABEL_QUIT
		End If
		
		If Sensor.ModelFreq = 150 Then
			stColName = "Gain Control for the Long Ping"
LABEL_AGAIN12: 
			Try
				txtGainControlLong.Text = ""
				txtGainControlLong.Text = CStr(Sensor.GainControlLP)
			Catch ex As Exception
				Response = MsgBox("Reading " & stColName & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
				Select Case Response
					Case MsgBoxResult.Abort
						GoTo LABEL_QUIT
					Case MsgBoxResult.Retry
						If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_AGAIN12
					Case Else
						GoTo LABEL_CONT12
				End Select
LABEL_CONT12: 
				
			End Try
			txtGainControlLong.Refresh()
			System.Windows.Forms.Application.DoEvents()
			If End_Renamed = True Then GoTo LABEL_QUIT
		End If
		stColName = "Temperature Compensation"
LABEL_AGAIN13: 
		Try
			txtTemperatureCompensation.Text = ""
			txtTemperatureCompensation.Text = CStr(Sensor.PresetTemperatureEnable)
		Catch ex As Exception
			Response = MsgBox("Reading " & stColName & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
			Select Case Response
				Case MsgBoxResult.Abort
					GoTo LABEL_QUIT
				Case MsgBoxResult.Retry
					If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_AGAIN13
				Case Else
					GoTo LABEL_CONT13
			End Select
LABEL_CONT13: 
			
		End Try
		txtTemperatureCompensation.Refresh()
		System.Windows.Forms.Application.DoEvents()
		If End_Renamed = True Then GoTo LABEL_QUIT
		stColName = "Preset Temperature"
LABEL_AGAIN14: 
		Try
			txtPresetTemperature.Text = ""
			' The ##.# pattern keeps one decimal and drops a leading zero, so 21.24 shows as 21.2
			' and 0.5 as .5.
			txtPresetTemperature.Text = Format(Sensor.PresetTemperatureDegC, "##.#")
		Catch ex As Exception
			Response = MsgBox("Reading " & stColName & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
			Select Case Response
				Case MsgBoxResult.Abort
					GoTo LABEL_QUIT
				Case MsgBoxResult.Retry
					If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_AGAIN14
				Case Else
					GoTo LABEL_CONT14
			End Select
LABEL_CONT14: 
			
		End Try
		txtPresetTemperature.Refresh()
		System.Windows.Forms.Application.DoEvents()
		If End_Renamed = True Then GoTo LABEL_QUIT
		stColName = "Ping Interval"
LABEL_AGAIN15: 
		Try
			txtPingInterval.Text = ""
			' Converted to user units by dividing by PingIntervalPS.UserToFwFactor and shown with
			' at most one decimal. With a factor of 10, 2505 shows as 250.5, while 2500 shows as
			' 250 because no decimal point is printed when there is no fractional digit.
			txtPingInterval.Text = Format(Sensor.PingInterval / Sensor.PingIntervalPS.UserToFwFactor, "#####.#")
		Catch ex As Exception
			Response = MsgBox("Reading " & stColName & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
			Select Case Response
				Case MsgBoxResult.Abort
					GoTo LABEL_QUIT
				Case MsgBoxResult.Retry
					If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_AGAIN15
				Case Else
					GoTo LABEL_CONT15
			End Select
LABEL_CONT15: 
			
		End Try
		txtPingInterval.Refresh()
		System.Windows.Forms.Application.DoEvents()
		If End_Renamed = True Then GoTo LABEL_QUIT
		stColName = "Minimum Distance Enable"
LABEL_AGAIN16: 
		Try
			txtMinDistEnable.Text = ""
			txtMinDistEnable.Text = CStr(Sensor.MinimumDistanceProcessingEnable)
		Catch ex As Exception
			Response = MsgBox("Reading " & stColName & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
			Select Case Response
				Case MsgBoxResult.Abort
					GoTo LABEL_QUIT
				Case MsgBoxResult.Retry
					If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_AGAIN16
				Case Else
					GoTo LABEL_CONT16
			End Select
LABEL_CONT16: 
			
		End Try
		txtMinDistEnable.Refresh()
		System.Windows.Forms.Application.DoEvents()
		If End_Renamed = True Then GoTo LABEL_QUIT
		stColName = "Waveform Transmit Cycles"
LABEL_AGAIN17: 
		Try
			txtWaveformTransmitCycles.Text = ""
			txtWaveformTransmitCycles.Text = CStr(Sensor.WaveformTransmitCycles)
		Catch ex As Exception
			Response = MsgBox("Reading " & stColName & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
			Select Case Response
				Case MsgBoxResult.Abort
					GoTo LABEL_QUIT
				Case MsgBoxResult.Retry
					If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_AGAIN17
				Case Else
					GoTo LABEL_CONT17
			End Select
LABEL_CONT17: 
			
		End Try
		txtWaveformTransmitCycles.Refresh()
		System.Windows.Forms.Application.DoEvents()
		If End_Renamed = True Then GoTo LABEL_QUIT
		
		stColName = "Waveform Acquisition Gain"
LABEL_AGAIN18: 
		Try
			txtWaveformGain.Text = ""
			txtWaveformGain.Text = CStr(Sensor.WaveformGain)
		Catch ex As Exception
			Response = MsgBox("Reading " & stColName & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
			Select Case Response
				Case MsgBoxResult.Abort
					GoTo LABEL_QUIT
				Case MsgBoxResult.Retry
					If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_AGAIN18
				Case Else
					GoTo LABEL_CONT18
			End Select
LABEL_CONT18: 
			
		End Try
		txtWaveformGain.Refresh()
		System.Windows.Forms.Application.DoEvents()
		If End_Renamed = True Then GoTo LABEL_QUIT
		
		stColName = "User Description"
LABEL_AGAIN19: 
		Try
			txtUserDescription.Text = ""
			' RTrim drops trailing spaces from the stored description, so "Tank 3" padded with
			' spaces shows as "Tank 3"; leading spaces are kept.
			txtUserDescription.Text = RTrim(Sensor.UserDescription)
		Catch ex As Exception
			Response = MsgBox("Reading " & stColName & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
			Select Case Response
				Case MsgBoxResult.Abort
					GoTo LABEL_QUIT
				Case MsgBoxResult.Retry
					If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_AGAIN19
				Case Else
					GoTo LABEL_CONT19
			End Select
LABEL_CONT19: 
			
		End Try
		txtUserDescription.Refresh()
		System.Windows.Forms.Application.DoEvents()
		If End_Renamed = True Then GoTo LABEL_QUIT
		
		' Both suppress flags are raised before any combo box or option button is set from the
		' sensor, and lowered only at LABEL_QUIT. They stay True through the threshold loads, the
		' short-ping threshold read and PopulateAndSetSensitivity.
		SupressCboSensitivityEvent = True
		SupressThresholdChangeEvent = True
		stColName = "Threshold 1 for the Long Ping"
' This block's retry label is LABEL_CONT20 and its Ignore target is LABEL_CONT21, unlike the
' AGAIN/CONT pairs elsewhere.
LABEL_CONT20: 
		Try
			' The value as read is stored in OriginalThresholds before the combo is set, so it is
			' kept even when the SelectedIndex assignment throws.
			OriginalThresholds.Thresh1 = Sensor.Thresh1Lp
			' Threshold 1's combo index is the stored value minus one. A stored 1 selects the
			' first entry, and 0 gives -1, which clears the selection. A value past the last entry
			' throws ArgumentOutOfRangeException and reaches the dialog.
			cboThresh1LP.SelectedIndex = Sensor.Thresh1Lp - 1
		Catch ex As Exception
			Response = MsgBox("Reading " & stColName & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
			Select Case Response
				Case MsgBoxResult.Abort
					GoTo LABEL_QUIT
				Case MsgBoxResult.Retry
					If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_CONT20
				Case Else
					GoTo LABEL_CONT21
			End Select
LABEL_CONT21: 
			
		End Try
		cboThresh1LP.Refresh()
		System.Windows.Forms.Application.DoEvents()
		If End_Renamed = True Then GoTo LABEL_QUIT
		stColName = "Threshold 2 for the Long Ping"
LABEL_AGAIN22: 
		Try
			OriginalThresholds.Thresh2 = Sensor.Thresh2Lp
			' Thresholds 2 to 4 use the stored value directly as the index, so a stored 0 selects
			' the first entry.
			cboThresh2LP.SelectedIndex = Sensor.Thresh2Lp
		Catch ex As Exception
			Response = MsgBox("Reading " & stColName & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
			Select Case Response
				Case MsgBoxResult.Abort
					GoTo LABEL_QUIT
				Case MsgBoxResult.Retry
					If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_AGAIN22
				Case Else
					GoTo LABEL_CONT22
			End Select
LABEL_CONT22: 
			
		End Try
		cboThresh2LP.Refresh()
		System.Windows.Forms.Application.DoEvents()
		If End_Renamed = True Then GoTo LABEL_QUIT
		stColName = "Threshold 3 for the Long Ping"
LABEL_AGAIN23: 
		Try
			OriginalThresholds.Thresh3 = Sensor.Thresh3Lp
			cboThresh3LP.SelectedIndex = Sensor.Thresh3Lp
		Catch ex As Exception
			Response = MsgBox("Reading " & stColName & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
			Select Case Response
				Case MsgBoxResult.Abort
					GoTo LABEL_QUIT
				Case MsgBoxResult.Retry
					If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_AGAIN23
				Case Else
					GoTo LABEL_CONT23
			End Select
LABEL_CONT23: 
			
		End Try
		cboThresh3LP.Refresh()
		System.Windows.Forms.Application.DoEvents()
		If End_Renamed = True Then GoTo LABEL_QUIT
		stColName = "Threshold 4 for the Long Ping"
LABEL_AGAIN24: 
		Try
			OriginalThresholds.Thresh4 = Sensor.Thresh4Lp
			cboThresh4LP.SelectedIndex = Sensor.Thresh4Lp
		Catch ex As Exception
			Response = MsgBox("Reading " & stColName & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
			Select Case Response
				Case MsgBoxResult.Abort
					GoTo LABEL_QUIT
				Case MsgBoxResult.Retry
					If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_AGAIN24
				Case Else
					GoTo LABEL_CONT24
			End Select
LABEL_CONT24: 
			
		End Try
		cboThresh4LP.Refresh()
		System.Windows.Forms.Application.DoEvents()
		If End_Renamed = True Then GoTo LABEL_QUIT
		stColName = "Threshold 2 Switch Time for the Long Ping"
LABEL_AGAIN25: 
		Try
			txtThresh2TimeLp.Text = ""
			' The box is filled by DisplayThreshTime before OriginalThresholds records the time.
			' If the display step throws, OriginalThresholds.Thresh2Time is left unchanged for
			' this read; the next two blocks follow the same order.
			DisplayThreshTime(txtThresh2TimeLp, Sensor.Thresh2TimeLp)
			OriginalThresholds.Thresh2Time = Sensor.Thresh2TimeLp
		Catch ex As Exception
			Response = MsgBox("Reading " & stColName & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
			Select Case Response
				Case MsgBoxResult.Abort
					GoTo LABEL_QUIT
				Case MsgBoxResult.Retry
					If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_AGAIN25
				Case Else
					GoTo LABEL_CONT25
			End Select
LABEL_CONT25: 
			
		End Try
		txtThresh2TimeLp.Refresh()
		System.Windows.Forms.Application.DoEvents()
		If End_Renamed = True Then GoTo LABEL_QUIT
		stColName = "Threshold 3 Switch Time for the Long Ping"
LABEL_AGAIN26: 
		Try
			txtThresh3TimeLp.Text = ""
			DisplayThreshTime(txtThresh3TimeLp, Sensor.Thresh3TimeLp)
			OriginalThresholds.Thresh3Time = Sensor.Thresh3TimeLp
		Catch ex As Exception
			Response = MsgBox("Reading " & stColName & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
			Select Case Response
				Case MsgBoxResult.Abort
					GoTo LABEL_QUIT
				Case MsgBoxResult.Retry
					If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_AGAIN26
				Case Else
					GoTo LABEL_CONT26
			End Select
LABEL_CONT26: 
			
		End Try
		txtThresh3TimeLp.Refresh()
		System.Windows.Forms.Application.DoEvents()
		If End_Renamed = True Then GoTo LABEL_QUIT
		stColName = "Threshold 4 Switch Time for the Long Ping"
LABEL_AGAIN27: 
		Try
			txtThresh4TimeLp.Text = ""
			DisplayThreshTime(txtThresh4TimeLp, Sensor.Thresh4TimeLp)
			OriginalThresholds.Thresh4Time = Sensor.Thresh4TimeLp
		Catch ex As Exception
			Response = MsgBox("Reading " & stColName & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
			Select Case Response
				Case MsgBoxResult.Abort
					GoTo LABEL_QUIT
				Case MsgBoxResult.Retry
					If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_AGAIN27
				Case Else
					GoTo LABEL_CONT27
			End Select
LABEL_CONT27: 
			
		End Try
		txtThresh4TimeLp.Refresh()
		System.Windows.Forms.Application.DoEvents()
		If End_Renamed = True Then GoTo LABEL_QUIT
		stColName = "Outgoing Message Mode"
LABEL_AGAIN28: 
		Try
			txtOutgoingMessageMode.Text = ""
			txtOutgoingMessageMode.Text = CStr(Sensor.OutgoingMessageMode)
		Catch ex As Exception
			Response = MsgBox("Reading " & stColName & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
			Select Case Response
				Case MsgBoxResult.Abort
					GoTo LABEL_QUIT
				Case MsgBoxResult.Retry
					If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_AGAIN28
				Case Else
					GoTo LABEL_CONT28
			End Select
LABEL_CONT28: 
			
		End Try
		txtOutgoingMessageMode.Refresh()
		System.Windows.Forms.Application.DoEvents()
		If End_Renamed = True Then GoTo LABEL_QUIT
		stColName = "Auto Send Records"
LABEL_AGAIN29: 
		Try
			txtAutoSendRecords.Text = ""
			txtAutoSendRecords.Text = CStr(Sensor.AutoSendRecords)
		Catch ex As Exception
			Response = MsgBox("Reading " & stColName & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
			Select Case Response
				Case MsgBoxResult.Abort
					GoTo LABEL_QUIT
				Case MsgBoxResult.Retry
					If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_AGAIN29
				Case Else
					GoTo LABEL_CONT29
			End Select
LABEL_CONT29: 
			
		End Try
		txtAutoSendRecords.Refresh()
		System.Windows.Forms.Application.DoEvents()
		If End_Renamed = True Then GoTo LABEL_QUIT
		stColName = "Comm Fail Boot"
LABEL_AGAIN30: 
		Try
			txtCommFailBoot.Text = ""
			txtCommFailBoot.Text = CStr(Sensor.CommFailBoot)
		Catch ex As Exception
			Response = MsgBox("Reading " & stColName & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
			Select Case Response
				Case MsgBoxResult.Abort
					GoTo LABEL_QUIT
				Case MsgBoxResult.Retry
					If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_AGAIN30
				Case Else
					GoTo LABEL_CONT30
			End Select
LABEL_CONT30: 
			
		End Try
		txtCommFailBoot.Refresh()
		System.Windows.Forms.Application.DoEvents()
		If End_Renamed = True Then GoTo LABEL_QUIT
		stColName = "Sleep Cal"
LABEL_AGAIN31: 
		Try
			txtSleepCal.Text = ""
			txtSleepCal.Text = CStr(Sensor.SleepCal)
		Catch ex As Exception
			Response = MsgBox("Reading " & stColName & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
			Select Case Response
				Case MsgBoxResult.Abort
					GoTo LABEL_QUIT
				Case MsgBoxResult.Retry
					If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_AGAIN31
				Case Else
					GoTo LABEL_CONT31
			End Select
LABEL_CONT31: 
			
		End Try
		txtSleepCal.Refresh()
		System.Windows.Forms.Application.DoEvents()
		If End_Renamed = True Then GoTo LABEL_QUIT
		
		' The dialog name comes from the parameter's own NameUserFriendly rather than a fixed
		' string, and it is read before the Try starts.
		stColName = Sensor.ExtendedBlanking1PS.NameUserFriendly
LABEL_AGAIN32: 
		Try
			txtExtendedBlanking1.Text = ""
			' The #0.00 pattern prints at least one integer digit and exactly two decimals, so 0.5
			' shows as 0.50 and 3.456 as 3.46.
			txtExtendedBlanking1.Text = Format(Sensor.ExtendedBlanking1, "#0.00")
		Catch ex As Exception
			Response = MsgBox("Reading " & stColName & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
			Select Case Response
				Case MsgBoxResult.Abort
					GoTo LABEL_QUIT
				Case MsgBoxResult.Retry
					If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_AGAIN32
				Case Else
					GoTo LABEL_CONT32
			End Select
LABEL_CONT32: 
			
		End Try
		txtExtendedBlanking1.Refresh()
		System.Windows.Forms.Application.DoEvents()
		If End_Renamed = True Then GoTo LABEL_QUIT
		
		stColName = Sensor.ExtendedBlanking2PS.NameUserFriendly
LABEL_AGAIN33: 
		Try
			txtExtendedBlanking2.Text = ""
			txtExtendedBlanking2.Text = Format(Sensor.ExtendedBlanking2, "#0.00")
		Catch ex As Exception
			Response = MsgBox("Reading " & stColName & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
			Select Case Response
				Case MsgBoxResult.Abort
					GoTo LABEL_QUIT
				Case MsgBoxResult.Retry
					If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_AGAIN33
				Case Else
					GoTo LABEL_CONT33
			End Select
LABEL_CONT33: 
			
		End Try
		txtExtendedBlanking2.Refresh()
		System.Windows.Forms.Application.DoEvents()
		If End_Renamed = True Then GoTo LABEL_QUIT
		
		' Only the dialog wording depends on the model: when ModelFreq is 50 the name mentions
		' both short and ultra-short pings.
		If Sensor.ModelFreq = 50 Then
			stColName = "Short & Ultra-Short Pings Thresholds Source"
		Else
			stColName = "Short Ping Thresholds Source"
		End If
LABEL_AGAIN34: 
		Try
			' A zero flag selects the standard option for both the Mp and Sp pairs, and any
			' nonzero value selects the EEPROM option for both, so the two pairs are set together.
			If Sensor.UseSpMpThreshFromEE = 0 Then
				rbMpThreshStandard.Checked = True
				rbSpThreshStandard.Checked = True
			Else
				rbMpThreshFromEE.Checked = True
				rbSpThreshFromEE.Checked = True
			End If
		Catch ex As Exception
			Response = MsgBox("Reading '" & stColName & "' failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
			Select Case Response
				Case MsgBoxResult.Abort
					GoTo LABEL_QUIT
				Case MsgBoxResult.Retry
					If RetryAllAtStart = False Then GoTo LABEL_1ST_TRY Else GoTo LABEL_AGAIN34
				Case Else
					GoTo LABEL_CONT34
			End Select
LABEL_CONT34: 
			
		End Try
		' Sets the Sp EEPROM button from the same flag, with CBool turning any nonzero value into
		' True. This line also runs after Ignore.
		rbSpThreshFromEE.Checked = CBool(Sensor.UseSpMpThreshFromEE)
		
		' The same flag, as a Boolean, tells ReadAndDisplaySpMpThresholds which threshold source
		' to read. A result of 3 skips the repaint and PopulateAndSetSensitivity and goes straight
		' to LABEL_QUIT.
		If ReadAndDisplaySpMpThresholds(CBool(Sensor.UseSpMpThreshFromEE)) = 3 Then 'if no com
			GoTo LABEL_QUIT
		End If
		' The four option buttons are repainted together only after the short-ping thresholds have
		' been read.
		rbMpThreshStandard.Refresh()
		rbSpThreshStandard.Refresh()
		rbMpThreshFromEE.Refresh()
		rbSpThreshFromEE.Refresh()
		System.Windows.Forms.Application.DoEvents()
		
		If End_Renamed = True Then GoTo LABEL_QUIT
		
		' Reached only when no earlier step jumped to LABEL_QUIT, and it runs while both suppress
		' flags are still raised.
		PopulateAndSetSensitivity()
		
' Abort, a result of 3 from ReadAndDisplaySpMpThresholds and the normal end all pass through here.
' The suppress flags are lowered on those paths, even when the threshold section was never
' reached.
LABEL_QUIT: 
		SupressCboSensitivityEvent = False
		SupressThresholdChangeEvent = False
		
	End Sub
End Class
