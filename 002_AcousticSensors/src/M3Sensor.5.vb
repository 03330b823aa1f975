' Builds byte frames for the M3 sensor protocol and exchanges them through
' SendMessageAndGetResponse, covering EEPROM reads and writes, confirmed two-part commands,
' firmware upload, low-power sensitivity presets and calibration properties. In each frame, byte 0
' is the frame length plus 3, byte 1 is the command code, and multi-byte numbers go low byte
' first. Writes through WriteEepromParameter update the cached EEPROM copy that ReadEepromArray
' and the property getters read, but only after the sensor confirms. Two-part commands send their
' second frame only after the first is acknowledged with &HC8 and the echoed code. Bootload also
' sets the shared availability and firmware flags.
Option Explicit On

Imports AcousticSensors.M3Communication

Partial Public Class M3Sensor


#Region "Constants"
#End Region
#Region "Properties"

    '==================================== General properties ==============================================

    'Temp Calibration

    'PS stands for Parameter Structure

#End Region


#Region "Functions"
    ''' <summary>
    ''' Stores a 16-bit value as two bytes, low byte first, through WriteEeprom. Negative values are
    ''' shifted into the unsigned range first, so -1 becomes 65535 and is sent as 255, 255; without
    ''' that, HighByte would return 0 for -1. Any failure, including a rejected write raised by
    ''' WriteEeprom, ends in a message box and is not passed to the caller. Unlike
    ''' WriteEepromParameter, it leaves the cached EEPROM array unchanged.
    ''' </summary>
    Sub WriteEE2Bytes(ByVal EEadr, ByVal EEdata)
        Try : Dim EEdatainteger As Integer = CType(EEdata, Integer)
            If EEdatainteger < 0 Then EEdatainteger = EEdatainteger + 65536
            Dim ByteArray(1) As Byte : ByteArray(0) = LowByte(EEdatainteger) : ByteArray(1) = HighByte(EEdatainteger)
            WriteEeprom(CType(EEadr, Integer), 2, ByteArray)
        Catch ex As System.Exception
            MsgBox("Error writing data to EEPROM")
        End Try
    End Sub

    ''' <summary>
    ''' Sends write command &amp;H19 for BytesToWrite bytes starting at StartAddress and returns the
    ''' reply. Values must hold at least BytesToWrite bytes. A reply with a non-zero byte 5 becomes
    ''' errorValidateEepromWrite, and that error, like any send failure, is raised again, so a
    ''' caller only receives the array after a confirmed write.
    ''' </summary>
    Function WriteEeprom(ByVal StartAddress As Integer, ByVal BytesToWrite As Byte, ByVal Values() As Byte) As Byte()
        'Writes to M3 EEprom via bluetooth

        Dim byteResponse() As Byte = New Byte(6) {}, byteCommand() As Byte = New Byte(BytesToWrite + 4) {}

        ' Writing 2 bytes gives a 7-byte frame, so byte 0 is 10.
        byteCommand(0) = 8 + BytesToWrite : byteCommand(1) = &H19 'Command
        ' Address 300 is sent as 44, 1; addresses above 65535 make the Byte conversion of byte 3
        ' overflow.
        byteCommand(2) = StartAddress And &HFF : byteCommand(3) = StartAddress \ 256
        byteCommand(4) = BytesToWrite
        For index As Integer = 0 To BytesToWrite - 1 : byteCommand(index + 5) = Values(index) : Next index

        Try
            byteResponse = SendMessageAndGetResponse(MACbytes, mbyteIDTag, mbyteHostID, byteCommand, "M3Sensor.WriteEeprom")
            If (byteResponse(5) <> 0) Then ' 05 byte tells us if EEProm write was successful (0 = success)
                Err.Raise(errorValidateEepromWrite, "M3Sensor.WriteEeprom", "Sensor failed to validate write to EEPROM")
            End If
        Catch ex As System.Exception
            ' Re-raising from Err keeps the validation error number and text for the caller
            ' instead of a generic exception.
            Err.Raise(Err.Number, Err.Source, Err.Description)
        Finally
            WriteEeprom = byteResponse
        End Try
    End Function

    ''' <summary>
    ''' Writes one parameter described by X and keeps the cached EEPROM copy in step. Nothing is
    ''' sent when OffLine, or, unless UnconditionalWrite is set, when the new value equals the
    ''' cached one, so repeated setter calls cause no traffic. UserDescription takes a 32-byte text
    ''' path; other values go out as X.ByteCount bytes, low byte first.
    ''' </summary>
    Sub WriteEepromParameter(ByVal X As ParameterStructure, ByVal FWvalue As Object, Optional ByVal UnconditionalWrite As Boolean = False)
        Dim lngValue As Long, strValue As String = "", arrByteValue(X.ByteCount + 4) As Byte, bytResponse() As Byte
        Dim intByte As Integer, intCounter As Integer, arrReversedStr() As Byte
        If OffLine Then Exit Sub

        'Special Case - UserDescription
        If X.Name = "UserDescription" Then
            strValue = FWvalue
            ' Trailing spaces are trimmed on both sides because the stored text is space padded to
            ' 32 bytes.
            If Not UnconditionalWrite AndAlso RTrim(strValue) = RTrim(ParameterValue(UserDescriptionPS)) Then Exit Sub 'no need to write the same data

            'convert it into byte array for eeprom (32 bytes)
            ReDim arrReversedStr(31)
            ' Text is cut or padded to exactly 32 bytes: characters beyond 32 are dropped, missing
            ' ones become spaces, and each character keeps only the low 8 bits of its Asc code.
            For intCounter = 0 To 31
                If intCounter < strValue.Length Then
                    intByte = Asc(strValue.Chars(intCounter))
                    intByte = intByte And 255
                    arrReversedStr(intCounter) = CType(intByte, Byte)
                Else
                    arrReversedStr(intCounter) = AscW(" "c)
                End If
            Next
            WriteEeprom(UserDescriptionPS.Address, 32, arrReversedStr)
            ' The cache is updated only after WriteEeprom returns, which needs a confirmed write.
            For intCounter = 0 To 31 : EEPROM(intCounter + UserDescriptionPS.Address) = arrReversedStr(intCounter) : Next
            Exit Sub
        End If

        ' Numbers, and strings that parse as numbers such as "12", go to lngValue; other strings
        ' go to strValue; any other type shows a message and sends nothing.
        If IsNumeric(FWvalue) Then
            lngValue = FWvalue
        ElseIf TypeOf FWValue Is String Then
            strValue = FWvalue
        Else
            MsgBox("Unexpected data type in WriteEepromParameter", , "Exception Encountered")
            Exit Sub
        End If

        Dim objValue As Object = FWvalue
        If Not UnconditionalWrite Then
            If IsNumeric(FWvalue) Then
                ' The comparison uses the cached value from ReadEepromArray.
                If CType(ReadEepromArray(X), Long) = lngValue Then Exit Sub 'no need to write the same data
            Else
                ' A non-numeric string is compared with the cached UserDescription text whatever
                ' parameter X is.
                If RTrim(strValue) = RTrim(ParameterValue(UserDescriptionPS)) Then Exit Sub 'no need to write the same data
            End If
        End If
        arrByteValue(0) = 8 + X.ByteCount : arrByteValue(1) = &H19 'Command
        arrByteValue(2) = X.Address And 255
        arrByteValue(3) = X.Address \ 256
        arrByteValue(4) = X.ByteCount
        ' With ByteCount 2, 1000 is sent as 232 then 3; bytes beyond ByteCount are dropped, so
        ' 70000 in 2 bytes is sent as 112, 17.
        For intCounter = 1 To X.ByteCount
            arrByteValue(intCounter + 4) = lngValue And 255
            lngValue = lngValue \ 256
        Next
        Try
            bytResponse = SendMessageAndGetResponse(MACbytes, mbyteIDTag, mbyteHostID, arrByteValue, "M3Sensor.WriteEepromParameter")
            If (bytResponse(5) <> 0) Then ' 05 byte tells us if EEProm write was successful (0 = success)
                Err.Raise(errorWriteValidation, "M3Sensor.WriteEepromParameter", X.NameUserFriendly & " - Write to sensor memory failed to validate")
            End If
            ' The cache is changed only after the reply passes the byte 5 check.
            ValueToEepromArray(X, CLng(objValue))
        Catch ex As System.Exception
            ' On the factory build, a failure writing the Errors parameter is ignored; every other
            ' failure goes back to the caller with its original number.
            If FactoryVersion AndAlso X.Name = "Errors" Then
            Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Command 35 asks for NumBytes starting at Address. The reply is returned raw and unchecked,
    ''' so the caller must find the data bytes and check for success.
    ''' </summary>
    Function ReadEeprom(ByVal Address As Integer, ByVal NumBytes As Byte) As Byte()
        Dim ByteCommand(4), ByteResponse() As Byte
        ByteCommand(0) = 8 : ByteCommand(1) = 35
        ByteCommand(2) = Address And 255 : ByteCommand(3) = Address \ 256
        ByteCommand(4) = NumBytes
        ByteResponse = SendMessageAndGetResponse(MACbytes, mbyteIDTag, mbyteHostID, ByteCommand, "M3Sensor.ReadEEPROM")
        Return (ByteResponse)
    End Function

    ''' <summary>
    ''' Command 104. AwakeTime is sent as one byte, so it must be 0 to 255 or the Byte conversion
    ''' overflows; WatchdogTime is sent as 16 bits, low byte first. The reply is returned unchecked.
    ''' </summary>
    Function KeepXBeeAwake(ByVal AwakeTime As Integer, ByVal WatchdogTime As Integer) As Byte()
        Dim ByteCommand(4), ByteResponse() As Byte
        ByteCommand(0) = 8 : ByteCommand(1) = 104
        ByteCommand(2) = AwakeTime : ByteCommand(3) = WatchdogTime And &HFF : ByteCommand(4) = WatchdogTime \ 256
        ByteResponse = SendMessageAndGetResponse(MACbytes, mbyteIDTag, mbyteHostID, ByteCommand, "M3Sensor.KeepXBeeAwake")
        Return (ByteResponse)
    End Function

    ''' <summary>
    ''' Two-byte frame with no arguments; the reply is returned unparsed.
    ''' </summary>
    Function GetMiscInfo() As Byte()
        'Command 100 - Get miscillaneous information from the M3 sensor
        Dim ByteCommand(1), ByteResponse() As Byte
        ByteCommand(0) = 5 : ByteCommand(1) = 100
        ByteResponse = SendMessageAndGetResponse(MACbytes, mbyteIDTag, mbyteHostID, ByteCommand, "M3Sensor.GetMiscInfo")
        Return (ByteResponse)
    End Function

    ''' <summary>
    ''' Part 1 must come back with &amp;HC8 in byte 3 and 101 in byte 4 before part 2 is sent. Part
    ''' 2 adds usedThresh4SpMpAdr as a third byte, and its reply is returned without any check.
    ''' </summary>
    Function ClearDataHistory() As Byte()
        'Command 101 - Clear the date and time from the Most Recent Flooding/Surcharging list
        'The syntax of Command 101 is a bit weird because we set things up so that long responses can be supressed ("Are you sure?" / "Are you really really sure")
        'This is done by Command Byte 5 being the last byte unless a secondary response is called for
        Dim ByteCommand(1), ByteResponse(), ByteCommand2(2), ByteResponse2() As Byte

        ByteCommand(0) = 5 : ByteCommand(1) = 101
        ByteResponse = SendMessageAndGetResponse(MACbytes, mbyteIDTag, mbyteHostID, ByteCommand, "M3Sensor.ClearDataHistory.Part1")
        ' Because of the Or, a mismatch in either byte raises, and the second frame is never sent.
        If Not (ByteResponse(3) = &HC8) Or Not (ByteResponse(4) = 101) Then Err.Raise(errorClearDataHistory, "M3Sensor.ClearDataHistory", "Sensor failed to acknowledge 'Clear Data History' command")

        ByteCommand2(0) = 6 : ByteCommand2(1) = 101 : ByteCommand2(2) = usedThresh4SpMpAdr
        ByteResponse2 = SendMessageAndGetResponse(MACbytes, mbyteIDTag, mbyteHostID, ByteCommand2, "M3Sensor.ClearDataHistory.Part2")

        Return (ByteResponse2)
    End Function

    ''' <summary>
    ''' Command 102 with no arguments; the reply is returned unchecked.
    ''' </summary>
    Function ResetEventCounter() As Byte()
        Dim ByteCommand(1), ByteResponse() As Byte
        ByteCommand(0) = 5 : ByteCommand(1) = 102
        ByteResponse = SendMessageAndGetResponse(MACbytes, mbyteIDTag, mbyteHostID, ByteCommand, "M3Sensor.ResetEventCounter")
        Return (ByteResponse)
    End Function

    ''' <summary>
    ''' Same confirmed two-part pattern as ClearDataHistory with code 199 (&amp;HC7 is 199), but
    ''' both replies are checked. The final 2000 ms wait means the caller regains control only after
    ''' that delay.
    ''' </summary>
    Sub Boot()
        Dim ByteCommand(1), ByteResponse() As Byte

        ByteCommand(0) = 5 : ByteCommand(1) = 199
        ByteResponse = SendMessageAndGetResponse(MACbytes, mbyteIDTag, mbyteHostID, ByteCommand, "M3Sensor.Boot.Part1")
        If Not (ByteResponse(3) = &HC8) Or Not (ByteResponse(4) = 199) Then Err.Raise(errorBoot, "M3Sensor.Boot", "Sensor failed to acknowledge 'Boot' command, part 1")

        ReDim ByteCommand(2)
        ByteCommand(0) = 6 : ByteCommand(1) = &HC7 : ByteCommand(2) = usedThresh4SpMpAdr
        ByteResponse = SendMessageAndGetResponse(MACbytes, mbyteIDTag, mbyteHostID, ByteCommand, "M3Sensor.Boot.Part2")
        If Not (ByteResponse(3) = &HC8) Or Not (ByteResponse(4) = 199) Then Err.Raise(errorBoot, "M3Sensor.Boot", "Sensor failed to acknowledge 'Boot' command, part 2")

        WaitMSecs(2000)

    End Sub

    ''' <summary>
    ''' Uploads a firmware image, given as a file path or a byte array, in 64-byte blocks with
    ''' command 250, then sends an end frame and a checksum and reads model info to set the
    ''' availability flags. Returns True once the checksum reply is accepted, even if the model-info
    ''' step then fails, and returns False only when AbortBootloader stops the block loop.
    ''' Handshake, retry and end-of-file failures raise errorBootloader.
    ''' </summary>
    Function Bootload(ByVal FirmwareSource As Object, Optional ByRef PBar As System.Windows.Forms.ProgressBar = Nothing, Optional ByRef ProgrammingBootloader As Boolean = False) As Boolean
        Dim ByteResponse(), ByteCommand(1), FirmwareBytes() As Byte
        Dim BlockIndex As Integer
        Dim CheckSum, Counter, FillIndex, Tries As Integer
        Dim UpperBound, VersionPos As Integer

        ' Cleared first so that an earlier abort request cannot stop this upload; setting it while
        ' blocks are being sent stops the upload before the next attempt.
        AbortBootloader = False
        If TypeOf FirmwareSource Is String Then
            FirmwareBytes = My.Computer.FileSystem.ReadAllBytes(CStr(FirmwareSource))
        Else
            FirmwareBytes = CType(FirmwareSource, Byte())
        End If

        'Pad the firmware to a whole number of 64 byte blocks
        UpperBound = FirmwareBytes.GetUpperBound(0)
        ' A 100-byte image has UpperBound 99, so NumBlocks is 2 and Counter is 28, and bytes 100
        ' to 127 are filled with 255. A 128-byte image needs no padding, and an empty array
        ' becomes one block of 64 bytes of 255.
        NumBlocks = UpperBound \ 64 + 1
        Counter = NumBlocks * 64 - (UpperBound + 1)
        If Counter <> 0 Then
            ReDim Preserve FirmwareBytes(UpperBound + Counter)
            For FillIndex = UpperBound + 1 To FirmwareBytes.GetUpperBound(0)
                FirmwareBytes(FillIndex) = 255
            Next
        End If

        ' The sum covers every byte, padding included, and only its low byte is sent: 128 bytes of
        ' 255 sum to 32640, and 128 is sent.
        CheckSum = 0
        For Counter = 0 To FirmwareBytes.GetUpperBound(0)
            CheckSum = CheckSum + FirmwareBytes(Counter)
        Next

        ' Handshake uses the same two-part confirmation as Boot, with code 250.
        ByteCommand(0) = 5 : ByteCommand(1) = 250
        ByteResponse = SendMessageAndGetResponse(MACbytes, mbyteIDTag, mbyteHostID, ByteCommand, "M3Sensor.Bootload (code 1)")
        If Not (ByteResponse(3) = &HC8) Or Not (ByteResponse(4) = 250) Then Err.Raise(errorBootloader, "M3Sensor.Bootload", "Sensor failed to acknowledge (code 2)")

        ReDim ByteCommand(2)
        ByteCommand(0) = 6 : ByteCommand(1) = 250 : ByteCommand(2) = usedThresh4SpMpAdr
        ByteResponse = SendMessageAndGetResponse(MACbytes, mbyteIDTag, mbyteHostID, ByteCommand, "M3Sensor.Bootload (code 3)")
        If Not (ByteResponse(3) = &HC8) Or Not (ByteResponse(4) = 250) Then Err.Raise(errorBootloader, "M3Sensor.Bootload", "Sensor failed to acknowledge (code 4)")

        ReDim ByteCommand(67)
        ' Block frames are 68 bytes: code 250, the block number low byte first, then 64 image
        ' bytes, so byte 0 is 71.
        ByteCommand(0) = 71 : ByteCommand(1) = 250
        If PBar IsNot Nothing Then
            PBar.Visible = True
            ' After each block the bar is set to BlockIndex, so it ends at NumBlocks minus 1.
            PBar.Maximum = NumBlocks
        End If

        For BlockIndex = 0 To NumBlocks - 1
            Tries = 0
            ByteCommand(2) = BlockIndex And 255 : ByteCommand(3) = BlockIndex \ 256
            For Counter = 0 To 63
                ByteCommand(Counter + 4) = FirmwareBytes(BlockIndex * 64 + Counter)
            Next
            Do
                ' Checked before every attempt, retries included; leaving here sends no end frame
                ' and returns False.
                If AbortBootloader Then Exit Function
                ReDim ByteResponse(1)
                ' A send exception jumps to SendFailed and counts as a failed try, the same as a
                ' wrong acknowledgement.
                On Error GoTo SendFailed
                mbooFirmwareExists = False
                ByteResponse = SendMessageAndGetResponse(MACbytes, mbyteIDTag, mbyteHostID, ByteCommand, "M3Sensor.Bootload (code 5)")
                ' A block is accepted when byte 3 is &HC8 and byte 4 echoes 71, the frame's byte
                ' 0, not 250.
                If ByteResponse(3) = &HC8 And ByteResponse(4) = 71 Then Exit Do
SendFailed:
                Tries = Tries + 1
                If Tries >= BootloaderBlockMaxTries Then Err.Raise(errorBootloader, "M3Sensor.Bootload", "Bootloader - Max tries failed to send block (code 6)")
                ' Clears the active error so that the next pass's On Error GoTo SendFailed can
                ' catch a new send failure; without it a second error would go straight to the
                ' caller.
                On Error GoTo -1
            Loop
            If PBar IsNot Nothing Then
                PBar.Value = BlockIndex
            End If
            ' Error trapping is off between blocks and is turned on again for each attempt.
            On Error GoTo 0
        Next

        ReDim ByteCommand(3)
        ByteCommand(0) = 7 : ByteCommand(1) = 250
        ' After the loop BlockIndex equals NumBlocks, so the end frame carries the block count: 2
        ' blocks are sent as 2, 0.
        ByteCommand(2) = BlockIndex And 255 : ByteCommand(3) = BlockIndex \ 256
        ByteResponse = SendMessageAndGetResponse(MACbytes, mbyteIDTag, mbyteHostID, ByteCommand, "M3Sensor.Bootload (code 7")
        If Not (ByteResponse(3) = 250) Or Not (ByteResponse(4) = 13) Or Not (ByteResponse(5) = 96) Then Err.Raise(errorBootloader, "M3Sensor.Bootload", "Sensor did not acknowledge end of file (code 8)")

        ReDim ByteCommand(4)
        ByteCommand(0) = 8 : ByteCommand(1) = 250 : ByteCommand(2) = 13 : ByteCommand(3) = 96
        ByteCommand(4) = CheckSum And 255
        ReDim ByteResponse(1)
        ByteResponse = SendMessageAndGetResponse(MACbytes, mbyteIDTag, mbyteHostID, ByteCommand, "M3Sensor.Bootload (code 9)")
        If ByteResponse(4) <> 83 Then Err.Raise(errorBootloader, "M3Sensor.Bootload", "Sensor did not send success message (code 10)")

        Bootload = True
        ' When the bootloader itself is being loaded, model info is not requested: the sensor is
        ' marked available with no firmware.
        If ProgrammingBootloader Then
            mbooFirmwareExists = False
            mbooAvailable = True
            Exit Function
        End If

        On Error GoTo ModelInfoFailed
        ' Availability stays False unless model info succeeds or one of the handled errors below
        ' sets it.
        mbooAvailable = False
        GetModelInfoAndFWVersion()
        On Error GoTo 0
        GoTo Done

ModelInfoFailed:
        ' Error 5557 above vbObjectError carries the bootloader version in its description. Only
        ' the one character after "Bootloader Version " is parsed, so "Bootloader Version 3" gives
        ' 3. The sensor is then available but marked as having no firmware.
        If Err.Number = vbObjectError + 5557 Then
            VersionPos = Err.Description.IndexOf("Bootloader Version ")
            BootloaderVersion = CInt(Err.Description.Substring(VersionPos + "Bootloader Version ".Length, 1))
            Available = True
            mbooFirmwareExists = False
            Exit Function
        End If
        ' Errors 5559 and 5556 mark the sensor unavailable through the Available property.
        If Err.Number = vbObjectError + 5559 Or Err.Number = vbObjectError + 5556 Then
            Available = False
            Exit Function
        End If
        ' Any other model-info error leaves mbooAvailable False while Bootload still returns True.
        Exit Function

Done:
        mbooAvailable = True
        mbooFirmwareExists = True
    End Function

    ''' <summary>
    ''' Command 252 in an 11-byte frame. The byte arguments are copied as given, and the peak-detect
    ''' window bounds go as 16 bits, low byte first; masking keeps values above 65535 from
    ''' overflowing by dropping their high bits. The reply is returned raw.
    ''' </summary>
    Function TestUltrasonics(ByVal Pings As Byte, ByVal ThresholdIndex As Byte, ByVal FrequencyCode As Byte, ByVal TransmitCycles As Byte, ByVal Gain As Byte, ByVal StartPeakDetect As Integer, ByVal EndPeakDetect As Integer) As Byte()
        Dim ByteCommand(10), ByteResponse() As Byte
        ByteCommand(0) = 14 : ByteCommand(1) = 252
        ByteCommand(2) = Pings : ByteCommand(3) = ThresholdIndex : ByteCommand(4) = FrequencyCode
        ByteCommand(5) = TransmitCycles : ByteCommand(6) = Gain
        ByteCommand(7) = StartPeakDetect And 255 : ByteCommand(8) = (StartPeakDetect \ 256) And 255
        ByteCommand(9) = EndPeakDetect And 255 : ByteCommand(10) = (EndPeakDetect \ 256) And 255
        ByteResponse = SendMessageAndGetResponse(MACbytes, mbyteIDTag, mbyteHostID, ByteCommand, "M3Sensor.TestUltrasonics")
        Return (ByteResponse)
    End Function

    ''' <summary>
    ''' Fills presets 0 to 5 for ModelFreq 50, 95 or 150; any other ModelFreq leaves SensitivitiesLP
    ''' unchanged. In every model, presets 2 and 3 are identical, and for 95 and 150 preset 5 uses
    ''' only Thresh1. At 150 the time fields take fractional values such as 1.6.
    ''' </summary>
    Private Sub SetSensitivitiesLP()
        If ModelFreq = 50 Then
            SensitivitiesLP(0).Thresh1 = 22 : SensitivitiesLP(0).Thresh2 = 17 : SensitivitiesLP(0).Thresh3 = 11 : SensitivitiesLP(0).Thresh4 = 6
            SensitivitiesLP(0).Thresh2Time = 32 : SensitivitiesLP(0).Thresh3Time = 40 : SensitivitiesLP(0).Thresh4Time = 48
            SensitivitiesLP(1).Thresh1 = 19 : SensitivitiesLP(1).Thresh2 = 13 : SensitivitiesLP(1).Thresh3 = 7 : SensitivitiesLP(1).Thresh4 = 3
            SensitivitiesLP(1).Thresh2Time = 24 : SensitivitiesLP(1).Thresh3Time = 32 : SensitivitiesLP(1).Thresh4Time = 40
            SensitivitiesLP(2).Thresh1 = 14 : SensitivitiesLP(2).Thresh2 = 9 : SensitivitiesLP(2).Thresh3 = 6 : SensitivitiesLP(2).Thresh4 = 2
            SensitivitiesLP(2).Thresh2Time = 24 : SensitivitiesLP(2).Thresh3Time = 32 : SensitivitiesLP(2).Thresh4Time = 40
            SensitivitiesLP(3).Thresh1 = 14 : SensitivitiesLP(3).Thresh2 = 9 : SensitivitiesLP(3).Thresh3 = 6 : SensitivitiesLP(3).Thresh4 = 2
            SensitivitiesLP(3).Thresh2Time = 24 : SensitivitiesLP(3).Thresh3Time = 32 : SensitivitiesLP(3).Thresh4Time = 40
            SensitivitiesLP(4).Thresh1 = 12 : SensitivitiesLP(4).Thresh2 = 8 : SensitivitiesLP(4).Thresh3 = 6 : SensitivitiesLP(4).Thresh4 = 2
            SensitivitiesLP(4).Thresh2Time = 20 : SensitivitiesLP(4).Thresh3Time = 28 : SensitivitiesLP(4).Thresh4Time = 36
            SensitivitiesLP(5).Thresh1 = 10 : SensitivitiesLP(5).Thresh2 = 7 : SensitivitiesLP(5).Thresh3 = 4 : SensitivitiesLP(5).Thresh4 = 1
            SensitivitiesLP(5).Thresh2Time = 16 : SensitivitiesLP(5).Thresh3Time = 24 : SensitivitiesLP(5).Thresh4Time = 32
        End If
        If ModelFreq = 95 Then
            SensitivitiesLP(0).Thresh1 = 18 : SensitivitiesLP(0).Thresh2 = 12 : SensitivitiesLP(0).Thresh3 = 7 : SensitivitiesLP(0).Thresh4 = 3
            SensitivitiesLP(0).Thresh2Time = 4 : SensitivitiesLP(0).Thresh3Time = 6 : SensitivitiesLP(0).Thresh4Time = 8
            SensitivitiesLP(1).Thresh1 = 14 : SensitivitiesLP(1).Thresh2 = 6 : SensitivitiesLP(1).Thresh3 = 4 : SensitivitiesLP(1).Thresh4 = 2
            SensitivitiesLP(1).Thresh2Time = 4 : SensitivitiesLP(1).Thresh3Time = 6 : SensitivitiesLP(1).Thresh4Time = 8
            SensitivitiesLP(2).Thresh1 = 8 : SensitivitiesLP(2).Thresh2 = 5 : SensitivitiesLP(2).Thresh3 = 2 : SensitivitiesLP(2).Thresh4 = 1
            SensitivitiesLP(2).Thresh2Time = 4 : SensitivitiesLP(2).Thresh3Time = 6 : SensitivitiesLP(2).Thresh4Time = 8
            SensitivitiesLP(3).Thresh1 = 8 : SensitivitiesLP(3).Thresh2 = 5 : SensitivitiesLP(3).Thresh3 = 2 : SensitivitiesLP(3).Thresh4 = 1
            SensitivitiesLP(3).Thresh2Time = 4 : SensitivitiesLP(3).Thresh3Time = 6 : SensitivitiesLP(3).Thresh4Time = 8
            SensitivitiesLP(4).Thresh1 = 4 : SensitivitiesLP(4).Thresh2 = 3 : SensitivitiesLP(4).Thresh3 = 2 : SensitivitiesLP(4).Thresh4 = 1
            SensitivitiesLP(4).Thresh2Time = 4 : SensitivitiesLP(4).Thresh3Time = 6 : SensitivitiesLP(4).Thresh4Time = 8
            SensitivitiesLP(5).Thresh1 = 1 : SensitivitiesLP(5).Thresh2 = 0 : SensitivitiesLP(5).Thresh3 = 0 : SensitivitiesLP(5).Thresh4 = 0
            SensitivitiesLP(5).Thresh2Time = 4 : SensitivitiesLP(5).Thresh3Time = 6 : SensitivitiesLP(5).Thresh4Time = 8
        End If
        If ModelFreq = 150 Then
            SensitivitiesLP(0).Thresh1 = 18 : SensitivitiesLP(0).Thresh2 = 12 : SensitivitiesLP(0).Thresh3 = 8 : SensitivitiesLP(0).Thresh4 = 4
            SensitivitiesLP(0).Thresh2Time = 1.6 : SensitivitiesLP(0).Thresh3Time = 2 : SensitivitiesLP(0).Thresh4Time = 2.4
            SensitivitiesLP(1).Thresh1 = 14 : SensitivitiesLP(1).Thresh2 = 8 : SensitivitiesLP(1).Thresh3 = 6 : SensitivitiesLP(1).Thresh4 = 3
            SensitivitiesLP(1).Thresh2Time = 1.2 : SensitivitiesLP(1).Thresh3Time = 1.6 : SensitivitiesLP(1).Thresh4Time = 2
            SensitivitiesLP(2).Thresh1 = 8 : SensitivitiesLP(2).Thresh2 = 6 : SensitivitiesLP(2).Thresh3 = 4 : SensitivitiesLP(2).Thresh4 = 2
            SensitivitiesLP(2).Thresh2Time = 1.2 : SensitivitiesLP(2).Thresh3Time = 1.6 : SensitivitiesLP(2).Thresh4Time = 2
            SensitivitiesLP(3).Thresh1 = 8 : SensitivitiesLP(3).Thresh2 = 6 : SensitivitiesLP(3).Thresh3 = 4 : SensitivitiesLP(3).Thresh4 = 2
            SensitivitiesLP(3).Thresh2Time = 1.2 : SensitivitiesLP(3).Thresh3Time = 1.6 : SensitivitiesLP(3).Thresh4Time = 2
            SensitivitiesLP(4).Thresh1 = 4 : SensitivitiesLP(4).Thresh2 = 3 : SensitivitiesLP(4).Thresh3 = 2 : SensitivitiesLP(4).Thresh4 = 1
            SensitivitiesLP(4).Thresh2Time = 1.2 : SensitivitiesLP(4).Thresh3Time = 1.6 : SensitivitiesLP(4).Thresh4Time = 2
            SensitivitiesLP(5).Thresh1 = 1 : SensitivitiesLP(5).Thresh2 = 0 : SensitivitiesLP(5).Thresh3 = 0 : SensitivitiesLP(5).Thresh4 = 0
            SensitivitiesLP(5).Thresh2Time = 1.2 : SensitivitiesLP(5).Thresh3Time = 1.6 : SensitivitiesLP(5).Thresh4Time = 2
        End If
    End Sub

    ''' <summary>
    ''' Returns the first preset whose four thresholds match the current Thresh1Lp to Thresh4Lp
    ''' values. A time is compared only where that preset's threshold is non-zero, so unused stages
    ''' cannot block a match. With no match the loop ends at 6, which callers must handle. Index 3
    ''' is reported as 2 because those presets hold the same values.
    ''' </summary>
    Private Function SensitivityLPIndex() As Integer
        Dim Index As Integer
        For Index = 0 To 5
            If Thresh1Lp = SensitivitiesLP(Index).Thresh1 AndAlso Thresh2Lp = SensitivitiesLP(Index).Thresh2 _
                AndAlso (SensitivitiesLP(Index).Thresh2 = 0 OrElse Thresh2TimeLp = SensitivitiesLP(Index).Thresh2Time) _
                AndAlso Thresh3Lp = SensitivitiesLP(Index).Thresh3 _
                AndAlso (SensitivitiesLP(Index).Thresh3 = 0 OrElse Thresh3TimeLp = SensitivitiesLP(Index).Thresh3Time) _
                AndAlso Thresh4Lp = SensitivitiesLP(Index).Thresh4 _
                AndAlso (SensitivitiesLP(Index).Thresh4 = 0 OrElse Thresh4TimeLp = SensitivitiesLP(Index).Thresh4Time) Then Exit For
        Next
        If Index = 3 Then Index = 2
        Return Index
    End Function

    ''' <summary>
    ''' Keeps bits 0 to 7: 1000 gives 232, and -1 gives 255.
    ''' </summary>
    Function LowByte(ByVal L As Integer) As Byte
        LowByte = L And 255
    End Function

    ''' <summary>
    ''' Keeps bits 8 to 15: 1000 gives 3. For -1, \ truncates toward zero and gives 0, so callers
    ''' add 65536 to negative values first.
    ''' </summary>
    Function HighByte(ByVal L As Integer) As Byte
        L = L \ 256
        L = L And 255
        HighByte = L
    End Function

    ''' <summary>
    ''' Lookup for indexes 1 to 22, rising with the index; 0 and any other index give 0.
    ''' </summary>
    Function GetThresholdVoltage(ByVal ThreshIndex As Long) As Double
        Select Case ThreshIndex
            Case 1 : GetThresholdVoltage = 0.75
            Case 2 : GetThresholdVoltage = 0.84
            Case 3 : GetThresholdVoltage = 0.88
            Case 4 : GetThresholdVoltage = 0.94
            Case 5 : GetThresholdVoltage = 1
            Case 6 : GetThresholdVoltage = 1.03
            Case 7 : GetThresholdVoltage = 1.13
            Case 8 : GetThresholdVoltage = 1.22
            Case 9 : GetThresholdVoltage = 1.25
            Case 10 : GetThresholdVoltage = 1.31
            Case 11 : GetThresholdVoltage = 1.38
            Case 12 : GetThresholdVoltage = 1.41
            Case 13 : GetThresholdVoltage = 1.5
            Case 14 : GetThresholdVoltage = 1.59
            Case 15 : GetThresholdVoltage = 1.63
            Case 16 : GetThresholdVoltage = 1.69
            Case 17 : GetThresholdVoltage = 1.75
            Case 18 : GetThresholdVoltage = 1.78
            Case 19 : GetThresholdVoltage = 1.88
            Case 20 : GetThresholdVoltage = 1.97
            Case 21 : GetThresholdVoltage = 2.06
            Case 22 : GetThresholdVoltage = 2.16
            Case Else : GetThresholdVoltage = 0
        End Select
    End Function

    ''' <summary>
    ''' Splits a colon-separated string into 8 bytes, each part read as hex, so
    ''' "01:02:03:04:05:06:07:08" gives bytes 1 to 8. Fewer than 8 parts throws an index error,
    ''' parts after the eighth are ignored, and a part above FF throws.
    ''' </summary>
    Public Shared Function strMACtoByteArray(ByVal MAC As String) As Byte()
        Dim MACbyteArray(7) As Byte, MACparts() As String
        MACparts = MAC.Split(":"c)
        For index As Integer = 0 To 7
            MACbyteArray(index) = Convert.ToByte(MACparts(index), 16)
        Next
        Return MACbyteArray
    End Function
