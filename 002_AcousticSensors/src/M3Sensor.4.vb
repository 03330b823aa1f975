' Mirrors the sensor's EEPROM in a local byte cache split into a low and a high 64-byte block, and
' tracks whether each block is loaded through DataBlocksValid. Parameters are decoded from that
' cache on demand. Commands are built as byte arrays and passed, with the MAC bytes, ID tag and
' host ID, to M3Communication.SendMessageAndGetResponse for protected writes, new readings,
' history records and block-by-block waveform capture. Model and firmware details are fetched once
' and cached until GetModelInfoAndFWVersion runs again, status replies are unpacked into udtStatus
' records, and limit texts are formatted for display. EepromToArray refreshes mbyteIDTag, which
' each SendMessageAndGetResponse call here sends.
Option Explicit On
Imports System.Math

Partial Public Class M3Sensor

    ''' <summary>
    ''' Builds a "Limits: " text for a parameter. Time-like parameters have their stored firmware
    ''' limits divided by UserToFwFactor and are shown in user units with two decimals; e.g. Minimum
    ''' 10, Maximum 600 and factor 10 give "Limits: 1.00 - 60.00" followed by the units. A True
    ''' CrlfFirst puts a line break in front so the text can be appended to another message.
    ''' </summary>
    Public Function LimitsStatement(ByVal PS As ParameterStructure, Optional ByVal CrlfFirst As Boolean = False) As String
        Dim MinValue As Double
        Dim MaxValue As Double
        Dim Statement As String = ""
        If CrlfFirst Then Statement = vbCrLf
        Statement &= "Limits: "
        ' The name is upper-cased, so matching ignores the case of PS.Name.
        Select Case UCase(PS.Name)
            Case "EXTENDEDBLANKING1", "EXTENDEDBLANKING2"
                MinValue = PS.Minimum / PS.UserToFwFactor
                MaxValue = PS.Maximum / PS.UserToFwFactor
                Statement = Statement & Format(MinValue, "#0.00") & " - " & Format(MaxValue, "#0.00") & " " & PS.UserUnits
            ' The user description has no numeric range, so only the "Limits: " prefix is
            ' returned.
            Case "USERDESCRIPTION"
            Case "THRESH2TIMELP", "THRESH3TIMELP", "THRESH4TIMELP", "PINGINTERVAL", "AWAKETIMER", "THRESH2TIMESP", "THRESH3TIMESP", "THRESH4TIMESP", "THRESH2TIMEMP", "THRESH3TIMEMP", "THRESH4TIMEMP"
                MinValue = PS.Minimum / PS.UserToFwFactor
                MaxValue = PS.Maximum / PS.UserToFwFactor
                Statement = Statement & Format(MinValue, "#0.00") & " - " & Format(MaxValue, "#0.00") & " " & PS.UserUnits
            ' Same scaling as the time parameters above, but formatted without decimals and
            ' followed by a note that 0 is also accepted.
            Case "DEEPSLEEPTIMER"
                MinValue = PS.Minimum / PS.UserToFwFactor
                MaxValue = PS.Maximum / PS.UserToFwFactor
                Statement = Statement & Format(MinValue, "##") & " - " & Format(MaxValue, "##") & " " & PS.UserUnits
                Statement &= " Also allowable is 0, which prevents the sensor from going into deep sleep. Values entered on this screen for this parameter are in seconds."
            Case "PRESETTEMPERATURE"
                ' Limits are taken from PresetTemperaturePS rather than PS and are passed through
                ' DegC, so the raw A2D limits are shown as temperatures with one decimal.
                Statement = Statement & Format(DegC(PresetTemperaturePS.Minimum), "##.#") & " through " & Format(DegC(PresetTemperaturePS.Maximum), "##.#") & " " & PS.UserUnits
            Case "DATACOLLECTIONINTERVAL"
                ' Raw limits with no scaling, and the text states that 0 is also allowed.
                Statement = Statement & PS.Minimum.ToString & " - " & PS.Maximum.ToString & ", and 0." & PS.UserUnits
            Case "AUTOSENDRECORDS"
                ' Discards the prefix already built, because this case emits two labelled lines,
                ' one for each security setting.
                If CrlfFirst Then
                    Statement = vbCrLf
                Else
                    Statement = ""
                End If
                Statement &= "Limits, with XBee security disabled: "
                Statement = Statement & PS.Minimum.ToString & " - " & PS.Maximum.ToString & " " & vbCrLf
                Statement &= "Limits, with XBee security enabled: "
                ' With security enabled, the upper limit in the text is fixed at 6 regardless of
                ' PS.Maximum.
                Statement = Statement & PS.Minimum.ToString & " - 6"
            Case "COMMFAILBOOT"
                Statement = Statement & PS.Minimum.ToString & " - " & PS.Maximum.ToString & "."
                Statement &= " Also allowable is 0, which disables this feature."
            ' Any other parameter shows its raw stored limits, with no conversion and no units.
            Case Else
                Statement = Statement & PS.Minimum.ToString & " - " & PS.Maximum.ToString
        End Select
        LimitsStatement = Statement
    End Function
    ''' <summary>
    ''' Linear A2D-to-temperature conversion: each count adds 0.587085 to a base of -50, so a
    ''' reading of 100 gives about 8.71.
    ''' </summary>
    Public Shared Function DegC(ByVal A2Dvalue As Integer) As Single
        DegC = A2Dvalue * 0.587085! - 50
    End Function
    ''' <summary>
    ''' Splits Value into X.ByteCount bytes, least significant first, starting at X.Address. Only
    ''' the local cache changes; nothing is sent to the sensor. For example, 4660 over two bytes
    ''' stores 52 and then 18.
    ''' </summary>
    Private Sub ValueToEepromArray(ByVal X As ParameterStructure, ByVal Value As Long)
        Dim Indx As Integer
        For Indx = 1 To X.ByteCount
            EEPROM(X.Address + Indx - 1) = CByte(Value And 255)
            Value = Value \ 256
        Next
    End Sub
    ''' <summary>
    ''' Loads the low EEPROM block, addresses 0 to 63, into the cache.
    ''' </summary>
    Public Sub LowEepromToArray()
        Dim Buffer(63) As Byte
        ' The flag is cleared first, so that if the read raises, ReadEepromArray sees the block as
        ' not loaded and retries.
        DataBlocksValid(0) = False
        Dim Indx As Integer
        Dim Failures As Integer = 0
        ' ReadEeprom is asked for 64 bytes starting at address 0, and the data bytes are taken
        ' from offset 7 of what it returns.
        Buffer = ReadEeprom(0, 64)
        For Indx = 0 To 63
            Try
                EEPROM(Indx) = Buffer(Indx + 7)
            Catch ex As Exception
                ' Each index that cannot be copied counts as a failure. Up to five failures are
                ' absorbed; the sixth raises "No Valid Response from Sensor" and leaves the block
                ' flagged as not loaded.
                Failures += 1
                If Failures > 5 Then Err.Raise(&H800415B4, "Low EEPROM to array", "No Valid Response from Sensor")
            End Try
        Next
        DataBlocksValid(0) = True
    End Sub
    ''' <summary>
    ''' Same as LowEepromToArray but for the high block: the read starts at address 64, the bytes
    ''' land at cache index 64 onward, and the block has its own flag, DataBlocksValid(1).
    ''' </summary>
    Public Sub HighEepromToArray()
        Dim Buffer(63) As Byte
        DataBlocksValid(1) = False
        Dim Indx As Integer
        Dim Failures As Integer = 0
        Buffer = ReadEeprom(64, 64)
        For Indx = 0 To 63
            Try
                EEPROM(Indx + 64) = Buffer(Indx + 7)
            Catch ex As Exception
                Failures += 1
                If Failures > 5 Then Err.Raise(&H800415B4, "High EEPROM to array", "No Valid Response from Sensor")
            End Try
        Next
        DataBlocksValid(1) = True
    End Sub
    ''' <summary>
    ''' Refreshes the whole cache and then the ID tag. The tag is read after both blocks are loaded,
    ''' so it comes from fresh data.
    ''' </summary>
    Public Sub EepromToArray()
        LowEepromToArray()
        HighEepromToArray()
        mbyteIDTag = CByte(ReadEepromArray(IdTagPS))
    End Sub
    ''' <summary>
    ''' Decodes parameter X from the cache, first loading the block that holds X.Address if that
    ''' block's flag is clear. The block is chosen by the start address alone. The result is a
    ''' String for UserDescription and a Long for every other parameter.
    ''' </summary>
    Private Function ReadEepromArray(ByVal X As ParameterStructure) As Object
        If X.Address < 64 Then
            If Not DataBlocksValid(0) Then
                LowEepromToArray()
                ' If the reload still leaves the flag clear, the parameter cannot be read and an
                ' errorEEPROMRead error is raised.
                If Not DataBlocksValid(0) Then Err.Raise(errorEEPROMRead, "M3Sensor.ReadEepromArray", "Cannot access sensor parameter at address" & X.Address)
            End If
        Else
            If Not DataBlocksValid(1) Then
                HighEepromToArray()
                If Not DataBlocksValid(1) Then Err.Raise(errorEEPROMRead, "M3Sensor.ReadEepromArray", "Cannot access sensor parameter at address" & X.Address)
            End If
        End If
        Dim Indx As Integer
        Dim Total As Double
        If X.Name = "UserDescription" Then
            ' Starts as 32 spaces, and the first ByteCount positions are overwritten with one
            ' character per byte, so a shorter description stays padded with spaces.
            Dim Description As String = Space(32)
            For Indx = 1 To X.ByteCount
                Mid(Description, Indx, 1) = Chr(EEPROM(X.Address + Indx - 1))
            Next
            ReadEepromArray = Description
        Else
            Total = 0
            ' Bytes are combined least significant first, with the nth byte weighted by 256 to the
            ' power n-1.
            For Indx = 1 To X.ByteCount
                Total += EEPROM(X.Address + Indx - 1) * Pow(256, Indx - 1)
            Next
            ' Signed one- and two-byte values are read as two's complement; e.g. the two bytes 254
            ' and 255 total 65534, which becomes -2. Wider signed values are returned unchanged.
            If X.Signed Then
                If X.ByteCount = 1 AndAlso Total > 127 Then Total -= 256
                If X.ByteCount = 2 AndAlso Total > 32767 Then Total -= 65536
            End If
            ReadEepromArray = CLng(Total)
        End If
    End Function
    ''' <summary>
    ''' Writes one byte on the sensor through a protected-write command, and only when
    ''' GeneralData.FactoryVersion is set; otherwise the call does nothing. The address is sent as a
    ''' low byte followed by a high byte.
    ''' </summary>
    Public Sub WriteEepromProtected(ByVal Address As Integer, ByVal Value As Byte)
        If GeneralData.FactoryVersion Then
            Dim Command(5) As Byte
            Command(0) = 9
            Command(1) = 21
            Command(2) = CByte(Address And 255)
            Command(3) = CByte(Address \ 256)
            Command(4) = Value
            Command(5) = 77
            Try
                Dim Response() As Byte = M3Communication.SendMessageAndGetResponse(MACbytes, mbyteIDTag, mbyteHostID, Command, "M3Sensor.WriteEepromProtected")
                ' The fifth byte of the reply must echo the command code 21. The cache is updated
                ' only after that acknowledgement, so a failed write leaves EEPROM unchanged.
                If Response(4) <> 21 Then Err.Raise(errorProtectedWriteAcknowledge, "M3Sensor.WriteEepromProtected", "Sensor failed to acknowledge protected write")
                EEPROM(Address) = Value
            Catch ex As Exception
                ' Any failure, including the acknowledgement error above, is raised again with the
                ' same number, source and description.
                Err.Raise(Err.Number, Err.Source, Err.Description)
            End Try
        End If
    End Sub

    Public ReadOnly Property OffLine() As Boolean
        Get
            Return mOffLine
        End Get
    End Property
    Public Property DateAndTimeOfSave() As String
        Get
            Return mDateAndTimeOfSave
        End Get
        Set(ByVal Value As String)
            mDateAndTimeOfSave = Value
        End Set
    End Property
    Public Property FilePath() As String
        Get
            Return mFilePath
        End Get
        Set(ByVal Value As String)
            mFilePath = Value
        End Set
    End Property
    Public Property FirmwareExists() As Boolean
        Get
            Return mbooFirmwareExists
        End Get
        Set
            mbooFirmwareExists = Value
        End Set
    End Property
    ''' <summary>
    ''' Each model and version getter loads its value from the sensor on first use. After that it
    ''' serves the cached field until the valid flag is cleared.
    ''' </summary>
    Public ReadOnly Property Model() As String
        Get
            If (mbooModelAndVersionValid = False) Then GetModelInfoAndFWVersion()
            Return mstrModel
        End Get
    End Property
    Public ReadOnly Property ModelFreq() As Integer
        Get
            If (mbooModelAndVersionValid = False) Then GetModelInfoAndFWVersion()
            Return mintModelFreq
        End Get
    End Property
    Public ReadOnly Property MainFWVersion() As Integer
        Get
            If (mbooModelAndVersionValid = False) Then GetModelInfoAndFWVersion()
            Return mintMainFWVersion
        End Get
    End Property
    Public ReadOnly Property UltrasonicFWVersion() As Integer
        Get
            If (mbooModelAndVersionValid = False) Then GetModelInfoAndFWVersion()
            Return mintUltrasonicFWVersion
        End Get
    End Property
    Public ReadOnly Property SensorCode() As Integer
        Get
            If (mbooModelAndVersionValid = False) Then GetModelInfoAndFWVersion()
            Return mintSensorCode
        End Get
    End Property

    ''' <summary>
    ''' Reads the miscellaneous info block and decodes from it the model code, the nominal frequency
    ''' and the two firmware versions.
    ''' </summary>
    Public Sub GetModelInfoAndFWVersion()
        Dim misc(7) As Byte

        ' Cleared before the request, so that if GetMiscInfo fails, the getters try again on their
        ' next call.
        mbooModelAndVersionValid = False
        Misc = GetMiscInfo()
        '   Model Type Description.
        '		The LSB retains the same model definitions.
        '		Model		Code	Description
        '		M-3/150		50		108kHz to 175kHz
        '		M-3/95		51		68.5kHz to 123.5kHz
        '		M-3/150is	52		108kHz to 175kHz
        '		M-3/95is	53		68.5kHz to 123.5kHz
        '		M-3/50		54		36kHz to 64kHz
        '		M-3/50is	55		36kHz to 64kHz
        mstrModel = "Unknown"
        ' An unrecognized code leaves the model as "Unknown" and keeps whatever mintModelFreq held
        ' before.
        mintSensorCode = misc(4)
        Select Case mintSensorCode
            Case 50
                mstrModel = "M-3/150"
                mintModelFreq = 150
            Case 51
                mstrModel = "M-3/95"
                mintModelFreq = 95
            Case 52
                mstrModel = "M-3/150is"
                mintModelFreq = 150
            Case 53
                mstrModel = "M-3/95is"
                mintModelFreq = 95
            Case 54
                mstrModel = "M-3/50"
                mintModelFreq = 50
            Case 55
                mstrModel = "M-3/50is"
                mintModelFreq = 50
        End Select

        ' Both versions are 16-bit little-endian; e.g. bytes 29 and 0 give main version 29, the
        ' value WaveformAcquisition compares against.
        mintMainFWVersion = misc(5) + 256 * misc(6)

        mintUltrasonicFWVersion = misc(7) + 256 * misc(8)
        mbooModelAndVersionValid = True
    End Sub
    ''' <summary>
    ''' Reading returns the index from SensitivityLPIndex; writing applies the matching preset from
    ''' SensitivitiesLP.
    ''' </summary>
    Public Property SensitivityLP() As Integer
        Get
            Return SensitivityLPIndex()
        End Get
        Set(ByVal Value As Integer)
            ' Index 3 is treated as 2, so both indexes write the same preset.
            If Value = 3 Then Value = 2
            Dim Bytes(9) As Byte
            Bytes(0) = CByte(SensitivitiesLP(Value).Thresh1)
            Bytes(1) = CByte(SensitivitiesLP(Value).Thresh2)
            Bytes(2) = CByte(SensitivitiesLP(Value).Thresh3)
            Bytes(3) = CByte(SensitivitiesLP(Value).Thresh4)
            Bytes(4) = LowByte(CInt(Thresh2TimeLpPS.UserToFwFactor * SensitivitiesLP(Value).Thresh2Time))
            Bytes(5) = HighByte(CInt(Thresh2TimeLpPS.UserToFwFactor * SensitivitiesLP(Value).Thresh2Time))
            Bytes(6) = LowByte(CInt(Thresh3TimeLpPS.UserToFwFactor * SensitivitiesLP(Value).Thresh3Time))
            Bytes(7) = HighByte(CInt(Thresh3TimeLpPS.UserToFwFactor * SensitivitiesLP(Value).Thresh3Time))
            Bytes(8) = LowByte(CInt(Thresh4TimeLpPS.UserToFwFactor * SensitivitiesLP(Value).Thresh4Time))
            Bytes(9) = HighByte(CInt(Thresh4TimeLpPS.UserToFwFactor * SensitivitiesLP(Value).Thresh4Time))
            ' The four thresholds are written as stored. The three times are first multiplied by
            ' each parameter's UserToFwFactor and rounded by CInt to firmware units.
            WriteEepromParameter(Thresh1LpPS, SensitivitiesLP(Value).Thresh1, False)
            WriteEepromParameter(Thresh2LpPS, SensitivitiesLP(Value).Thresh2, False)
            WriteEepromParameter(Thresh3LpPS, SensitivitiesLP(Value).Thresh3, False)
            WriteEepromParameter(Thresh4LpPS, SensitivitiesLP(Value).Thresh4, False)
            WriteEepromParameter(Thresh2TimeLpPS, CInt(Thresh2TimeLpPS.UserToFwFactor * SensitivitiesLP(Value).Thresh2Time), False)
            WriteEepromParameter(Thresh3TimeLpPS, CInt(Thresh3TimeLpPS.UserToFwFactor * SensitivitiesLP(Value).Thresh3Time), False)
            WriteEepromParameter(Thresh4TimeLpPS, CInt(Thresh4TimeLpPS.UserToFwFactor * SensitivitiesLP(Value).Thresh4Time), False)
        End Set
    End Property
    Public Property WaveformTemperatureA2D() As Integer
        Get
            Return mintWaveformTemperatureA2D
        End Get
        Set(ByVal Value As Integer)
            mintWaveformTemperatureA2D = Value
        End Set
    End Property
    ''' <summary>
    ''' Picks the frequency for a temperature reading by walking a descending threshold table and
    ''' returning the entry at the first threshold the reading exceeds. For the 150 model, a reading
    ''' of 180 fails 209 and 191 but exceeds 169, so the third entry, 133333, is returned. A reading
    ''' at or below every threshold falls through to the last frequency. Any model frequency other
    ''' than 150 uses the 95 tables, and reading ModelFreq may first query the sensor.
    ''' </summary>
    Private Function FreqForTemperature(ByVal TemperatureA2D As Integer) As Integer
        Dim Freq_150kHz() As Integer = {125000, 129032, 133333, 137931, 142857, 148148, 153846, 160000, 166667, 173913}
        Dim Freq_95kHz() As Integer = {83333, 85106, 86957, 88889, 90909, 93023, 95238, 97561, 100000, 102564, 105263, 108108, 111111}
        Dim TempA2DFor_150kHz() As Integer = {209, 191, 169, 150, 138, 118, 93, 76, 48}
        Dim TempA2DFor_95kHz() As Integer = {198, 189, 169, 155, 149, 139, 119, 111, 105, 104, 87, 71, 0}
        Dim Intdx As Integer
        If (Me.ModelFreq = 150) Then
            For Intdx = 0 To TempA2DFor_150kHz.GetUpperBound(0)
                If (TemperatureA2D > TempA2DFor_150kHz(Intdx)) Then
                    FreqForTemperature = Freq_150kHz(Intdx)
                    Exit Function
                End If
            Next
            FreqForTemperature = Freq_150kHz(Freq_150kHz.GetUpperBound(0))
        Else
            For Intdx = 0 To TempA2DFor_95kHz.GetUpperBound(0)
                If (TemperatureA2D > TempA2DFor_95kHz(Intdx)) Then
                    FreqForTemperature = Freq_95kHz(Intdx)
                    Exit Function
                End If
            Next
            FreqForTemperature = Freq_95kHz(Freq_95kHz.GetUpperBound(0))
        End If
    End Function
    ''' <summary>
    ''' Default property. The start time is the pre-trigger span of NumCycles at the
    ''' temperature-matched frequency, 1000000 × NumCycles / frequency, plus the fixed 4.2 and 22.8.
    ''' For example, 10 cycles at 125000 give 80 + 27 = 107.
    ''' </summary>
    Default Public ReadOnly Property WaveformStartTime(ByVal NumCycles As Integer) As Double
        Get
            Dim TransmitFreq As Integer
            Dim PreTrigger As Double
            Dim RecordLengthAdjust As Double
            TransmitFreq = FreqForTemperature(WaveformTemperatureA2D)
            PreTrigger = CDbl(NumCycles) * 1000000 / TransmitFreq
            RecordLengthAdjust = 4.2
            WaveformStartTime = PreTrigger + RecordLengthAdjust + 22.8
        End Get
    End Property
    ''' <summary>
    ''' The end time is the start time plus the oscillation delay less 5, minus one sample interval.
    ''' For a delay of 41187.4 the span is 41182.4, which over 1664 samples is about 24.75 per
    ''' sample, so the end falls about 41157.65 after the start. Model 50 with 10 cycles uses the
    ''' longer delay.
    ''' </summary>
    Public ReadOnly Property WaveformEndTime(ByVal NumCycles As Integer) As Double
        Get
            Dim TransducerOscDelay As Double
            Dim Ticks As Double
            Dim TicksPerSample As Double
            Dim SampledTicks As Double
            If (ModelFreq = 50) And (NumCycles = 10) Then
                TransducerOscDelay = 99415.3
            Else
                TransducerOscDelay = 41187.4
            End If
            Ticks = TransducerOscDelay - 5
            TicksPerSample = Ticks / WaveformSamples
            SampledTicks = Ticks - TicksPerSample
            WaveformEndTime = Me.WaveformStartTime(NumCycles) + SampledTicks
        End Get
    End Property
    ''' <summary>
    ''' 1664 equals the 26 data blocks of 64 bytes that WaveformAcquisition stores with its default
    ''' of 28 blocks.
    ''' </summary>
    Public ReadOnly Property WaveformSamples() As Integer
        Get
            Return 1664
        End Get
    End Property
    Public ReadOnly Property A2DFullScaleVolts() As Single
        Get
            Return 3
        End Get
    End Property
    Public Property MACbytes() As Byte()
        Get
            Return mbyteMAC
        End Get
        Set(ByVal Value As Byte())
            mbyteMAC = Value
        End Set
    End Property
    Public Property MACstring() As String
        Get
            Return mstrMAC
        End Get
        Set(ByVal Value As String)
            mstrMAC = Value
        End Set
    End Property
    ''' <summary>
    ''' Decodes an event reply into a udtStatus record. Two-byte fields are little-endian. Bytes 6
    ''' and 7 are split into bit fields by masking and dividing by the lowest bit of the mask; e.g.
    ''' the mask &amp;HC yields a radio strength of 0 to 3.
    ''' </summary>
    Friend Function UpdateStatus(ByVal EventResponse() As Byte) As udtStatus

        Dim StatusBits As Integer
        UpdateStatus.EventNumber = EventResponse(4) + 256 * EventResponse(5)

        StatusBits = EventResponse(6)
        UpdateStatus.ErrorDetected = (StatusBits And &H80) \ &H80
        UpdateStatus.GainControlSp = (StatusBits And &H10) \ &H10
        UpdateStatus.RadioSignalStrength = (StatusBits And &HC) \ &H4
        UpdateStatus.UltrasonicSignalStrength = StatusBits And 3

        StatusBits = EventResponse(7)
        UpdateStatus.UltrasonicSensitivity = (StatusBits And &HE0) \ &H20
        UpdateStatus.GainControlLp = (StatusBits And &H18) \ &H8
        UpdateStatus.PresetTemperatureEnable = (StatusBits And &H4) \ &H4
        UpdateStatus.UseShortPing = (StatusBits And &H2) \ &H2
        UpdateStatus.RangeDivider = StatusBits And 1
        UpdateStatus.RangeFractionalIn = EventResponse(8) + 256 * EventResponse(9)
        If (ModelFreq = 50) Then
            ' The range is fixed point, with 64 steps per inch on the 50 model and 128 on the
            ' others, so 1280 reads as 20 or 10 inches.
            UpdateStatus.RangeInches = UpdateStatus.RangeFractionalIn / 64
        Else
            UpdateStatus.RangeInches = UpdateStatus.RangeFractionalIn / 128
        End If
        UpdateStatus.TemperatureA2D = EventResponse(10)
        ' Same conversion as DegC.
        UpdateStatus.TemperatureDegC = (UpdateStatus.TemperatureA2D * 0.587085!) - 50
        UpdateStatus.BatteryVoltageA2D = EventResponse(11)
        ' The battery voltage is 0.025 per count less 0.35, so a reading of 200 gives 4.65.
        UpdateStatus.BatteryVoltageVolts = (UpdateStatus.BatteryVoltageA2D * 0.025!) - 0.35!

    End Function
    ''' <summary>
    ''' Requests NumberOfEvents history events starting at DataPointer and returns the raw reply
    ''' undecoded.
    ''' </summary>
    Public Function DataHistoryRecord(ByVal DataPointer As Byte, ByVal NumberOfEvents As Byte) As Byte()
        Dim Command(3) As Byte
        Command(0) = &H7    'Command ID
        Command(1) = &H1    'History ID
        Command(2) = DataPointer
        Command(3) = NumberOfEvents
        DataHistoryRecord = M3Communication.SendMessageAndGetResponse(MACbytes, mbyteIDTag, mbyteHostID, Command, "M3Sensor.DataHistoryRecord")
    End Function
    ''' <summary>
    ''' Requests a fresh reading. The second command byte is 3 when the reading should be kept in
    ''' history and 2 otherwise. The decoded status goes to StatusStored or StatusUnstored
    ''' accordingly, and the raw reply is also returned.
    ''' </summary>
    Public Function AcquireNewData(ByVal SaveInHistory As Boolean) As Byte()
        Dim Command(1) As Byte
        Dim Response(12) As Byte
        Command(0) = &H5    'Command ID
        If SaveInHistory Then
            Command(1) = 3
            Response = M3Communication.SendMessageAndGetResponse(MACbytes, mbyteIDTag, mbyteHostID, Command, "M3Sensor.AcquireNewData(True)")
            StatusStored = UpdateStatus(Response)
        Else
            Command(1) = 2
            Response = M3Communication.SendMessageAndGetResponse(MACbytes, mbyteIDTag, mbyteHostID, Command, "M3Sensor.AcquireNewData(False)")
            StatusUnstored = UpdateStatus(Response)
        End If
        AcquireNewData = Response
    End Function
    Public Property BootloaderVersion() As Integer
        Get
            Return mBootloaderVersion
        End Get
        Set(ByVal Value As Integer)
            mBootloaderVersion = Value
        End Set
    End Property
    Public Property WaveformData() As Byte()
        Get
            Return mbyteWaveformData
        End Get
        Set(ByVal Value As Byte())
            mbyteWaveformData = Value
        End Set
    End Property
    Public Property WaveformLastCycles() As Integer
        Get
            Return mintWaveformLastCycles
        End Get
        Set(ByVal Value As Integer)
            mintWaveformLastCycles = Value
        End Set
    End Property
    Public Property WaveformLastGain() As Integer
        Get
            Return mintWaveformLastGain
        End Get
        Set(ByVal Value As Integer)
            mintWaveformLastGain = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the index of the first False in Flags, or &amp;HFF when every flag is True.
    ''' </summary>
    Private Function FirstFalseOccurrence(ByVal Flags() As Boolean) As Byte

        Dim TempFF As Byte
        Dim Indx As Byte
        FirstFalseOccurrence = &HFF
        TempFF = &HFF
        For Indx = 0 To CByte(Flags.GetUpperBound(0))
            If Not Flags(Indx) Then
                TempFF = Indx
                Exit For
            End If
        Next
        FirstFalseOccurrence = TempFF

    End Function
    ''' <summary>
    ''' Marks block 0 as done and blocks 1 to 28 as pending, so the first block requested is block
    ''' 1, the start command. The array needs at least 29 elements.
    ''' </summary>
    Private Sub InitBlocksDoneArray(ByRef DoneArray() As Boolean)
        Dim i As Integer
        For i = 1 To 28
            DoneArray(i) = False
        Next i
        DoneArray(0) = True
    End Sub
    ''' <summary>
    ''' Captures a waveform as a series of 64-byte blocks: block 1 starts the acquisition, block 2
    ''' carries the temperature reading, and blocks 3 onward hold waveform bytes. DoneArray tracks
    ''' which blocks have arrived, and each pass requests the lowest pending block until none
    ''' remains at or below NumBlocks. The results are stored in the waveform properties on every
    ''' exit path that reaches GetOut, an abort included.
    ''' </summary>
    Public Sub WaveformAcquisition(Optional ByVal NumberOfTransmitCycles As Integer = 10, Optional ByVal Gain As Integer = 1, Optional ByRef PBar As System.Windows.Forms.ProgressBar = Nothing, Optional ByVal NumBlocks As Byte = 28)
        Dim CommandForNextBlock(1) As Byte
        Dim CommandForNextBlock2(3) As Byte
        Dim CommandForAck(2) As Byte
        Dim Response(69) As Byte
        ' Holds blocks 3 to NumBlocks; with 28 blocks that is 26 × 64 = 1664 bytes.
        Dim TotalByteArray(64 * (NumBlocks - 2) - 1) As Byte
        Dim FirstOccurrence As Byte  'First occurrence, in the DoneArray, where there is a false.
        Dim BlockReturned As Byte
        Dim i As Integer
        Dim TemperatureA2D As Integer
        Dim DoneArray(28) As Boolean
        If Not PBar Is Nothing Then
            PBar.Visible = True
            PBar.Maximum = NumBlocks
        End If
        ' The transmit cycles and gain are assigned only when they differ from the current
        ' settings.
        If Not WaveformTransmitCycles = NumberOfTransmitCycles Then
            WaveformTransmitCycles = NumberOfTransmitCycles
        End If
        If Not WaveformGain = Gain Then
            WaveformGain = Gain
        End If
        InitBlocksDoneArray(DoneArray)
        CommandForNextBlock(0) = &H5  'command id
        CommandForNextBlock(1) = &HA   'number of 3.4Vpp cycles for pre-acquisition burst
        CommandForAck(0) = &H6
        CommandForAck(1) = &HC8S
        CommandForAck(2) = &HA
        CommandForNextBlock2(0) = &H7
        CommandForNextBlock2(1) = &HC9S
        CommandForNextBlock2(2) = &HA
        CommandForNextBlock2(3) = 0
        Do
            FirstOccurrence = FirstFalseOccurrence(DoneArray)
            ' 255 means that blocks 0 to 28 are all done; an index past NumBlocks means the
            ' requested number of blocks has been reached.
            If FirstOccurrence <= NumBlocks And FirstOccurrence <> 255 Then
                ' Re-armed on each pass, because the retry path switches the handler to Trace3.
                On Error GoTo Trace
                If FirstOccurrence = 1 Then
                    Response = M3Communication.SendMessageAndGetResponse(MACbytes, mbyteIDTag, mbyteHostID, CommandForNextBlock, "M3Sensor.Waveform(Start)")      'Start acquisition returns 70 bytes (8 user, then 62 sensor)
                    ' A reply of unexpected size goes back to the top without marking any block,
                    ' so the same block is requested again.
                    If Response.getUpperBound(0) <> usedThresh2SpMpAdr Then Continue Do  'this should verify a good response from sensor.
                    BlockReturned = Response(4)  'could use high byte of block number == byte #5.
                    ' After a successful start, the done flags are reset so that blocks 2 onward
                    ' are fetched fresh for this acquisition.
                    InitBlocksDoneArray(DoneArray)
                Else
                    ' Firmware older than version 29 gets a plain acknowledgement and sends its
                    ' next block unprompted; later firmware is asked for a specific block number.
                    If MainFWVersion < 29 Then
                        Response = M3Communication.SendMessageAndGetResponse(MACbytes, mbyteIDTag, mbyteHostID, CommandForAck, "M3Sensor.Waveform(Ack)")
                    Else
                        CommandForNextBlock2(3) = FirstOccurrence
                        Response = M3Communication.SendMessageAndGetResponse(MACbytes, mbyteIDTag, mbyteHostID, CommandForNextBlock2, "M3Sensor.Waveform(Resend)")
                    End If
                    If Response.getUpperBound(0) <> usedThresh2SpMpAdr Then Continue Do
                    BlockReturned = Response(4)
                    If BlockReturned = 2 Then
                        TemperatureA2D = Response(52)  'Will be read at the end of acquisition
                    End If
                End If
            Else
                Exit Do
            End If
