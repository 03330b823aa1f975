' Provides the sensor form's handlers for reprogramming the device and for factory calibration:
' firmware and bootloader programming, watchdog-derived cal and sleep values, temperature and
' range cal adjustments, serial number read and write, and live range and temperature readings.
' All device access goes through the shared Sensor object. Most handlers pass communication
' exceptions to ProcessCommError, and a True result makes the handler stop early. Progress and
' errors are reported to the user through Message, which appends to lstMessages. Calibration
' writes happen only when FactoryVersion is set. Long-running handlers disable their own button
' while they work and re-enable it at the end, usually at a label reached by GoTo.
Partial Public Class frmM3Sensor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Names of the firmware images embedded as resources. btnProgramFirmware_Click compares the
    ''' selected combo box text against these names to decide which resource to send, so each name
    ''' must match its combo box entry exactly.
    ''' </summary>
    Private Const FwFilename95 As String = "M3-95V32-10.bin"
    Private Const FwFilename95is As String = "M3-95isV32-10.bin"
    Private Const FwFilename150 As String = "M3-150V32-24.bin"
    Private Const FwFilename150is As String = "M3-150isV32-24.bin"
    Private Const FwFilename50 As String = "M3-50V32-6.bin"

    ''' <summary>
    ''' Works out which bootloader generation the chosen firmware needs and which one the sensor
    ''' has. It upgrades the bootloader first if it is too old, refuses when the bootloader is too
    ''' new for the firmware, then programs the firmware and rereads the sensor settings. Every exit
    ''' inside the main If jumps to UpdateCalButtons, which restores the button and progress bar.
    ''' Choosing the Browse entry skips straight there.
    ''' </summary>
    Private Sub btnProgramFirmware_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProgramFirmware.Click
        Dim Programmed As Boolean = False, FwFilename As String
        Dim BootloaderMsg As String
        Dim Bootversion As Integer, ReqVersion As Integer
        Dim ReqFWversion As Integer = 0
        Dim iHifen As Integer, BootLoaderOnly As Boolean = False

        If cbFirmware.SelectedIndex <> BrowseIndex Then
            btnProgramFirmware.Enabled = False                                          ' Disable button during programming
            lblSuccessOrFailure.Visible = False

            ' Determine the firmware version to be programmed
            Try                                                                         ' Might be a bootloader file
                ' Only the file name part is examined, so a folder path containing "Bootloader" or
                ' "V" does not affect the result.
                FwFilename = System.IO.Path.GetFileName(cbFirmware.SelectedItem.ToString)
                If FwFilename.Contains("Bootloader") Then                                    ' No firmware version but update bootloader
                    BootLoaderOnly = True
                    ' A bootloader image carries no firmware version, so the version and
                    ' compatibility checks are skipped and the user is asked to confirm directly.
                    GoTo ConfirmProgramming
                End If
                ' Takes the two characters after the first "V" as the firmware version. For
                ' example, "M3-150isV32-24.bin" has its V at index 8, so Substring(9, 2) gives
                ' "32" and ReqFWversion = 32. If there is no "V", IndexOf returns -1 and the first
                ' two characters are parsed instead. Non-digits throw, which leaves ReqFWversion
                ' at 0.
                iHifen = FwFilename.IndexOf("V")
                ReqFWversion = CInt(FwFilename.Substring(iHifen + 1, 2))                   ' Ends with the form "V##.bin" 
            Catch ex As Exception
                ReqFWversion = 0
            End Try

            ' An unparseable version (0) lets the user pick the bootloader generation through
            ' frmWhatVersionFW, which reports back through FWverFromUser. Otherwise the firmware
            ' version maps to a generation: up to 23 gives 1, 24 to 28 gives 2, and 29 and up
            ' gives 3. For example, 32 gives 3.
            If ReqFWversion = 0 Then
                Dim fWVF97 As New frmWhatVersionFW
                fWVF97.CallingForm = Me
                fWVF97.ShowDialog()
                If FWverFromUser = 0 Then GoTo UpdateCalButtons        '  FWverFromUser is the Verion # requested by User
                ReqVersion = FWverFromUser
            ElseIf ReqFWversion <= 23 Then
                ReqVersion = 1
            ElseIf ReqFWversion > 23 And ReqFWversion < 29 Then
                ReqVersion = 2
            ElseIf ReqFWversion > 28 Then
                ReqVersion = 3
            Else
                GoTo UpdateCalButtons
            End If

            ' Check the bootloader and firmware on the sensor itself, and then decide what to do
            If Sensor.FirmwareExists Then
                ' When the sensor has firmware, its bootloader generation is inferred from the
                ' running firmware version with the same bands as above. An empty sensor is
                ' instead asked for its bootloader version directly.
                If Sensor.MainFWVersion <= 23 Then                                      ' Old Bootloader
                    Bootversion = 1
                ElseIf Sensor.MainFWVersion > 23 And Sensor.MainFWVersion < 29 Then    ' Bootloader 2 needed
                    Bootversion = 2
                ElseIf Sensor.MainFWVersion > 28 Then
                    Bootversion = 3
                Else
                    GoTo UpdateCalButtons
                End If
            Else
                Bootversion = Sensor.BootloaderVersion
            End If


            ' Firmware versions above 150 force the bootloader to count as one generation below
            ' the requested one, so the upgrade branch always runs. Any exception while reading
            ' the version is ignored, and Bootversion stays as computed.
            Try ' Correct for special case of FWversion = 15x
                If Sensor.MainFWVersion > 150 Then Bootversion = ReqVersion - 1
            Catch ex As Exception
            End Try

            If Bootversion <> ReqVersion Then
                If Bootversion < ReqVersion Then
                    ' Only an older bootloader can be upgraded. A newer bootloader is handled in
                    ' the ElseIf branch below.
                    Select Case MessageBox.Show("To program the requested firmware, the Bootloader (the program that loads" & _
                       " the requested firmware) first needs to be upgraded. Are you sure you" & _
                       " want to upgrade the Bootloader and then program the requested firmware?", _
                       "Programming Confirmation", MessageBoxButtons.YesNo)
                        Case Windows.Forms.DialogResult.No
                            GoTo UpdateCalButtons
                        Case Windows.Forms.DialogResult.Yes
                            Do       ' Upgrade bootloader before updating firmware
                                Try
                                    pbBootload.Visible = True
                                Catch
                                End Try
                                Me.lblProgrammingMessage.Text = "Upgrading bootloader before programming firmware...please wait"
                                Me.lblProgrammingMessage.Visible = True
                                Try
                                    ' Bootloader images are sent with the third argument True, and
                                    ' firmware images are sent with it False. Generation 3 is
                                    ' reached from generation 1 by loading V2 and then V3. From
                                    ' generation 2, only V3 is loaded.
                                    If ReqVersion = 2 Then
                                        Programmed = Sensor.Bootload(My.Resources.M3_BootloaderV2, pbBootload, True)
                                    ElseIf ReqVersion = 3 Then
                                        If Bootversion = 1 Then
                                            Programmed = Sensor.Bootload(My.Resources.M3_BootloaderV2, pbBootload, True)
                                        End If
                                        Programmed = Sensor.Bootload(My.Resources.M3_BootloaderV3, pbBootload, True)
                                    Else
                                        Me.lblProgrammingMessage.Visible = False
                                        GoTo UpdateCalButtons
                                    End If
                                    Me.lblProgrammingMessage.Visible = False
                                Catch ex As Exception
                                    Me.lblProgrammingMessage.Visible = False
                                    Programmed = False
                                End Try
                                ' Sensor.BootloaderVersion is updated to match what was loaded, so
                                ' a later programming attempt in this session sees the new
                                ' generation.
                                If Programmed Then
                                    If ReqVersion = 2 Then
                                        Bootversion = 2
                                        Sensor.BootloaderVersion = 2
                                    ElseIf ReqVersion = 3 Then
                                        If Bootversion = 1 Then
                                            Bootversion = 2
                                            Sensor.BootloaderVersion = 2
                                        End If
                                        Bootversion = 3
                                        Sensor.BootloaderVersion = 3
                                    End If
                                Else
                                    ' Yes repeats the loop because Programmed is still False. No
                                    ' leaves the loop, and the check after it then abandons
                                    ' programming.
                                    Select Case MessageBox.Show("Programming the new Bootloader has failed" & vbCrLf & "Try again?", _
                                                                "Programming Failure", MessageBoxButtons.YesNo)
                                        Case Windows.Forms.DialogResult.Yes
                                        Case Windows.Forms.DialogResult.No
                                            Exit Do
                                        Case Else
                                            GoTo BootloadSensor
                                    End Select
                                End If
                            Loop While Not Programmed
                            If Not Programmed Then GoTo UpdateCalButtons
                            ' After a successful upgrade, firmware programming begins without
                            ' asking again, since the user already agreed to both steps in the
                            ' first dialog.
                            GoTo BootloadSensor
                    End Select
                ElseIf Bootversion > ReqVersion Then
                    ' A generation 3 bootloader can also load older firmware, so it goes on to
                    ' confirmation. A generation 2 bootloader given generation 1 firmware gets the
                    ' incompatibility message and programming stops.
                    BootloaderMsg = ""
                    If Bootversion = 1 Then BootloaderMsg = "23.x and lower."
                    If Bootversion = 2 Then BootloaderMsg = "24.x through 28.x."
                    If Bootversion = 3 Then GoTo ConfirmProgramming
                    MessageBox.Show("This sensor has Bootloader (the program that loads the new firmware) Version " & Bootversion.ToString & _
                       ", which only works with Sensor Firmware Versions " & BootloaderMsg & vbCrLf & _
                       "You have selected an incompatible firmware version; Programming will be aborted.", _
                       "Programming Message", MessageBoxButtons.OK)
                    GoTo UpdateCalButtons
                Else
                    GoTo UpdateCalButtons
                End If
            End If

        ConfirmProgramming:
            ' Both No and Cancel abandon programming. Only Yes falls through to BootloadSensor.
            Select Case MsgBox("Are you sure you want to reprogram the sensor?", MsgBoxStyle.YesNoCancel, "Program Sensor Verification")
                Case MsgBoxResult.Yes
                Case MsgBoxResult.No
                    GoTo UpdateCalButtons
                Case MsgBoxResult.Cancel
                    GoTo UpdateCalButtons
            End Select
        BootloadSensor:
            Try
                pbBootload.Visible = True

                ' Entries before the Browse index are the embedded images, chosen by comparing
                ' names with the constants above. Entries after it hold a file path, which is
                ' passed to Bootload as a string.
                If cbFirmware.SelectedIndex < BrowseIndex Then '  If the selection is the firmware resource files
                    Try
                        If cbFirmware.SelectedItem.ToString = FwFilename95 Then
                            Programmed = Sensor.Bootload(My.Resources.M3_95V32_10, pbBootload, False)   ' if the selection is M3-95V32-10
                        ElseIf cbFirmware.SelectedItem.ToString = FwFilename95is Then
                            Programmed = Sensor.Bootload(My.Resources.M3_95isV32_10, pbBootload, False)
                        ElseIf cbFirmware.SelectedItem.ToString = FwFilename150 Then
                            Programmed = Sensor.Bootload(My.Resources.M3_150V32_24, pbBootload, False)
                        ElseIf cbFirmware.SelectedItem.ToString = FwFilename150is Then
                            Programmed = Sensor.Bootload(My.Resources.M3_150isV32_24, pbBootload, False)
                        ElseIf cbFirmware.SelectedItem.ToString = FwFilename50 Then
                            Programmed = Sensor.Bootload(My.Resources.M3_50V32_6, pbBootload, False)
                        End If
                    Catch er2 As Exception
                        Programmed = False
                    End Try
                Else                                        ' If the selction is a file from the hard disk , .bin
                    Try
                        Programmed = Sensor.Bootload(cbFirmware.SelectedItem.ToString, pbBootload, False)
                    Catch exx As Exception
                        Programmed = False
                    End Try
                End If
            Catch ex As Exception                           ' when the firmware file is not selected
                ' Err.Number is filled in from the caught exception. This one number shows the
                ' error text in a "File not Found" box and stops. Other errors go to
                ' ProcessCommError, and if that returns False the code goes on to check
                ' Programmed.
                If Err.Number = 76 Then
                    MsgBox(Err.Description, , "File not Found")
                    GoTo UpdateCalButtons
                Else
                    If ProcessCommError() Then GoTo UpdateCalButtons
                End If

            End Try

            If Programmed Then
                lblSuccessOrFailure.Text = "SUCCESS"
                lblSuccessOrFailure.Visible = True
                ' A sensor that had no firmware before is announced through EventSource with its
                ' MAC string, and the settings are not read back. If raising the event throws,
                ' control goes to Abort, which reads the settings instead.
                If lblNoFirmware.Visible Then               ' If an empty sensor is programmed, arm it for event of cal data recovery
                    Try
                        EventSource.CauseReProgrammedSensorEvent(Sensor.MACstring)
                    Catch
                        GoTo Abort
                    End Try
                    GoTo UpdateCalButtons
                End If

            Else
                lblSuccessOrFailure.Text = "FAILURE"
                lblSuccessOrFailure.Visible = True
                ' On failure the form is switched to its no-firmware layout for the chosen file.
                AdjustFormForNoFirmware(cbFirmware.SelectedItem.ToString)
                GoTo UpdateCalButtons
            End If

        Abort:
            ' A successful programming of a sensor that already had firmware arrives here. The
            ' sensor is given time to start, and then its model information and settings are
            ' reread so the form shows what the new firmware reports.
            lblSuccessOrFailure.Visible = True
            Dim PW As New frmPleaseWait
            PW.lblBusyMessage.Text = "Please Wait . . . Reading Sensor Settings"
            PW.Show()
            Try
                M3Sensor.WaitMSecs(4000)                    ' Allow time for FW to start up (leaving 4 sec for average)
                Sensor.GetModelInfoAndFWVersion()           ' Get all model info and FW version
                SettingsForm.ReadAndDisplaySettings()
            Catch ex As Exception                           ' No Firmware in sensor
                PW.Dispose()
                If ProcessCommError() Then GoTo UpdateCalButtons
                ' This specific error number is treated as a sensor with no firmware, and the form
                ' switches to that layout. Any other error is raised again with Err.Raise and
                ' leaves this handler.
                If Err.Number = -2147215947 Then
                    AdjustFormForNoFirmware(cbFirmware.SelectedItem.ToString)
                    GoTo UpdateCalButtons
                Else
                    Err.Raise(Err.Number, Err.Source, Err.Description)
                End If
            End Try
            PW.Dispose()
        End If
    UpdateCalButtons:
        btnProgramFirmware.Enabled = True
        pbBootload.Visible = False
        ' The save menu item is shown only when the sensor reports that it has firmware, so it
        ' follows the result of programming.
        SaveSensorToFileToolStripMenuItem.Visible = Sensor.FirmwareExists
    End Sub
    ''' <summary>
    ''' Sets value on Sensor object to abort the M3Sensor.Bootload() process
    ''' </summary>
    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        Sensor.AbortBootloader = True
    End Sub
    ''' <summary>
    ''' Shows the settings form
    ''' </summary>
    Private Sub btnEditSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditSettings.Click
        Dim frmSettings As frmM3SensorSettings

        Me.Cursor = Cursors.WaitCursor

        Try
            ' If the settings form cannot be built, the error is shown and the handler returns
            ' before the dialog opens.
            frmSettings = New frmM3SensorSettings(Sensor)
        Catch ex As Exception
            MsgBox(Err.Description, , "Exception Encountered")
            Exit Sub
        End Try
        If Not FactoryVersion Then frmSettings.txtError.Enabled = False     ' No stack dump info for customers

        frmSettings.ShowDialog()
        ' The settings panel is rebuilt after the dialog closes so that it shows any values
        ' changed there.
        CreateAndPopulateSettingsPanel()

        Me.Cursor = Cursors.Default
    End Sub
    Private Sub btnSetValues_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetValues.Click
        Dim NewDataCollectionCal, NewHourSleepValue As Integer
        Dim dTemp As Double
        ' Both result boxes are blanked and turned yellow while the sensor is written. Done turns
        ' them white again on every path.
        btnSetValues.Enabled = False                                                                                        ' Tell User that the program is actively working
        ' Clear out cal and sleep text boxes
        txtDataCollectionIntervalCal.Text = ""
        txtDataCollectionIntervalCal.BackColor = Color.Yellow
        txtHourSleepValue.Text = ""
        txtHourSleepValue.BackColor = Color.Yellow
        Try
            ' Converts the watchdog period in seconds to a cal count, rounded to nearest by adding
            ' 0.5 before Int. For example, 2.2 s gives 10.5 + 0.152 / 0.03125 = 15.364, so the cal
            ' is 15. A non-numeric entry throws, and nothing is sent to the sensor.
            dTemp = 10.5 + (CDbl(txtWatchdogSecs.Text) - 2.048) / 0.03125
            NewDataCollectionCal = CInt(Int(dTemp))
        Catch ex As Exception
            MsgBox("ERROR - Nothing Done", , "ERROR")            ' No setting adjustment made if value isn't OK.
            GoTo Done
        End Try

        'Make sure the cal value is within bounds, else set to min or max based on value which is out of bounds.
        If NewDataCollectionCal < Sensor.DataCollectionCalPS.Minimum Then
            MsgBox("Cal Value calculated is less than the minimum. Using the minimum.", , "Result Out of Range")
            NewDataCollectionCal = Sensor.DataCollectionCalPS.Minimum
        End If
        If NewDataCollectionCal > Sensor.DataCollectionCalPS.Maximum Then
            MsgBox("Cal Value calculated is greater than the maximum. Using the maximum.", , "Result Out of Range")
            NewDataCollectionCal = Sensor.DataCollectionCalPS.Maximum
        End If

        Try   ' Change DataCollectionCal (shown to to user) based on the watchdog value
            Sensor.DataCollectionCal = NewDataCollectionCal
        Catch ex As Exception
            If ProcessCommError() Then GoTo Done       ' gets an error with specific Voltage range supplied,
        End Try

        ' The box shows the value read back from the sensor, not the value that was sent.
        txtDataCollectionIntervalCal.Text = Sensor.DataCollectionCal.ToString
        ' The sleep count is 3686.4 divided by the watchdog period, rounded to nearest. For
        ' example, 2.2 s gives 1675.64 + 0.5 = 1676.14, so the count is 1676. It is clamped the
        ' same way as the cal value.
        dTemp = 3686.4 / CDbl(txtWatchdogSecs.Text) + 0.5
        NewHourSleepValue = CInt(Int(dTemp))

        'Make sure the cal value is within bounds, else set to min or max based on value which is out of bounds.
        If NewHourSleepValue < Sensor.HourSleepValuePS.Minimum Then
            MsgBox("Sleep Value calculated is less than the minimum. Using the minimum.", , "Result Out of Range")
            NewHourSleepValue = Sensor.HourSleepValuePS.Minimum
        End If
        If NewHourSleepValue > Sensor.HourSleepValuePS.Maximum Then
            MsgBox("Sleep Value calculated is greater than the maximum. Using the maximum.", , "Result Out of Range")
            NewHourSleepValue = Sensor.HourSleepValuePS.Maximum
        End If

        ' Change "HourSleepValue", the number of watchdog timer cycles between data collects
        If FactoryVersion Then
            Try
                Sensor.HourSleepValue = NewHourSleepValue
            Catch ex As Exception
                If ProcessCommError() Then GoTo Done       ' gets an error with specific Voltage range supplied,

            End Try
            txtHourSleepValue.Text = Sensor.HourSleepValue.ToString ' display the new ValueForHourSleep
        End If