#End Region
#Region "Properties"
#Region "General Properties"

    ''' <summary>
    ''' Read from the cached EEPROM copy. Setting it has no effect outside the factory build; there
    ''' the 4 bytes are written low byte first through WriteEepromProtected, so 100000 is written as
    ''' 160, 134, 1, 0.
    ''' </summary>
    Public Property SerialNumber() As Long
        Get
            SerialNumber = ReadEepromArray(SerialNumberPS)
        End Get

        Set(ByVal Value as long)
            'Serial number can not be set in production version of the app
            If FactoryVersion Then
                For index As Integer = 0 To 3
                    WriteEepromProtected(SerialNumberPS.Address + index, CInt(Value And 255))
                    Value \= 256
                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as a 16-bit two's complement value on the factory build only: -5 becomes 65531 and is
    ''' written as 251, 255. The getter itself does no sign conversion, unlike TemperatureCal.
    ''' </summary>
    Public Property RangeCal() As Integer
        Get
            RangeCal = ReadEepromArray(RangeCalPS)
        End Get

        Set(ByVal Value As Integer)
            If FactoryVersion Then
                If Value < 0 Then Value = Value + 65536
                Dim BytB As Byte = CInt(Value And 255)
                WriteEepromProtected(RangeCalPS.Address, BytB) : Value = Value \ 256
                BytB = CInt(Value And 255)
                WriteEepromProtected(RangeCalPS.Address + 1, BytB)
            End If
        End Set
    End Property

    ''' <summary>
    ''' One signed byte: the getter turns raw values above 127 into negatives, so 250 reads as -6,
    ''' and the setter maps -6 back to 250. On the factory build a value outside -128 to 255 makes
    ''' the Byte conversion overflow, and 128 to 255 are written as given but read back as negative.
    ''' </summary>
    Public Property TemperatureCal() As Integer
        Get
            TemperatureCal = ReadEepromArray(TemperatureCalPS)
            If TemperatureCal > 127 Then TemperatureCal = TemperatureCal - 256
        End Get

        Set(ByVal Value As Integer)
            If FactoryVersion Then
                If Value < 0 Then Value = Value + 256
                WriteEepromProtected(TemperatureCalPS.Address, CType(Value, Byte))
            End If
        End Set
    End Property


    ''' <summary>
    ''' Exposes TemperatureCalMin for callers that bound TemperatureCal; the setter does not check
    ''' it.
    ''' </summary>
    Public ReadOnly Property TemperatureCalMinimum() As Integer
        Get
            TemperatureCalMinimum = TemperatureCalMin
        End Get
    End Property

    Public ReadOnly Property TemperatureCalMaximum As Integer
        Get
            TemperatureCalMaximum = TemperatureCalMax
        End Get
    End Property

    ''' <summary>
    ''' The getter divides the cached firmware value by UserToFwFactor. The setter converts with
    ''' FirmwareUnits and goes through WriteEepromParameter, so an unchanged value is not sent and
    ''' the cache updates only after a confirmed write.
    ''' </summary>
    Public Property ExtendedBlanking1() As Double
        Get
            ExtendedBlanking1 = CDbl(ReadEepromArray(ExtendedBlanking1PS)) / ExtendedBlanking1PS.UserToFwFactor
        End Get

        Set(ByVal Value As Double)
            Dim intMessage As Long = FirmwareUnits(ExtendedBlanking1PS, Value)
            WriteEepromParameter(ExtendedBlanking1PS, intMessage)
        End Set
    End Property


#End Region
#End Region
End Class
