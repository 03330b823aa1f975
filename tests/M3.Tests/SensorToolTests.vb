''' <summary>
''' The sensor window's Waveform, Program Sensor Firmware and Factory tabs, frmEEPROM and the
''' factory window frmFactory, driven through their own buttons against the sensor stand-in.
''' </summary>
<Collection("serial")>
Public Class SensorToolTests
    Implements IDisposable

    Private Const MAC6 As String = "00:13:A2:00:40:4B:AE:E6"
    Private Const MAC8 As String = "00:13:A2:00:40:4B:AE:E8"

    Public Sub New()
        GeneralData.FactoryVersion = True
        M3Communication.TimeOut = 1000 : M3Communication.MaxTries = 2 : M3Communication.CommTimerInterval = 20
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        GeneralData.FactoryVersion = False
        For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
            If TypeOf F Is frmM3Sensor OrElse TypeOf F Is frmEEPROM OrElse TypeOf F Is frmPleaseWait Then F.Dispose()
        Next
    End Sub

    ''' <summary>Runs Act once on the first open form titled Title (modal dialogs included).</summary>
    Private Shared Sub OnForm(ByVal Title As String, ByVal Act As Action(Of Form))
        Dim T As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler T.Tick, Sub()
                               For Each F As Form In Application.OpenForms
                                   If F.Text = Title AndAlso F.Visible Then
                                       T.Stop()
                                       Act(F)
                                       Return
                                   End If
                               Next
                           End Sub
        T.Start()
    End Sub

    ''' <summary>A sensor found on line and its window shown, as checking it in the sensor list does.</summary>
    Private Shared Function OpenWindow(ByVal MAC As String) As frmM3Sensor
        Dim Sensor As New M3Sensor(MAC)
        Dim F As frmM3Sensor = Sensor.SensorForm
        F.Show()
        Application.DoEvents()
        Return F
    End Function

    Private Shared Function Eeprom(ByVal Sensor As M3Sensor, ByVal Address As Integer, ByVal Count As Byte) As Byte()
        Return Sensor.ReadEeprom(Address, Count).Skip(7).Take(Count).ToArray()
    End Function

    ' Acquire Waveform fetches 28 blocks and draws them; Zoom narrows the chart; Abort
    ' stops an acquisition and blanks what came in.
    <Fact>
    Public Sub WaveformAcquiredDrawnZoomedAndAborted()
        Using S As New SimulatedSensors("0013A200404BAEE6:51")
            Dim F As frmM3Sensor = OpenWindow(MAC6)
            F.TabControl1.SelectedTab = F.tabWaveform
            Dim Sensor As M3Sensor = F.Sensor
            F.btnRefreshChart.PerformClick()
            Dim Data() As Byte = Sensor.WaveformData
            Assert.Equal(1664, Data.Length)
            ' the target at 20 in: an echo well above the quiet line in the middle of the record
            Assert.True(Data.Skip(100).Take(300).Max() > Data.Skip(1000).Max() + 40)
            Assert.Contains(Sensor.WaveformChart, F.tabWaveform.Controls.Cast(Of Control))
            Application.DoEvents()
            Dim FullScale As Double = Sensor.WaveformChart.XMax
            Assert.InRange(FullScale, 250, 320)        ' about 41 ms of sound at 22 C

            F.cboZoom.SelectedIndex = 1                 ' zoom 2
            Application.DoEvents()
            Assert.Equal(2.0F, Sensor.WaveformChart.Zoom)
            Assert.Equal(FullScale / 2, Sensor.WaveformChart.XMax, 3)

            ClickThenLater(F.btnRefreshChart, F.btnAbort1, 500)
            Assert.False(M3Communication.AbortComm)
            Assert.True(Sensor.WaveformData.All(Function(b) b = 0))
            Assert.True(F.btnRefreshChart.Enabled)
        End Using
    End Sub

    ''' <summary>Clicks First and, Ms ms into its work, Later (Abort, Stop Waiting).</summary>
    Private Shared Sub ClickThenLater(ByVal First As Button, ByVal Later As Button, ByVal Ms As Integer)
        Dim T As New Windows.Forms.Timer With {.Interval = Ms}
        AddHandler T.Tick, Sub()
                               T.Stop()
                               Later.PerformClick()
                           End Sub
        T.Start()
        First.PerformClick()
    End Sub

    ' Abort during a 1-cycle acquisition (which reads the high EEPROM after the blocks),
    ' in the blocks or in that read, stops it the same way: chart blanked, nothing raised while
    ' the chart is drawn.
    <Fact>
    Public Sub WaveformAbortedDuringOneCycleAcquisition()
        Using S As New SimulatedSensors("0013A200404BAEE6:51")
            Dim F As frmM3Sensor = OpenWindow(MAC6)
            F.TabControl1.SelectedTab = F.tabWaveform
            F.cboWaveformCycles.SelectedItem = "1"
            Dim Errors As New List(Of Exception)
            Dim Handler As Threading.ThreadExceptionEventHandler = Sub(o, e) Errors.Add(e.Exception)
            AddHandler Application.ThreadException, Handler    ' where the program's own handler sees it
            Try
                ClickThenLater(F.btnRefreshChart, F.btnAbort1, 500)
                Application.DoEvents()
                F.btnRefreshChart.PerformClick()
                M3Communication.AbortComm = True            ' Abort lands in the high EEPROM read,
                F.DrawWaveform()                            ' then the chart is drawn, as there
                Application.DoEvents()
            Finally
                RemoveHandler Application.ThreadException, Handler
            End Try
            Assert.Empty(Errors)
            Assert.False(M3Communication.AbortComm)
            Assert.True(F.Sensor.WaveformData.All(Function(b) b = 0))
        End Using
    End Sub

    ' A bundled image and a *.bin file whose name holds no version (frmWhatVersionFW)
    ' programmed after the confirmation; Keep Radio Awake acknowledged.
    <Fact>
    Public Sub FirmwareBundledAndFileProgrammedRadioKeptAwake()
        Using S As New SimulatedSensors("0013A200404BAEE6:51")
            Dim F As frmM3Sensor = OpenWindow(MAC6)
            F.TabControl1.SelectedTab = F.tabProgramming
            Assert.Equal("M3-95V32-10.bin", F.cbFirmware.SelectedItem)
            OnForm("Program Sensor Verification", Sub(D) ClickButton(D, "Yes"))
            F.btnProgramFirmware.PerformClick()
            Assert.Equal("SUCCESS", F.lblSuccessOrFailure.Text)
            Assert.True(F.Sensor.FirmwareExists)

            Dim Path As String = IO.Path.Combine(IO.Path.GetTempPath(), "custom-image.bin")
            IO.File.WriteAllBytes(Path, Enumerable.Repeat(CByte(7), 100).ToArray())
            F.cbFirmware.Items.Add(Path)                ' as Browse . . . adds the chosen file
            F.cbFirmware.SelectedIndex = F.cbFirmware.Items.Count - 1
            F.lblSuccessOrFailure.Text = ""
            OnForm("Version Inquiry", Sub(D)
                                          CType(D, frmWhatVersionFW).rbVerGT28.Checked = True
                                          OnForm("Program Sensor Verification", Sub(D2) ClickButton(D2, "Yes"))
                                          CType(D, frmWhatVersionFW).btnContinue.PerformClick()
                                      End Sub)
            F.btnProgramFirmware.PerformClick()
            Assert.Equal(3, F.FWverFromUser)
            Assert.Equal("SUCCESS", F.lblSuccessOrFailure.Text)

            F.btnKeepXbeeAwake.PerformClick()
            Assert.Equal("RADIO AWAKE ACKNOWLEDGE", F.lblCommandResult.Text)
        End Using
    End Sub

    ' Firmware 28 runs on bootloader 2; V32 needs bootloader 3, loaded first on Yes.
    <Fact>
    Public Sub BootloaderUpgradedBeforeNewerFirmware()
        Using S As New SimulatedSensors("0013A200404BAEE6:51:28")
            Dim F As frmM3Sensor = OpenWindow(MAC6)
            F.TabControl1.SelectedTab = F.tabProgramming
            OnForm("Programming Confirmation", Sub(D) ClickButton(D, "Yes"))
            F.btnProgramFirmware.PerformClick()
            Assert.Equal("SUCCESS", F.lblSuccessOrFailure.Text)
            Assert.Equal(3, F.Sensor.BootloaderVersion)
            Assert.True(F.Sensor.FirmwareExists)
        End Using
    End Sub

    ' Firmware older than the sensor's bootloader 2 serves is refused before anything
    ' is sent; the version comes from the "V##" in the file name.
    <Fact>
    Public Sub FirmwareForOlderBootloaderRefused()
        Using S As New SimulatedSensors("0013A200404BAEE6:51:28")
            Dim F As frmM3Sensor = OpenWindow(MAC6)
            F.TabControl1.SelectedTab = F.tabProgramming
            Dim Path As String = IO.Path.Combine(IO.Path.GetTempPath(), "M3-95V20-5.bin")
            IO.File.WriteAllBytes(Path, New Byte() {1, 2, 3})
            F.cbFirmware.Items.Add(Path)
            F.cbFirmware.SelectedIndex = F.cbFirmware.Items.Count - 1
            Dim Refused As Boolean = False
            OnForm("Programming Message", Sub(D)
                                              Refused = True
                                              ClickButton(D, "OK")
                                          End Sub)
            F.btnProgramFirmware.PerformClick()
            Assert.True(Refused)
            Assert.False(F.lblSuccessOrFailure.Visible)
            Assert.True(F.btnProgramFirmware.Enabled)
            F.Sensor.GetModelInfoAndFWVersion()         ' firmware 28 still runs
            Assert.Equal(28, F.Sensor.MainFWVersion)
        End Using
    End Sub

    ' A sensor that only runs its bootloader opens on the programming tab alone and
    ' gets firmware from there.
    <Fact>
    Public Sub SensorWithoutFirmwareFoundAndProgrammed()
        Using S As New SimulatedSensors("0013A200404BAEE8:boot")
            Dim F As frmM3Sensor = OpenWindow(MAC8)
            Assert.False(F.Sensor.FirmwareExists)
            Assert.Equal(3, F.Sensor.BootloaderVersion)
            Assert.True(F.lblNoFirmware.Visible)
            Assert.Equal({F.tabProgramming}, F.TabControl1.TabPages.Cast(Of TabPage).ToArray())
            F.cbFirmware.SelectedIndex = 0              ' the user picks the first bundled image
            OnForm("Program Sensor Verification", Sub(D) ClickButton(D, "Yes"))
            F.btnProgramFirmware.PerformClick()
            Assert.Equal("SUCCESS", F.lblSuccessOrFailure.Text)
            Assert.True(F.Sensor.FirmwareExists)
        End Using
    End Sub

    ' Range and temperature calibration, serial number, watchdog values, test ultrasonics.
    <Fact>
    Public Sub FactoryCalibrationSerialNumberWatchdogAndUltrasonics()
        Using S As New SimulatedSensors("0013A200404BAEE6:51")
            Dim F As frmM3Sensor = OpenWindow(MAC6)
            F.TabControl1.SelectedTab = F.TabFactory
            Dim Sensor As M3Sensor = F.Sensor
            F.btnGetRangeAndTemp.PerformClick()
            Assert.InRange(CDbl(F.txtRange.Text), 19, 21)
            Assert.Equal("-330", F.lblRangeCalValue.Text)

            F.txtDeltaRangeCalVal.Text = "5"
            F.btnIncreaseRange.PerformClick()
            Assert.Equal({CByte(&HBB), CByte(&HFE)}, Eeprom(Sensor, 112, 2))   ' -325
            Assert.Equal("-325", F.lblRangeCalValue.Text)
            F.txtDeltaTempCalVal.Text = "2"
            F.btnDecreaseTemperature.PerformClick()
            Assert.Equal({CByte(3)}, Eeprom(Sensor, 114, 1))
            ' a change past the limit is refused and nothing is written
            F.txtDeltaTempCalVal.Text = "50"
            F.btnIncreaseTemperature.PerformClick()
            Assert.Equal({CByte(3)}, Eeprom(Sensor, 114, 1))
            Assert.Contains("New Cal not implemented", F.lstMessages.Items.Cast(Of String))

            F.txtSerialNumberToWrite.Text = "305419896"  ' &H12345678
            F.btnWriteSerialNumber.PerformClick()
            Assert.Equal(New Byte() {&H78, &H56, &H34, &H12}, Eeprom(Sensor, 115, 4))
            F.btnReadSerialNumber.PerformClick()
            Assert.Equal("305419896", F.txtSerialNumberReadBack.Text)

            F.txtWatchdogSecs.Text = "2.2"
            F.btnSetValues.PerformClick()
            Assert.Equal("15", F.txtDataCollectionIntervalCal.Text)
            Assert.Equal("1676", F.txtHourSleepValue.Text)
            Assert.Equal({CByte(15)}, Eeprom(Sensor, 31, 1))
            Assert.Equal({CByte(1676 And 255), CByte(1676 \ 256)}, Eeprom(Sensor, 119, 2))

            F.btnSendCommand.PerformClick()
            Assert.False(F.lblFailMessage.Visible)
            Assert.InRange(Val(F.lblTemp2.Text), 15, 30)       ' e.g. "21.6 Deg C"
            Assert.True(CDbl(F.lblRing.Text) > 0)
        End Using
    End Sub

    ' EEPROM views, 1- and 2-byte writes, a manual frame, boot.
    <Fact>
    Public Sub FactoryEepromViewsWritesManualFrameAndBoot()
        Using S As New SimulatedSensors("0013A200404BAEE6:51")
            Dim F As frmM3Sensor = OpenWindow(MAC6)
            F.TabControl1.SelectedTab = F.TabFactory
            Dim Sensor As M3Sensor = F.Sensor
            F.txtWriteEEadr.Text = "200" : F.txtWriteEEdata.Text = "-2"
            F.btnWriteEE1Byte.PerformClick()
            F.txtWriteEEadr.Text = "300" : F.txtWriteEEdata.Text = "1000"
            F.btnWriteEE2Bytes.PerformClick()
            Assert.Equal({CByte(254)}, Eeprom(Sensor, 200, 1))
            Assert.Equal({CByte(232), CByte(3)}, Eeprom(Sensor, 300, 2))

            F.btnShowEEPROM1024.PerformClick()
            Dim View As frmEEPROM = Application.OpenForms.OfType(Of frmEEPROM).Last()
            For i As Integer = 1 To 100
                If View.lbEEPROM.Items.Count > 0 Then Exit For
                Application.DoEvents() : Threading.Thread.Sleep(50)
            Next
            Assert.Equal(103, View.lbEEPROM.Items.Count)
            Assert.StartsWith("100: 1 6 255 ", CStr(View.lbEEPROM.Items(10)))   ' UseShortPing, AutoSendRecords
            Assert.StartsWith("200: 254 ", CStr(View.lbEEPROM.Items(20)))
            Assert.StartsWith("300: 232 3 255 ", CStr(View.lbEEPROM.Items(30)))
            Assert.StartsWith("1020: 255 255 255 255", CStr(View.lbEEPROM.Items(102)))

            Dim CommLog As String = IO.Path.GetTempFileName()       ' the program's comm log (MonitorComm)
            M3Communication.M3CommSW = New IO.StreamWriter(CommLog) : M3Communication.MonitorComm = True
            F.btnShowEEPROM128.PerformClick()
            Dim View128 As frmEEPROM = Application.OpenForms.OfType(Of frmEEPROM).Last()
            For i As Integer = 1 To 100
                If View128.lbEEPROM.Items.Count > 0 Then Exit For
                Application.DoEvents() : Threading.Thread.Sleep(50)
            Next
            M3Communication.MonitorComm = False : M3Communication.M3CommSW.Close() : M3Communication.M3CommSW = Nothing
            Assert.Contains(" 8 35 96 0 32 ", IO.File.ReadAllText(CommLog))   ' the last block, 96-127, is read
            Assert.Equal(13, View128.lbEEPROM.Items.Count)
            Assert.StartsWith("100: 1 6 ", CStr(View128.lbEEPROM.Items(10)))

            ' manual frame: misc info; the reply is listed byte by byte until Stop Waiting
            F.txtManualBytesOut.Text = "1 251 5 100"
            ClickThenLater(F.btnSend, F.btnStopWaiting, 700)
            Assert.Equal({"0", "19", "162", "0", "64", "75", "174", "230", "1", "251", "5", "100", "101"},
                         F.lstBytesSent.Items.Cast(Of String).ToArray())
            Assert.Equal(18, F.lstBytesBack.Items.Count)                  ' MAC + 10-byte reply
            Assert.Equal("11 100", F.lstBytesBack.Items(11))
            Assert.Equal("12 51", F.lstBytesBack.Items(12))               ' model code

            F.btnBoot.PerformClick()
            Assert.True(F.btnBoot.Enabled)
            Assert.True(Sensor.Available)
        End Using
    End Sub

    ' Save Waveform to File writes the samples; Serialize writes the sensor as XML.
    <Fact>
    Public Sub FactoryWaveformSavedAndSensorSerialized()
        Using S As New SimulatedSensors("0013A200404BAEE6:51")
            Dim F As frmM3Sensor = OpenWindow(MAC6)
            F.TabControl1.SelectedTab = F.tabWaveform
            F.btnRefreshChart.PerformClick()
            Assert.True(IO.File.Exists("c:\M3\LatestWaveformData.txt"))   ' factory version: kept each time
            F.TabControl1.SelectedTab = F.TabFactory
            Application.DoEvents()

            Dim Path As String = IO.Path.Combine(IO.Path.GetTempPath(), "saved-waveform.txt")
            IO.File.Delete(Path)
            OnForm("Save As", Sub(D) AnswerFileDialog(D, Path))
            F.btnWaveformToFile.PerformClick()
            Dim Lines() As String = IO.File.ReadAllLines(Path)
            Assert.Equal(1664, Lines.Length)
            Assert.Equal("0000  " & F.Sensor.WaveformData(0), Lines(0))
            Assert.Equal("1663  " & F.Sensor.WaveformData(1663), Lines(1663))

            IO.File.Delete("C:\MySerializedSensorData")
            F.btnSerialize.PerformClick()
            Assert.Contains(MAC6, IO.File.ReadAllText("C:\MySerializedSensorData"))
        End Using
    End Sub

    ' The factory window sends a typed frame (checksum added) to a typed MAC and lists
    ' the bytes that come back.
    <Fact>
    Public Sub FactoryWindowSendsRawFrameAndListsReply()
        Using S As New SimulatedSensors("0013A200404BAEE6:51")
            Dim F As M3.frmFactory = M3.My.MyProject.Forms.frmFactory
            F.Show()
            F.cbUseThisMac.Checked = True
            F.txtManualMac.Text = MAC6
            F.txtManualBytesOut.Text = "1 251 8 35 32 0 4"
            ClickThenLater(F.btnSendCommand, F.btnStopWaiting, 700)
            Assert.Equal("75", F.lstBytesSent.Items(15))           ' checksum (1+251+8+35+32+4) And 255
            ' MAC(8) + IDTag, HostID, 12, 35, 32, 0, 4, four bytes of UserDescription (spaces), checksum
            Assert.Equal(20, F.lstBytesBack.Items.Count)
            Assert.Equal("10 12", F.lstBytesBack.Items(10))
            Assert.Equal("15 32", F.lstBytesBack.Items(15))
            Assert.True(F.btnSendCommand.Visible)
            F.Close()
        End Using
    End Sub
End Class
