Imports System.IO

Partial Public Class frmM3Sensor
    Inherits System.Windows.Forms.Form

    Public Sub RefreshSettings()
        'Refreshes the values in all comboboxes and textboxes, after a download.
        Dim WaitForm As New frmPleaseWait
        Dim CommFailed As Boolean = False
        Me.btnEditSettings.Enabled = False
        Me.btnRefreshSettings.Enabled = False
        WaitForm.lblBusyMessage.Text = "Please Wait . . . Reading Sensor Settings"
        WaitForm.Show()
        Try
            Sensor.GetModelInfoAndFWVersion()
            Sensor.EepromToArray()
        Catch ex As Exception
            If ProcessCommError() Then
                CommFailed = True
            End If
        End Try
        ' When communication fails, btnEditSettings and btnRefreshSettings remain disabled.
        If Not CommFailed Then
            CreateAndPopulateSettingsPanel()
            ' WaitForm is disposed only on success. The Close below runs on both paths.
            WaitForm.Dispose()
            Me.btnEditSettings.Enabled = True
            Me.btnRefreshSettings.Enabled = True
            Try
                Me.Text = Me.Sensor.Model & " Sensor     " & Trim(Sensor.UserDescription) & "    MAC: " & Sensor.MACstring
            Catch ex As Exception
                ProcessCommError()
            End Try
        End If
        Try
            ' After the Dispose above, Close can throw. The empty Catch covers that case.
            WaitForm.Close()
        Catch ex As Exception
            'this form was already closed
        End Try
    End Sub

    'Sample use button for testing.
    Private Sub btnSendCommand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendCommand.Click
        'disable the button (control within this Try block) while we send command and process response
        Dim FreqByte1 As Byte
        Dim ClockRate As Double
        Dim TestPeriod As Integer
        Dim GainByte As Byte
        Dim SampleRate As Integer
        Dim ResultByte() As Byte

        btnSendCommand.Enabled = False
        lblFailMessage.Visible = False
        lblMaxPeakDet.Text = ""
        lblRing.Text = ""
        lblTemp.Text = ""
        Me.Refresh()

        ' SampleRate is in ksamples/sec and is the divisor for the ring-down time below.
        If Sensor.ModelFreq = 50 Then
            SampleRate = 500   'ksamples/sec
        Else
            SampleRate = 2000  '2 * Sensor.ModelFreq
        End If

        If cbFrequency.Visible Then
            Try
                If Sensor.ModelFreq = 150 Then
                    ' With SelectedIndex -1 (nothing chosen) this gives 33 for the 150 model and
                    ' 49 for the 95 model.
                    FreqByte1 = CByte(32 - cbFrequency.SelectedIndex)  'needs to be less than 64 for coordination with GPS time sync pulse width
                ElseIf Sensor.ModelFreq = 95 Then
                    FreqByte1 = CByte(48 - cbFrequency.SelectedIndex)  'needs to be less than 64
                ElseIf Sensor.ModelFreq = 50 Then
                    If cbFrequency.SelectedIndex = 0 Then
                        FreqByte1 = 80 'this product uses more than 255 timer counts for this period (1/2 of the wavelength time). 
                    Else
                        FreqByte1 = 36 'this product uses 70 timer counts to generate a full wavelength - correct for 02/2013 (should be 71 but data shows 70 for toneburst)
                    End If
                End If
            Catch ex As Exception
                If ProcessCommError() Then
                    Exit Sub
                End If
            End Try
        End If

        Try
            'check that this is a valid frequency and assign byte components for frequency, clock prescaler (test period), and clock timer value.
            'ClockRate = SystemClockFreq / (preScaler * timerValue)
            ClockRate = CDbl(Me.txtFrequency.Text)     'MUST be in Hz
            ' Converts the frequency in Hz to a timer period on a 4 MHz count. For example, 40000
            ' Hz gives 100 and 4000000 Hz gives 1. Only the low 8 bits go into FreqByte1, so 10000
            ' Hz (period 400) is sent as 144. This value replaces any FreqByte1 set from
            ' cbFrequency above.
            TestPeriod = CInt(4000000 / ClockRate)
            FreqByte1 = CByte(TestPeriod And 255)
        Catch ex As Exception
            MsgBox(Err.Description, MsgBoxStyle.OkOnly, "Exception")
            btnSendCommand.Enabled = True
            Exit Sub
        End Try

        GainByte = CByte(Me.cbGain.SelectedIndex)
        Try
            ResultByte = Sensor.TestUltrasonics(CByte(Me.txtPings.Text), CByte(Me.txtThresholdIndex.Text), FreqByte1, CByte(Me.txtTransmitCycles.Text), GainByte, CInt(txtPkDetWindowStart.Text), CInt(txtPkDetWindowEnd.Text))
            ' Bytes 4 to 7 of the reply are read, so a reply shorter than 8 bytes throws and is
            ' handled by the Catch below.
            Me.lblTemp.Text = Str(ResultByte(4))
            ' Raw temperature byte to degrees C. For example, 128 * 0.587085 - 50 = 25.1. The full
            ' byte range 0 to 255 covers -50.0 to 99.7.
            Me.lblTemp2.Text = Format(ResultByte(4) * 0.587085 - 50, "##.0 Deg. C")
            ' Ring-down is a 16-bit little-endian sample count divided by SampleRate in
            ' ksamples/sec, which gives milliseconds. For example, 1000 samples at 2000 gives
            ' 0.500.
            Me.lblRing.Text = Format((ResultByte(5) + 256 * ResultByte(6)) / SampleRate, "##.000")
            Me.lblMaxPeakDet.Text = Str(ResultByte(7))
            ' Peak byte scaled to a 0 to 3 V range. 255 gives 3.00 and 128 gives 1.51.
            Me.lblMaxPeakDet2.Text = Format(ResultByte(7) * 3 / 255, "#.00") & " Volts"
        Catch ex As Exception
            If ProcessCommError() Then
                Exit Sub
            Else
                'failed to get a response or did not properly reboot to bootloader, etc.
                Me.lblFailMessage.Visible = True
            End If
        End Try

        btnSendCommand.Enabled = True
    End Sub

    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        Dim bytArray As Byte()   'byte array passed to Read function
        Dim spl() As String
        Dim n As Byte
        Dim i As Integer
        Dim j As Integer
        ' 80 bytes hold the 8 MAC bytes, up to 71 message bytes and 1 checksum byte.
        Dim bytArrayOut(79) As Byte 'initialized to all zeros
        Dim MacBytes(7) As Byte
        Dim ResponseTimeSet As Boolean
        Dim ManualBytes As String
        Dim Word As String
        Dim ResponseTimer As New Stopwatch

        Me.lstBytesSent.Items.Clear()
        Me.lstBytesBack.Items.Clear()
        ' Drops stale bytes so that only the reply to this message is listed.
        M3Communication.SerialPort.DiscardInBuffer()


        'First put the physical (subnet) 8 byte address in as the first 8 bytes to send.
        MacBytes = Sensor.MACbytes
        ' The MAC prefix is not included in the checksum. Only the typed bytes are summed.
        For j = 0 To 7
            bytArrayOut(j) = MacBytes(j)
        Next j

        ManualBytes = txtManualBytesOut.Text   'take contents of this textbox, store, parse and send.

        ' Tokens must be single-space separated values from 0 to 255. Any other token makes CByte
        ' throw, and the error is shown with nothing sent.
        Try
            spl = ManualBytes.Split(" "c)    'array containing bytes as text characters (each array element is a byte)
            i = 0                            'initialize byte array element of message to send
            For j = 0 To spl.GetUpperBound(0)
                n = CByte(spl(j))            'Convert from text characters to a byte
                bytArrayOut(j + 8) = n       'bytArrayOut contains both the 8 byte subnet address as well as the actual message in decimal byte format.
                i = i + n                    'keeping a sum of all the bytes in the message for a local CHECKSUM
            Next j

            'mask off any bits higher than bit 7
            i = i And 255

            'Now we jave the sum of all the bytes in the message. If greater than 255, we need the low 8 bits.
            bytArrayOut(spl.GetUpperBound(0) + 9) = CByte(i)
        Catch ex As Exception
            MsgBox(Err.Description, MsgBoxStyle.OkOnly, "Exception")
            Exit Sub
        End Try
        For j = 0 To spl.GetUpperBound(0) + 9
            Me.lstBytesSent.Items.Add(CStr(bytArrayOut(j)))   'list out all bytes to send in the dialog "conversation" box
        Next j

        ResponseTimer.StopTimer()
        ' Starts at -1 so the first received byte is numbered 0.
        j = -1  'Add one in the loop preceding the serialport.write
        ' Length is 8 MAC bytes + message bytes + 1 checksum byte. For a 7-byte message,
        ' GetUpperBound is 6, so 16 bytes are sent.
        M3Communication.SerialPort.Write(bytArrayOut, 0, spl.GetUpperBound(0) + 10)  'Put the data out on the serial port.

        ResponseTimer.StartTimer()
        StopWaiting = False
        Me.btnSend.Visible = False
        Me.btnStopWaiting.Visible = True
        Me.TabControl1.Refresh()       'needed to show the abort button

        ResponseTimeSet = False
        ' Polls until btnStopWaiting sets StopWaiting. DoEvents is what lets that click, and any
        ' repaint, run while this loop spins.
        Do
            Application.DoEvents()
            If M3Communication.SerialPort.BytesToRead > 0 Then
                If Not ResponseTimeSet Then
                    ' Response time is taken only at the first received byte.
                    Me.txtResponseTime.Text = CStr(ResponseTimer.ElapsedTime)
                    ResponseTimeSet = True
                End If
                j = j + 1  'literally just a counter to show which byte #(the far left in the list box.) Could have used j as a counter, but is different from the value read.
                i = j
                Try
                    ' The offset only shifts the displayed byte number. A non-numeric offset
                    ' leaves the plain count.
                    i = i + CInt(Me.txtOffset.Text)  'For all logcial and checksum operations, the offset can be added.
                Catch ex As Exception
                    'We don't care.
                End Try
                Word = CStr(M3Communication.SerialPort.ReadByte())
                Me.lstBytesBack.Items.Add(i.ToString & " " & Word)
            End If
        Loop Until StopWaiting

        ResponseTimer = Nothing    'Clear reference to the object
    End Sub

    Private Sub btnStopWaiting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStopWaiting.Click
        StopWaiting = True
        Me.btnSend.Visible = True
        Me.btnStopWaiting.Visible = False
    End Sub

    Private Sub btnBoot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBoot.Click
        Me.btnBoot.Enabled = False
        Try
            Sensor.Boot()
        Catch ex As Exception
            MsgBox(Err.Description, MsgBoxStyle.OkOnly, "Boot Error")
        End Try

        Try
            ' Reloads the EEPROM array after the boot attempt, even when Boot raised an error.
            Sensor.EepromToArray()
        Catch ex As Exception
            ProcessCommError()
        End Try

        Me.btnBoot.Enabled = True
    End Sub

    Private Sub btnAbort1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort1.Click
        M3Communication.AbortComm = True
        Me.btnAbort1.Visible = False
    End Sub

    Private Sub lblDataCollectionIntervalCal_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDataCollectionIntervalCal.Click

    End Sub

    Private Sub cbFrequency_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbFrequency.SelectedIndexChanged
        ' FreqVsTemperature must hold one entry per cbFrequency item, in the same order.
        lblTemperatures.Text = FreqVsTemperature(cbFrequency.SelectedIndex) & " Deg. C"
    End Sub
    Private Sub cbFirmware_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbFirmware.SelectedIndexChanged
        'if the selected file is the last item (e.g. it has an index of .count-1), open a file 
        'dialog to let the user navigate to the new file to add. Add new name to list and set the
        'selectedIndex to this new file, causing all other values to be written
        If cbFirmware.SelectedIndex = BrowseIndex Then
            Dim OpenFileDialog1 As New OpenFileDialog
            OpenFileDialog1.InitialDirectory = "c:\"
            OpenFileDialog1.Filter = "Firmware files (*.bin)|*.bin|All files (*.*)|*.*"
            OpenFileDialog1.FilterIndex = 1
            OpenFileDialog1.RestoreDirectory = True

            If OpenFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                'Save the path to the new image file to the cbFirmware combobox
                cbFirmware.Items.Add(OpenFileDialog1.FileName)
                ' Setting SelectedIndex raises this handler again. It only reopens the dialog if
                ' the new index equals BrowseIndex.
                cbFirmware.SelectedIndex = cbFirmware.Items.Count - 1   'last item in the list
            Else
                cbFirmware.SelectedIndex = 0
            End If
        End If
    End Sub

    Private Sub btnRadioAwake2Min_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRadioAwake2Min.Click
        Me.txtManualBytesOut.Text = "1 251 8 104 120 44 1"
        ' The bytes pass through btnSend_Click, so the MAC prefix and checksum are added there.
        ' This call does not return until btnStopWaiting is pressed.
        btnSend_Click(sender, e)
    End Sub

    Private Sub btnSerialize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSerialize.Click
        Routines.XmlSerialize(Me.Sensor, "C:\MySerializedSensorData")
    End Sub

    Private Sub SaveSensorToFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveSensorToFileToolStripMenuItem.Click
        Dim SaveFileDialog1 As New SaveFileDialog
        Dim SaveSensorInitialDir As String = ""

        SaveFileDialog1.InitialDirectory = "c:\"
        If My.Settings.SaveSensorInitialDirectory <> "" Then
            SaveFileDialog1.InitialDirectory = My.Settings.SaveSensorInitialDirectory
        End If
        SaveFileDialog1.Filter = "M3 Sensor files (*.M3)|*.M3|All files (*.*)|*.*"
        SaveFileDialog1.FilterIndex = 1
        SaveFileDialog1.RestoreDirectory = True
        SaveFileDialog1.OverwritePrompt = True

        If SaveFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            My.Settings.SaveSensorInitialDirectory = System.IO.Path.GetDirectoryName(SaveFileDialog1.FileName)
            My.Settings.Save()
            Routines.XmlSerialize(Me.Sensor, SaveFileDialog1.FileName)
        End If
    End Sub

    Private Sub txtFrequency_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFrequency.LostFocus
        'update UserTestFreq, then set actual frequency value based on possibly translated test frequency based on 50% duty cycle checkbox value.
        Try
            UserTestFreq = CInt(Me.txtFrequency.Text)
        Catch ex As Exception
            MsgBox(Err.Description, MsgBoxStyle.OkOnly, "Exception")
            Exit Sub
        End Try
        GetNearestTestFreq()
    End Sub

    Private Sub chk50PctDC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk50PctDC.CheckedChanged
        If chk50PctDC.Checked Then
            GetNearestTestFreq()
        Else
            ' Unchecking restores the value the user typed before snapping again, so toggling the
            ' box does not compound rounding.
            txtFrequency.Text = UserTestFreq.ToString
            GetNearestTestFreq()
        End If
    End Sub
    Private Sub GetNearestTestFreq()
        Dim ClockRate As Double
        Dim TestPeriod As Integer
        Dim NearestFreq As Integer
        Dim TestFreq As Integer


        Try
            ' The following model checks should be updated to new sensor models
            If Sensor.ModelFreq = 50 Then
                ClockRate = CDbl(Me.txtFrequency.Text)     'MUST be in Hz
                txtFrequency.SuspendLayout()
                ' 80555.5 is the midpoint of 50000 and 111111, so the entry snaps to whichever of
                ' the two is closer.
                If ClockRate < 80555.5 Then
                    txtFrequency.Text = "50000"
                Else
                    txtFrequency.Text = "111111"
                End If
                txtFrequency.ResumeLayout()
                Exit Sub
            Else
                'all other sensors 
                ClockRate = CDbl(Me.txtFrequency.Text)     'MUST be in Hz
                TestPeriod = CInt(4000000 / ClockRate)
                ' Clamping the period to 13 to 200 limits the result to 20000 to 307692 Hz.
                If TestPeriod < 13 Then TestPeriod = 13
                If TestPeriod > 200 Then TestPeriod = 200
                If chk50PctDC.Checked Then
                    ' For 50% duty cycle the period is forced even by clearing bit 0. 13 becomes
                    ' 12, which is then raised to 14. For example, 42000 Hz gives period 95, which
                    ' becomes 94, so 42553 Hz is shown.
                    TestPeriod = TestPeriod And 254
                    If TestPeriod = 12 Then TestPeriod = 14
                End If
                ' The displayed value is the frequency actually reachable with the chosen period.
                ' For example, 41000 Hz gives period 98, so 40816 Hz is shown.
                NearestFreq = CInt(4000000 / TestPeriod)
                txtFrequency.SuspendLayout()
                txtFrequency.Text = NearestFreq.ToString
                txtFrequency.ResumeLayout()
            End If
        Catch ex As Exception
            MsgBox(Err.Description, MsgBoxStyle.OkOnly, "Exception")
            Exit Sub
        End Try
    End Sub


    Private Sub btnWaveformToFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWaveformToFile.Click
        Dim FileSaveDialog As New SaveFileDialog
        Dim Filename As String
        Dim myFileStream As StreamWriter

        If Sensor.WaveformData Is Nothing Then
            MsgBox("There is no waveform data to store - collect data first!", MsgBoxStyle.OkOnly, "Missing Data")
            Exit Sub
        End If

        ' An upper bound below 1 means zero or one sample, and both are rejected.
        If Sensor.WaveformData.GetUpperBound(0) < 1 Then
            MsgBox("There is no waveform data to store - collect data first!", MsgBoxStyle.OkOnly, "Missing Data")
            Exit Sub
        End If

        FileSaveDialog.InitialDirectory = "c:\"
        FileSaveDialog.RestoreDirectory = True

        If FileSaveDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Filename = FileSaveDialog.FileName
            'Create a new StreamWriter object
            myFileStream = New StreamWriter(Filename)
            Try
                'Write out Time and Waveform
                Dim j As Integer
                Dim tempstring As String
                For j = 0 To Sensor.WaveformData.GetUpperBound(0)
                    'format of first column is 4 digits
                    tempstring = "0000" & j.ToString
                    tempstring = Mid(tempstring, Len(tempstring) - 3, 4)
                    myFileStream.WriteLine(tempstring & "  " & CStr(Sensor.WaveformData(j)))
                Next
            Catch kk As Exception
                ' A write error is reported and ends the export. Finally still flushes and disposes the
                ' writer.
                MsgBox(kk.Message, MsgBoxStyle.OkOnly, "File Write Error")
                Exit Sub
            Finally
                myFileStream.Flush()
                myFileStream.Dispose()
            End Try
        End If
    End Sub

    Private Sub cbZoom_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboZoom.SelectedIndexChanged
        'Change Zoom property, then call Drawwaveform
        Try
            ' A non-numeric zoom text leaves the previous Zoom in place, but the waveform is still
            ' redrawn.
            Sensor.WaveformChart.Zoom = CSng(cboZoom.Text)
        Catch ex As Exception
            'we don't care
        End Try
        DrawWaveform()
    End Sub

    Private Sub btnShowEEPROM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowEEPROM1024.Click
        ' Re-reads the EEPROM into the sensor's array before the viewer opens.
        RefreshSettings()
        Dim NewForm As New frmEEPROM
        frmEEPROM.Sensor = Sensor
        NewForm.BytesToShow = 1024
        NewForm.Show()
    End Sub

    Private Sub btnShowEEPROM128_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowEEPROM128.Click
        RefreshSettings()
        Dim NewForm As New frmEEPROM
        frmEEPROM.Sensor = Sensor
        NewForm.BytesToShow = 128
        NewForm.Show()
    End Sub

    Private Sub TabFactory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabFactory.Click

    End Sub

    Private Sub btnKeepXbeeAwake_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeepXbeeAwake.Click
        Dim ResultBytes() As Byte

        Try
            Me.lblCommandResult.Text = ""              'clear any previous result
            ResultBytes = Sensor.KeepXBeeAwake(120, 300)
            ' &H6 is the ASCII ACK byte. A reply shorter than 3 bytes throws and is reported as a
            ' failure.
            If ResultBytes(2) = &H6 Then
                Me.lblCommandResult.Text = "RADIO AWAKE ACKNOWLEDGE"
            Else
                Me.lblCommandResult.Text = "Radio Awake message failed"
            End If


        Catch ex As Exception
            Me.lblCommandResult.Text = "Radio Awake message failed"
        End Try
    End Sub

    Private Sub btnWriteEE1Byte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWriteEE1Byte.Click
        Sensor.WriteEE1Byte(Me.txtWriteEEadr.Text, Me.txtWriteEEdata.Text)
    End Sub

    Private Sub btnWriteEE2Bytes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWriteEE2Bytes.Click
        Sensor.WriteEE2Bytes(Me.txtWriteEEadr.Text, Me.txtWriteEEdata.Text)
    End Sub

    'Save the window position/size to document settings so that next time this document is opened, it is displayed in the same way.
    Structure SensorFormInfo
        Public FormName As String 'Form class name, could be used to instantiate new form in calling program.
        Public WindowState As System.Windows.Forms.FormWindowState
        Public Top As Integer
        Public Left As Integer
        Public Height As Integer
        Public Width As Integer
        Public MAC As String            'Only used for Sensor form documents
        Public FilePath As String       'Only used for Sensor form documents
        Public SelectedTab As System.Windows.Forms.TabPage
    End Structure

    Public Delegate Sub SensorFormDeselectingEventHandler(ByVal MAC As String)
End Class