CopyBlock:
            'At this point, Response holds 70 bytes for a block request.  Bytes 1-4 are common header information (look at spec for details)
            'Byte 5 is command ack byte (or the block number, should it be equal to 2).
            'bytes 6 - 69 containt data returned from sensor, either user data or waveform data.
            If BlockReturned > 2 Then
                ' The 64 data bytes of block n, taken from reply offset 5, go to position (n-3) ×
                ' 64; block 3 fills 0 to 63 and block 28 fills 1600 to 1663.
                For i = 0 To 63
                    TotalByteArray(((BlockReturned - 3) * 64) + i) = Response(i + 5)
                Next i
            End If
            GoTo GoOn
Trace:
            ' An abort error ends the capture through GetOut, which still stores what was
            ' collected.
            If Err.Number = &H800415B8 Then Resume GetOut
            If Err.Number = &H800415B5 Then Err.Raise(Err.Number, "M3Communication.SendMessageAndGetResponse, Caller: M3Sensor.Waveform", "No Firmware Present in Sensor")
            ' Any other error gets one retry, using the resend command for the same block.
            Resume Trace2
Trace2:
            ' A failure during the retry goes to Trace3 instead of coming back here.
            On Error GoTo Trace3
            CommandForNextBlock2(3) = FirstOccurrence
            Response = M3Communication.SendMessageAndGetResponse(MACbytes, mbyteIDTag, mbyteHostID, CommandForNextBlock2, "M3Sensor.Waveform(Resend)")
            BlockReturned = Response(4)
            GoTo CopyBlock