Done:
        btnSetValues.Enabled = True
        txtDataCollectionIntervalCal.BackColor = Color.White
        txtHourSleepValue.BackColor = Color.White

    End Sub

    ''' <summary>
    ''' Adds a signed delta to the sensor's temperature cal. The result is written only if it stays
    ''' within -100 to 40 inclusive. For example, a cal of 35 with a delta of 10 gives 45, which is
    ''' refused with a message and leaves the sensor unchanged. After a write, the cal label shows
    ''' the read-back value and a fresh reading is taken. Nothing happens outside the factory
    ''' version.
    ''' </summary>
    Private Sub ChangeTemperature(ByVal value As Integer)
        Dim temp As Integer
        If FactoryVersion Then
            Try
                Try
                    temp = Sensor.TemperatureCal
                Catch ex As Exception
                    If ProcessCommError() Then GoTo Done       ' gets an InvalidStringFormat error
                End Try
                temp = temp + value
                If temp < -100 Then
                    Message("Temperature Cal value must be >= " & CStr(-100))
                    Message("New Cal not implemented")
                    GoTo Done
                End If
                If temp > 40 Then
                    Message("Temperature Cal value must be <= " & CStr(40))
                    Message("New Cal not implemented")
                    GoTo Done
                End If
                Try
                    Sensor.TemperatureCal = temp
                    lblTemperatureCalValue.Text = Sensor.TemperatureCal.ToString
                Catch ex As Exception
                    If ProcessCommError() Then GoTo Done      ' gets an DeviceSentAnErrorCharacter error
                End Try
                GetRangeAndTemperature()
                Message("Change Temperature Done")
            Catch ex As Exception
                Message("Change Temperature Failure")
            End Try
        End If


Done:
    End Sub
    Private Sub GetRangeAndTemperature()

        ' All four displays are cleared first, so a failed read leaves them blank rather than
        ' showing stale values.
        txtRange.Text = ""
        txtTemperature.Text = ""
        lblRangeCalValue.Text = ""
        lblTemperatureCalValue.Text = ""
        Try
            ' A new measurement is taken first, and range and temperature are then read from
            ' StatusUnstored. The cal values are shown only in the factory version.
            Sensor.AcquireNewData(False)
            txtRange.Text = CStr(Sensor.StatusUnstored.RangeInches)
            txtTemperature.Text = CStr(Sensor.StatusUnstored.TemperatureDegC)
            If FactoryVersion Then
                lblRangeCalValue.Text = CStr(Sensor.RangeCal)
                lblTemperatureCalValue.Text = CStr(Sensor.TemperatureCal)
            End If
        Catch ex As Exception
            If ProcessCommError() Then Exit Try
        End Try
    End Sub

    Private Sub btnIncreaseTemperature_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIncreaseTemperature.Click
        btnIncreaseTemperature.Enabled = False
        Try
            ' A non-integer delta makes CInt throw, and the handler only reports a failure. The
            ' decrease handler passes the negated delta to the same ChangeTemperature routine.
            ChangeTemperature(CInt(txtDeltaTempCalVal.Text))
        Catch ex As Exception
            Message("Increase Temperature Failure")
        End Try
        btnIncreaseTemperature.Enabled = True
    End Sub

    Private Sub btnDecreaseTemperature_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDecreaseTemperature.Click
        btnDecreaseTemperature.Enabled = False
        Try
            ChangeTemperature(0 - CInt(txtDeltaTempCalVal.Text))
        Catch ex As Exception
            Message("Decrease Temperature Failure")
        End Try
        btnDecreaseTemperature.Enabled = True
    End Sub
    Private Sub btnWriteSerialNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWriteSerialNumber.Click
        Dim frm As frmPleaseWait
        ' Outside the factory version this button does nothing.
        If FactoryVersion Then
            frm = New frmPleaseWait
            frm.Show()
            btnWriteSerialNumber.Enabled = False
            btnReadSerialNumber.Enabled = False
            Try
                Try
                    ' A serial number that cannot be converted by CLng throws here too, so parse
                    ' errors also go to ProcessCommError.
                    Sensor.SerialNumber = CLng(txtSerialNumberToWrite.Text)
                Catch ex As Exception
                    If ProcessCommError() Then GoTo Done
                End Try
                Message("Write Serial Number Done")
            Catch ex As Exception
                Message("Write Serial Number Failure")
            End Try
Done:
            ' The wait form is disposed and both serial buttons are re-enabled on every path that
            ' started inside the factory branch.
            frm.Dispose()
            btnWriteSerialNumber.Enabled = True
            btnReadSerialNumber.Enabled = True
        End If
    End Sub
    Private Sub btnReadSerialNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReadSerialNumber.Click
        btnReadSerialNumber.Enabled = False
        Try
            txtSerialNumberReadBack.Text = CStr(Sensor.SerialNumber)
            Message("Read Serial Number Done")
        Catch ex As Exception
            If ProcessCommError() Then GoTo Done
            Message("Read Serial Number Failure")
        End Try
Done:
        btnReadSerialNumber.Enabled = True
    End Sub
    ''' <summary>
    ''' Selecting the newest item keeps the list scrolled to the end. Refresh repaints it at once,
    ''' so messages appear during long operations in the same handler.
    ''' </summary>
    Public Sub Message(ByVal NewMessage As String)
        lstMessages.Items.Add(NewMessage)
        lstMessages.SelectedIndex = lstMessages.Items.Count - 1
        lstMessages.Refresh()
    End Sub
    Private Sub btnGetRangeAndTemp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetRangeAndTemp.Click
        Dim result As Integer
        btnGetRangeAndTemp.Enabled = False
        Try
            ' When the sensor uses a preset temperature, the user may switch it to the internal
            ' sensor (0) before reading. The settings panel is then rebuilt to show the change.
            If Sensor.PresetTemperatureEnable = 1 Then
                result = MsgBox("Preset Temperature is enabled. Would you like to switch to internal temperature?", _
                                MsgBoxStyle.YesNo, _
                                "Temperature Source Warning")
                If result = MsgBoxResult.Yes Then
                    Sensor.PresetTemperatureEnable = 0
                    CreateAndPopulateSettingsPanel()
                End If
            End If
        Catch ex As Exception
            If ProcessCommError() Then GoTo Done
        End Try
        ' If ProcessCommError reported the error as handled, the reading is skipped.
        GetRangeAndTemperature()
Done:
        btnGetRangeAndTemp.Enabled = True
        ' The range and temperature cal groups become usable once a reading has been attempted.
        gbRange.Enabled = True
        gbTemperature.Enabled = True
    End Sub

    Private Sub btnIncreaseRange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIncreaseRange.Click
        btnIncreaseRange.Enabled = False
        ' Showing the new text at once needs the Refresh on the next line, because ChangeRange
        ' blocks the UI thread.
        txtRange.Text = ""      'Clear out text box because it may be that there is no return value and should show nothing
        txtRange.Refresh()
        Try
            If ChangeRange(CInt(txtDeltaRangeCalVal.Text)) Then
                Message("Increase Range Done")
            Else
                Message("Increase Range Failure")
            End If
        Catch ex As Exception
            Message("Increase Range Failure")
        End Try
        btnIncreaseRange.Enabled = True
    End Sub

    Private Sub btnDecreaseRange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDecreaseRange.Click
        btnDecreaseRange.Enabled = False
        txtRange.Text = ""      'Clear out text box because it may be that there is no return value and should show nothing
        txtRange.Refresh()
        Try
            If ChangeRange(0 - CInt(txtDeltaRangeCalVal.Text)) Then
                Message("Decrease Range Done")
            Else
                Message("Decrease Range Failure")
            End If
        Catch ex As Exception
            Message("Decrease Range Failure")
        End Try
        btnDecreaseRange.Enabled = True
    End Sub
    ''' <summary>
    ''' Adds a signed delta to the sensor's range cal and accepts the result only within the
    ''' sensor's RangeCalMin and RangeCalMax. For example, a cal of 100 with a delta of -5 gives 95,
    ''' which is then checked against the minimum. It returns True after writing and taking a fresh
    ''' reading. Out-of-range results, handled communication errors and non-factory builds all reach
    ''' Done, where the function returns the default False.
    ''' </summary>
    Private Function ChangeRange(ByVal value As Integer) As Boolean
        Dim temp As Integer
        If FactoryVersion Then
            Try
                temp = Sensor.RangeCal + value
                If temp < Sensor.RangeCalMin Then
                    Message("Range Cal value must be >= " & CStr(Sensor.RangeCalMin))
                    Message("New Cal not implemented")
                    GoTo Done
                End If
                If temp > Sensor.RangeCalMax Then
                    Message("Range Cal value must be <= " & CStr(Sensor.RangeCalMax))
                    Message("New Cal not implemented")
                    GoTo Done
                End If
                Sensor.RangeCal = temp
                lblRangeCalValue.Text = Sensor.RangeCal.ToString
            Catch ex As Exception
                If ProcessCommError() Then GoTo Done       ' gets an DeviceSentAnErrorCharacter error

            End Try
            GetRangeAndTemperature()
            Return True
        End If
Done:
    End Function
    Private Sub btnRefreshSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshSettings.Click
        ' Rereading the settings is left entirely to RefreshSettings.
        RefreshSettings()
    End Sub
End Class