Trace3:
            ' If communication was aborted, the retry failure is treated as an abort; otherwise a
            ' waveform-acquisition error is raised.
            If M3Communication.AbortComm Then
                On Error GoTo 0
                GoTo GetOut
            End If
            Err.Raise(errorWaveformAcquisition, "M3Communication.SendMessageAndGetResponse, Caller: M3Sensor.Waveform", "Unable to acquire sensor's waveform")
GoOn:
            If Not PBar Is Nothing Then PBar.Value = BlockReturned
            ' Marks the block the sensor actually returned, which may differ from the one
            ' requested.
            DoneArray(BlockReturned) = True
        Loop
GetOut:
        ' Errors while storing the results or hiding the progress bar are ignored, so the abort
        ' check below always runs.
        On Error Resume Next
        mintWaveformTemperatureA2D = TemperatureA2D
        WaveformLastCycles = WaveformTransmitCycles
        WaveformLastGain = WaveformGain
        WaveformData = TotalByteArray
        If Not PBar Is Nothing Then PBar.Visible = False
        On Error GoTo 0

        ' On abort, the newly stored buffer is zeroed and the error number that the handler routes
        ' to GetOut is raised to the caller.
        If M3Communication.AbortComm Then
            Call Me.ClearWaveformData() ' clear all values in the waveform (so that you can tell if the waveform acquisition happened or not)
            Err.Raise(&H800415B8, "User Aborted Process", "Process Aborted")
        End If
    End Sub
    ''' <summary>
    ''' Zeroes the waveform buffer in place; if no buffer has been assigned, the exception is
    ''' swallowed.
    ''' </summary>
    Private Sub ClearWaveformData()
        Dim i As Integer
        Try
            For i = 0 To mbyteWaveformData.GetUpperBound(0)
                mbyteWaveformData(i) = 0
            Next
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Writes one byte through WriteEeprom. The data is converted with CInt, and negative values
    ''' are shifted by 256, so -1 becomes 255. Only the low eight bits are kept, so 300 becomes 44.
    ''' Errors are reported in a message box rather than raised.
    ''' </summary>
    Public Sub WriteEE1Byte(ByVal EEadr As Object, ByVal EEdata As Object)
        Try
            Dim Data(0) As Byte
            Dim i As Integer
            i = CInt(EEdata)
            If i < 0 Then i = i + 256
            Data(0) = CByte(i And &HFF)
            Call WriteEeprom(CInt(EEadr), 1, Data)
        Catch ex As Exception
            MsgBox("Error writing data to EEPROM" & vbCrLf & Err.Description)
        End Try
    End Sub
End Class
