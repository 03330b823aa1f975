' Stand-in for one M3 acoustic level sensor behind the radio gateway (stubs/, test runs only).
' It holds the sensor's own state (MAC, model code, firmware versions, 1024-byte EEPROM with the
' defaults of M3Sensor.3.vb InitParameterStructures / M3Sensor.2.vb, event counter, stored records)
' and answers each request (as the header of 002_AcousticSensors/src/M3Communication.vb and the
' callers in M3Sensor*.vb describe it) from that state. Messages here are without the MAC:
' IDTag, HostID, LEN, CODE, data..., checksum.
Option Explicit On
Imports System.Math

Public Class SimSensor
    Public MAC(7) As Byte
    Public ModelCode As Integer
    Public MainFW As Integer
    Public UsFW As Integer
    Public BootloaderVersion As Integer = 3
    Public FirmwareRunning As Boolean = True
    Public TargetInches As Double = 20           ' distance to the simulated target (liquid level)
    Public EEPROM(1023) As Byte
    Public EventCounter As Integer
    Public Records As New List(Of Byte())        ' stored 8-byte records, newest first
    Public QuietUntil As DateTime                ' rebooting: no answers before this
    Public Shared WakeSecondsOverride As Double  ' --wake=S: auto-send period instead of the EEPROM's

    Const AmbientA2D As Integer = 123            ' true air temperature (22.2 C) around every sensor
    Private Rnd As Random
    Private TempOffset, DelayOffset, BattOffset As Integer
    Private HostID As Byte = 251, HostTalked As Boolean
    Private Wave(1663) As Byte, Block1(63) As Byte, Block2(63) As Byte, NextBlock As Integer = 2
    Private BlocksIn, BlockSum As Integer
    Private NextWake, ResendAt, NextCollect As DateTime
    Private LastAutoSend() As Byte

    ''' <summary>Spec "MAC:MODEL[:MAINFW[:USFW[:INCHES]]]" or "MAC:boot[:MODEL]" (bootloader only).</summary>
    Public Sub New(ByVal Spec As String)
        Dim Parts() As String = Spec.Split(":"c)
        Dim Hex As String = Parts(0).Replace("-", "")
        If Hex.Length <> 16 OrElse Parts.Length < 2 Then Throw New ArgumentException("bad sensor '" & Spec & "'")
        Dim Hash As Integer = 0
        For i As Integer = 0 To 7
            MAC(i) = Convert.ToByte(Hex.Substring(2 * i, 2), 16)
            Hash = (Hash * 31 + MAC(i)) And &HFFFFFF
        Next
        If Parts(1).ToLower = "boot" Then
            FirmwareRunning = False
            ModelCode = If(Parts.Length > 2, CInt(Parts(2)), 50)
        Else
            ModelCode = CInt(Parts(1))
        End If
        If ModelCode < 50 OrElse ModelCode > 55 Then Throw New ArgumentException("model code must be 50..55: " & Spec)
        MainFW = 32
        UsFW = If(ModelFreq = 150, 24, If(ModelFreq = 95, 10, 6))   ' as the bundled M3-150V32-24 etc.
        If FirmwareRunning AndAlso Parts.Length > 2 Then MainFW = CInt(Parts(2))
        If FirmwareRunning AndAlso Parts.Length > 3 Then UsFW = CInt(Parts(3))
        If FirmwareRunning AndAlso Parts.Length > 4 Then TargetInches = Double.Parse(Parts(4), Globalization.CultureInfo.InvariantCulture)
        ' Each unit differs a little from the next, as real ones do: derived from its MAC.
        Rnd = New Random(Hash)
        TempOffset = Hash Mod 5 - 2
        DelayOffset = (Hash \ 5) Mod 41 - 20
        BattOffset = (Hash \ 205) Mod 7 - 3
        InitEeprom()
        If FirmwareRunning Then
            For i As Integer = 1 To 3 : StoreRecord() : Next   ' a short history to look at
        End If
    End Sub

    Public ReadOnly Property ModelFreq() As Integer
        Get
            Select Case ModelCode
                Case 50, 52 : Return 150
                Case 51, 53 : Return 95
                Case Else : Return 50
            End Select
        End Get
    End Property

    Public ReadOnly Property Description() As String
        Get
            Dim Name() As String = {"M-3/150", "M-3/95", "M-3/150is", "M-3/95is", "M-3/50", "M-3/50is"}
            If Not FirmwareRunning Then Return MacText() & " bootloader only (version " & BootloaderVersion & "), model " & ModelCode & " once programmed"
            Return MacText() & " model " & ModelCode & " (" & Name(ModelCode - 50) & "), main FW " & MainFW & ", ultrasonic FW " & UsFW & ", target " & TargetInches & " in."
        End Get
    End Property

    Public Function MacText() As String
        Return BitConverter.ToString(MAC).Replace("-", ":")
    End Function

#Region "EEPROM"
    Private Function EE(ByVal Address As Integer, ByVal Count As Integer) As Long
        Dim Value As Long = 0
        For i As Integer = Count - 1 To 0 Step -1
            Value = Value * 256 + EEPROM(Address + i)
        Next
        Return Value
    End Function

    Private Function EESigned(ByVal Address As Integer, ByVal Count As Integer) As Integer
        Dim Value As Long = EE(Address, Count)
        If Value >= 2 ^ (8 * Count - 1) Then Value -= CLng(2 ^ (8 * Count))
        Return CInt(Value)
    End Function

    Private Sub SetEE(ByVal Address As Integer, ByVal Count As Integer, ByVal Value As Long)
        If Value < 0 Then Value += CLng(2 ^ (8 * Count))
        For i As Integer = 0 To Count - 1
            EEPROM(Address + i) = CByte(Value And 255)
            Value \= 256
        Next
    End Sub

    ' Thresholds 1-4 (one byte each) then switch times 2-4 (two bytes each), as at 11, 21, 68 and 78.
    Private Sub SetThresholds(ByVal Address As Integer, ByVal T() As Integer)
        For i As Integer = 0 To 3 : EEPROM(Address + i) = CByte(T(i)) : Next
        For i As Integer = 0 To 2 : SetEE(Address + 4 + 2 * i, 2, T(4 + i)) : Next
    End Sub

    ''' <summary>Defaults as InitParameterStructures/LoadModelValues give them; unclaimed bytes 255.</summary>
    Private Sub InitEeprom()
        Dim F As Integer = ModelFreq
        For i As Integer = 0 To 1023 : EEPROM(i) = 255 : Next
        SetEE(0, 1, 1)          ' IdTag
        SetEE(1, 3, 0)          ' DataCollectionInterval
        SetEE(4, 2, 0)          ' DeepSleepTimer
        SetEE(6, 2, 15)         ' AwakeTimer
        SetEE(8, 1, 0)          ' OutgoingMessageMode
        SetEE(9, 1, 0)          ' CommFailBoot
        SetEE(10, 1, 0)         ' UseSpMpThreshFromEE
        ' Ultra-short ping (Mp): defaults exist for the 50 kHz model only (0 elsewhere).
        SetThresholds(11, If(F = 50, {19, 10, 1, 0, 1100, 1500, 49500}, {0, 0, 0, 0, 0, 0, 0}))
        SetThresholds(21, SpDefaults())
        SetEE(31, 1, 10)        ' DataCollectionCal
        For i As Integer = 32 To 63 : EEPROM(i) = 32 : Next   ' UserDescription: spaces
        SetEE(64, 1, 0)         ' UseParamsFromEE
        SetEE(65, 1, 0)         ' Errors
        SetEE(66, 1, 0)         ' ExtendedBlanking1
        SetEE(67, 1, 0)         ' ExtendedBlanking2
        ' Long ping (Lp) = SensitivitiesLP(2) of M3Sensor.5.vb, times in ms * mSec2Timer1Units.
        Select Case F
            Case 150 : SetThresholds(78, {8, 6, 4, 2, 2400, 3200, 4000})
            Case 95 : SetThresholds(78, {8, 5, 2, 1, 8000, 12000, 16000})
            Case Else : SetThresholds(78, {14, 9, 6, 2, 12000, 16000, 20000})
        End Select
        SetEE(88, 1, 0)         ' BoxCarAverageLen
        SetEE(89, 1, 4)         ' NoEchoTimeout
        SetEE(90, 1, 0)         ' GainControlSP
        SetEE(91, 1, 1)         ' GainControlLP
        SetEE(92, 2, 0)         ' GainSwitchDistance
        SetEE(94, 1, 0)         ' PresetTemperatureEnable
        SetEE(95, 1, 119)       ' PresetTemperature (A2D)
        SetEE(96, 4, If(F = 50, 75000, 200000))   ' PingInterval
        SetEE(100, 1, 1)        ' UseShortPing
        SetEE(101, 1, 6)        ' AutoSendRecords
        SetEE(107, 2, -1)       ' SleepCal
        SetEE(109, 1, 10)       ' WaveformTransmitCycles
        SetEE(110, 1, 1)        ' WaveformGain
        SetEE(112, 2, If(F = 50, -45, -330))      ' RangeCal
        SetEE(114, 1, 5)        ' TemperatureCal
        SetEE(115, 4, 0)        ' SerialNumber
        SetEE(119, 2, 1800)     ' HourSleepValue
        UpdateUsedThresholds()
    End Sub

    Private Function SpDefaults() As Integer()
        Select Case ModelFreq
            Case 150 : Return If(UsFW >= 23, {20, 9, 1, 0, 3540, 4120, 48000}, {19, 18, 13, 8, 1400, 3000, 2400})
            Case 95 : Return If(UsFW >= 10, {17, 9, 1, 0, 4400, 5000, 48000}, {19, 18, 13, 8, 1700, 2300, 2700})
            Case Else : Return If(UsFW >= 6, {19, 10, 1, 0, 2940, 4410, 49500}, {19, 7, 2, 0, 1250, 1500, 1500})
        End Select
    End Function

    ''' <summary>
    ''' 68..77 report the short-ping thresholds in use: the EEPROM's own (21..30) when
    ''' UseSpMpThreshFromEE is 1, else the standard ones for the temperature (M3Sensor.2.vb
    ''' SetSpStandardThresholds), pushed later by Shorter Pings' Extended Blanking.
    ''' </summary>
    Private Sub UpdateUsedThresholds()
        If EEPROM(10) = 1 Then
            Array.Copy(EEPROM, 21, EEPROM, 68, 10)
            Return
        End If
        Dim T As Integer = TemperatureA2D(), D As Integer, Std() As Integer, Blank As Boolean
        Select Case ModelFreq
            Case 150
                D = 1500
                If T > 136 Then D = 1550
                If T > 153 Then D = 1600
                If T > 170 Then D = 1650
                If T > 187 Then D = 1700
                Std = {20, 10, 2, 0, D + 300, D + 600, SpDefaults()(6)}
                Blank = UsFW >= 24
            Case 95
                D = 1900
                If T > 136 Then D = 2200
                If T > 153 Then D = 2800
                If T > 170 Then D = 3000
                If T > 187 Then D = 3200
                If T > 192 Then D = 3400
                Std = {14, 10, If(T > 192, 2, 1), 0, D + 800, D + 1600, SpDefaults()(6)}
                Blank = UsFW >= 11
            Case Else
                Std = {19, 7, 2, 0, 1250, 1500, 54000}
        End Select
        If Blank AndAlso EEPROM(66) <> 0 Then
            Dim Ticks As Integer = CInt(Int(DistanceToTime(EEPROM(66) / 4, T) * 1000 * TicksPerMs() + 0.5))
            Std(4) += Ticks : Std(5) += Ticks
        End If
        SetThresholds(68, Std)
    End Sub
#End Region

#Region "Physics"
    Private Function TicksPerMs() As Integer
        Return If(ModelFreq = 50, 500, 2000)
    End Function

    ' Round trip time in seconds for a target at Inches (the formulas of M3Sensor.2.vb).
    Private Shared Function DistanceToTime(ByVal Inches As Double, ByVal A2D As Integer) As Double
        Return 2 * Inches / (789.9147 * Sqrt(223.15 + 0.587085 * A2D))
    End Function

    Private Shared Function TimeToDistance(ByVal Seconds As Double, ByVal A2D As Integer) As Double
        Return 0.5 * Seconds * 789.9147 * Sqrt(223.15 + 0.587085 * A2D)
    End Function

    ''' <summary>The temperature the sensor reports: its raw A2D plus TemperatureCal (signed, 114).</summary>
    Public Function TemperatureA2D() As Integer
        Return Max(0, Min(255, AmbientA2D - 5 + TempOffset + EESigned(114, 1)))
    End Function

    ' Transmit frequency by temperature, the tables of M3Sensor.4.vb FreqForTemperature.
    Private Function TableFreq(ByVal T As Integer) As Integer
        Dim F150() As Integer = {125000, 129032, 133333, 137931, 142857, 148148, 153846, 160000, 166667, 173913}
        Dim F95() As Integer = {83333, 85106, 86957, 88889, 90909, 93023, 95238, 97561, 100000, 102564, 105263, 108108, 111111}
        Dim T150() As Integer = {209, 191, 169, 150, 138, 118, 93, 76, 48}
        Dim T95() As Integer = {198, 189, 169, 155, 149, 139, 119, 111, 105, 104, 87, 71, 0}
        If ModelFreq = 150 Then
            For i As Integer = 0 To T150.Length - 1
                If T > T150(i) Then Return F150(i)
            Next
            Return F150(F150.Length - 1)
        End If
        For i As Integer = 0 To T95.Length - 1
            If T > T95(i) Then Return F95(i)
        Next
        Return F95(F95.Length - 1)
    End Function

    Private Function ResonantFreq() As Double
        Return If(ModelFreq = 50, 50000, TableFreq(TemperatureA2D()))
    End Function

    ' Transducer model per frequency: echo size at 20 in (A2D counts, low gain), high gain factor,
    ' cycles to build up, ring-down time constant (us).
    Private Sub Transducer(ByRef EchoK As Double, ByRef HighGain As Double, ByRef Nq As Double, ByRef RingTau As Double)
        Select Case ModelFreq
            Case 150 : EchoK = 31 : HighGain = 3 : Nq = 3 : RingTau = 200
            Case 95 : EchoK = 94 : HighGain = 4 : Nq = 3 : RingTau = 300
            Case Else : EchoK = 105 : HighGain = 1.1 : Nq = 1 : RingTau = 250
        End Select
    End Sub

    ''' <summary>
    ''' Receiver envelope in A2D counts at Us microseconds after the burst starts: baseline, the
    ''' transducer ring-down after the burst, the echo from the target and a weaker second echo.
    ''' </summary>
    Private Function Envelope(ByVal Us As Double, ByVal Cycles As Integer, ByVal Gain As Integer, ByVal Freq As Double) As Double
        Dim EchoK, HighGain, Nq, RingTau As Double
        Transducer(EchoK, HighGain, Nq, RingTau)
        Dim F0 As Double = ResonantFreq()
        Dim Drive As Double = (1 - Exp(-Max(Cycles, 1) / Nq)) / (1 + ((Freq - F0) / (F0 / 8)) ^ 2)
        Dim G As Double = If(Gain > 0, HighGain, 1)
        Dim Burst As Double = Max(Cycles, 1) * 1000000.0 / Freq
        Dim V As Double = If(Gain > 0, 50, 45)
        If Us < Burst Then
            V += 1000 * Drive
        Else
            V += 450 * G * Drive * Exp(-(Us - Burst) / RingTau)
        End If
        Dim Tof As Double = DistanceToTime(TargetInches, AmbientA2D) * 1000000.0
        Dim E As Double = EchoK * G * Drive * 20 / Max(TargetInches, 1)
        Dim Peak As Double = Burst + 150
        For Each Echo In {New Double() {Tof, E}, New Double() {2 * Tof, E / 4}}
            Dim X As Double = Us - Echo(0)
            If X > 0 AndAlso X < Peak Then V += Echo(1) * (1 - Exp(-3 * X / Peak)) / (1 - Exp(-3))
            If X >= Peak Then V += Echo(1) * Exp(-(X - Peak) / 150)
        Next
        Return V
    End Function
#End Region

#Region "Measurements"
    ''' <summary>One ping: the 8-byte status/history record for event number EventNo.</summary>
    Private Function Measure(ByVal EventNo As Integer) As Byte()
        Dim F As Integer = ModelFreq, T As Integer = TemperatureA2D()
        Dim SpeedA2D As Integer = If(EEPROM(94) = 1, EEPROM(95), T)
        Dim EchoK, HighGain, Nq, RingTau As Double
        Transducer(EchoK, HighGain, Nq, RingTau)
        Dim Level As Double = EchoK * If(EEPROM(91) > 0, HighGain, 1) * (1 - Exp(-10 / Nq)) * 20 / Max(TargetInches, 1)
        Dim Strength As Integer = If(Level >= 80, 3, If(Level >= 40, 2, If(Level >= 10, 1, 0)))
        Dim MinIn As Double = If(F = 150, 3.8, If(F = 95, 6, 11.6))
        Dim MaxIn As Double = If(F = 150, 97, If(F = 95, 156, 672))
        Dim Range As Integer = 0
        If Strength > 0 AndAlso TargetInches >= MinIn AndAlso TargetInches <= MaxIn Then
            ' Capture time in Timer1 ticks: true flight time, the unit's own delay, plus RangeCal.
            Dim TicksPerUs As Double = TicksPerMs() / 1000
            Dim Inches As Double = TargetInches + (Rnd.NextDouble - 0.5) * 0.04
            Dim Ticks As Double = DistanceToTime(Inches, AmbientA2D) * 1000000.0 * TicksPerUs _
                + If(F = 50, 45 + DelayOffset \ 4, 330 + DelayOffset) + EESigned(112, 2)
            Range = CInt(TimeToDistance(Ticks / TicksPerUs / 1000000.0, SpeedA2D) * If(F = 50, 64, 128))
            Range = Max(0, Min(65279, Range))     ' MSB 255 is the history end mark
        Else
            Strength = 0
        End If
        Dim ShortPing As Boolean = EEPROM(100) = 1 AndAlso TargetInches <= If(F = 150, 8, If(F = 95, 15, 0))
        Dim St1 As Integer = If(EEPROM(65) <> 0, &H80, 0) Or If(EEPROM(90) <> 0, &H10, 0) Or (3 << 2) Or Strength
        Dim St2 As Integer = (Sensitivity() << 5) Or ((EEPROM(91) And 3) << 3) Or If(EEPROM(94) = 1, 4, 0) _
            Or If(ShortPing, 2, 0) Or If(F = 50, 1, 0)
        Dim Batt As Integer = 200 + BattOffset + Rnd.Next(0, 2)
        Return New Byte() {CByte(EventNo And 255), CByte(EventNo >> 8 And 255), CByte(St1), CByte(St2),
                           CByte(Range And 255), CByte(Range >> 8), CByte(T), CByte(Batt)}
    End Function

    ' Index of the SensitivitiesLP row (thresholds 1-4 at 78..81) in use; 6 = custom.
    Private Function Sensitivity() As Integer
        Dim Rows As String
        Select Case ModelFreq
            Case 150 : Rows = "18,12,8,4 14,8,6,3 8,6,4,2 8,6,4,2 4,3,2,1 1,0,0,0"
            Case 95 : Rows = "18,12,7,3 14,6,4,2 8,5,2,1 8,5,2,1 4,3,2,1 1,0,0,0"
            Case Else : Rows = "22,17,11,6 19,13,7,3 14,9,6,2 14,9,6,2 12,8,6,2 10,7,4,1"
        End Select
        Dim Mine As String = EEPROM(78) & "," & EEPROM(79) & "," & EEPROM(80) & "," & EEPROM(81)
        Dim Index As Integer = Array.IndexOf(Rows.Split(" "c), Mine)
        Return If(Index < 0, 6, Index)
    End Function

    Private Function StoreRecord() As Byte()
        EventCounter = If(EventCounter >= 65535, 1, EventCounter + 1)
        Dim Rec() As Byte = Measure(EventCounter)
        Records.Insert(0, Rec)
        If Records.Count > 255 Then Records.RemoveAt(255)
        Return Rec
    End Function

    ''' <summary>Records for history slots Pointer.. (1 = newest); past the end 8 bytes of 255.</summary>
    Private Function HistoryBody(ByVal Pointer As Integer, ByVal Count As Integer) As Byte()
        Dim Body As New List(Of Byte) From {1, CByte(Pointer), CByte(Count)}
        For Slot As Integer = Pointer To Pointer + Count - 1
            If Slot >= 1 AndAlso Slot <= Records.Count Then
                Body.AddRange(Records(Slot - 1))
            Else
                For i As Integer = 1 To 8 : Body.Add(255) : Next
            End If
        Next
        Return Body.ToArray
    End Function

    ''' <summary>Takes a waveform with the EEPROM's WaveformTransmitCycles (109) and WaveformGain (110).</summary>
    Private Sub AcquireWaveform()
        Dim Cycles As Integer = If(EEPROM(109) = 0, 10, EEPROM(109)), Gain As Integer = EEPROM(110)
        Dim T As Integer = TemperatureA2D()
        Dim Freq As Double = ResonantFreq()
        ' Sample times as M3Sensor.4.vb WaveformStartTime/WaveformEndTime lay them out (us).
        Dim Start As Double = Cycles * 1000000.0 / TableFreq(T) + 4.2 + 22.8
        Dim Osc As Double = If(ModelFreq = 50 AndAlso Cycles = 10, 99415.3, 41187.4)
        Dim Dt As Double = (Osc - 5) / 1664
        For k As Integer = 0 To 1663
            Wave(k) = CByte(Max(0, Min(255, Round(Envelope(Start + k * Dt, Cycles, Gain, Freq) + Rnd.Next(-2, 3)))))
        Next
        Array.Clear(Block1, 0, 64) : Array.Clear(Block2, 0, 64)
        Block1(0) = CByte(Cycles) : Block1(1) = CByte(Gain And 255) : Block1(2) = CByte(ModelCode)
        Dim Hz As Integer = CInt(Freq)
        Block1(3) = CByte(Hz And 255) : Block1(4) = CByte(Hz >> 8 And 255) : Block1(5) = CByte(Hz >> 16 And 255)
        Array.Copy(Measure(0), 0, Block2, 0, 8)
        Block2(47) = CByte(T)                 ' reply byte 52 of block 2: temperature A2D
        NextBlock = 2
    End Sub

    Private Function WaveBlock(ByVal Block As Integer) As Byte()
        Block = Max(1, Min(28, Block))
        Dim Body(65) As Byte
        Body(0) = 10 : Body(1) = CByte(Block)
        If Block = 1 Then Array.Copy(Block1, 0, Body, 2, 64)
        If Block = 2 Then Array.Copy(Block2, 0, Body, 2, 64)
        If Block > 2 Then Array.Copy(Wave, (Block - 3) * 64, Body, 2, 64)
        Return Body
    End Function

    ''' <summary>Test ultrasonics: temperature, ring-down (Timer1 ticks), peak in the window.</summary>
    Private Function TestUltrasonics(ByVal M() As Byte) As Byte()
        Dim Pings As Integer = Max(1, CInt(M(4))), Thr As Integer = M(5), Cycles As Integer = Max(1, CInt(M(7))), Gain As Integer = M(8)
        Dim Freq As Double = If(M(6) = 0, ResonantFreq(), 4000000.0 / M(6))
        Dim TicksPerUs As Double = TicksPerMs() / 1000
        Dim Level As Double = If(Gain > 0, 50, 45) + 6 * Thr, Us As Double = Cycles * 1000000.0 / Freq
        Do While Us < 40000 AndAlso Envelope(Us, Cycles, Gain, Freq) > Level
            Us += 1
        Loop
        Dim Ring As Integer = CInt(Min(65535, Us * TicksPerUs))
        Dim Peak As Double = 0
        For Tk As Integer = M(9) + 256 * M(10) To M(11) + 256 * M(12) Step 4
            Peak = Max(Peak, Envelope(Tk / TicksPerUs, Cycles, Gain, Freq))
        Next
        Peak = Min(255, Peak + Rnd.Next(0, 3) / Sqrt(Pings))
        Return New Byte() {252, CByte(TemperatureA2D()), CByte(Ring And 255), CByte(Ring >> 8 And 255), CByte(Peak)}
    End Function
#End Region

#Region "Messages"
    ''' <summary>Reply message: IDTag, HostID, LEN, Body..., checksum; LEN counts all of it.</summary>
    Public Shared Function Reply(ByVal IdTag As Byte, ByVal Host As Byte, ByVal Body() As Byte) As Byte()
        Dim Msg(Body.Length + 3) As Byte
        Msg(0) = IdTag : Msg(1) = Host : Msg(2) = CByte(Msg.Length)
        Body.CopyTo(Msg, 3)
        Dim Sum As Integer = 0
        For i As Integer = 0 To Msg.Length - 2 : Sum += Msg(i) : Next
        Msg(Msg.Length - 1) = CByte(Sum And 255)
        Return Msg
    End Function

    Public Function ChecksumError(ByVal M() As Byte) As Byte()
        If Now < QuietUntil Then Return Nothing
        Return Reply(M(0), M(1), {&HCA})
    End Function

    ''' <summary>Answers one request with a good checksum; Nothing = no answer.</summary>
    Public Function Receive(ByVal M() As Byte) As Byte()
        If Now < QuietUntil OrElse M.Length < 5 Then Return Nothing
        Dim Id As Byte = M(0), Code As Integer = M(3), Len As Integer = M(2)
        HostID = M(1) : HostTalked = True
        Dim Ack() As Byte = {&HC8, CByte(Code)}
        If Code = 250 Then Return Reply(Id, HostID, Bootload(M))
        If Not FirmwareRunning Then Return Reply(Id, HostID, {250, CByte(BootloaderVersion)})
        Select Case Code
            Case 100   ' misc info
                Return Reply(Id, HostID, {100, CByte(ModelCode), CByte(MainFW And 255), CByte(MainFW >> 8), CByte(UsFW And 255), CByte(UsFW >> 8)})
            Case 35    ' read EEPROM
                Dim Adr As Integer = M(4) + 256 * M(5), N As Integer = M(6)
                If Len <> 8 OrElse Adr + N > 1024 OrElse N > 247 Then Return Nothing
                Dim Body(N + 3) As Byte
                Body(0) = 35 : Body(1) = M(4) : Body(2) = M(5) : Body(3) = CByte(N)
                Array.Copy(EEPROM, Adr, Body, 4, N)
                Return Reply(Id, HostID, Body)
            Case 25    ' write EEPROM: status 0 done, 1 protected area (112..120, use command 21), 2 bad address
                Dim Adr As Integer = M(4) + 256 * M(5), N As Integer = M(6), Status As Byte = 0
                If Len <> 8 + N Then Return Nothing
                If Adr + N > 1024 Then
                    Status = 2
                ElseIf Adr <= 120 AndAlso Adr + N > 112 Then
                    Status = 1
                Else
                    Array.Copy(M, 7, EEPROM, Adr, N)
                    UpdateUsedThresholds()
                End If
                Return Reply(Id, HostID, {&HC8, 25, Status})
            Case 21    ' protected write, key 77
                Dim Adr As Integer = M(4) + 256 * M(5)
                If Len <> 9 OrElse M(7) <> 77 OrElse Adr > 1023 Then Return Nothing
                EEPROM(Adr) = M(6)
                UpdateUsedThresholds()
                Return Reply(Id, HostID, Ack)
            Case 2     ' acquire: not stored, event number 0 ("unstored")
                Return Reply(Id, HostID, Concat({2}, Measure(0)))
            Case 3     ' acquire and store
                Return Reply(Id, HostID, Concat({3}, StoreRecord()))
            Case 1     ' history page
                If Len <> 7 OrElse M(5) > 31 Then Return Nothing
                Return Reply(Id, HostID, HistoryBody(M(4), M(5)))
            Case 101   ' clear history: {5,101} asks, {6,101,71} clears
                If Len = 6 AndAlso M(4) = 71 Then Records.Clear()
                Return Reply(Id, HostID, Ack)
            Case 102   ' reset event counter
                EventCounter = 0
                Return Reply(Id, HostID, Ack)
            Case 199   ' boot: {5,199} asks, {6,199,71} restarts (silent for a second)
                If Len = 6 AndAlso M(4) = 71 Then
                    QuietUntil = Now.AddSeconds(1)
                    NextBlock = 2
                End If
                Return Reply(Id, HostID, Ack)
            Case 104   ' keep radio awake
                Return Reply(Id, HostID, Ack)
            Case 252
                If Len <> 14 Then Return Nothing
                Return Reply(Id, HostID, TestUltrasonics(M))
            Case 10    ' waveform start: block 1
                AcquireWaveform()
                Return Reply(Id, HostID, WaveBlock(1))
            Case 200   ' waveform ack (FW < 29): next block
                NextBlock += 1
                Return Reply(Id, HostID, WaveBlock(NextBlock - 1))
            Case 201   ' waveform resend block b
                If Len <> 7 Then Return Nothing
                NextBlock = M(5) + 1
                Return Reply(Id, HostID, WaveBlock(M(5)))
        End Select
        Return Nothing
    End Function

    Private Shared Function Concat(ByVal A() As Byte, ByVal B() As Byte) As Byte()
        Dim R(A.Length + B.Length - 1) As Byte
        A.CopyTo(R, 0) : B.CopyTo(R, A.Length)
        Return R
    End Function

    ''' <summary>
    ''' The bootload sequence of M3Sensor.5.vb Bootload: {5,250} and {6,250,71} acknowledged, 64-byte
    ''' blocks in order (the old firmware is gone from block 0 on), end with the block count, final
    ''' with the low byte of the sum of all block bytes: 83 and the firmware runs, else 70.
    ''' </summary>
    Private Function Bootload(ByVal M() As Byte) As Byte()
        Select Case M(2)
            Case 5 : Return {&HC8, 250}
            Case 6
                BlocksIn = 0 : BlockSum = 0
                Return {&HC8, 250}
            Case 71
                Dim Index As Integer = M(4) + 256 * M(5)
                If Index = BlocksIn Then
                    If Index = 0 Then FirmwareRunning = False : BlockSum = 0
                    For i As Integer = 6 To 69 : BlockSum += M(i) : Next
                    BlocksIn += 1
                ElseIf Index <> BlocksIn - 1 Then
                    Return Nothing    ' out of order: no acknowledgement
                End If
                Return {&HC8, 71}
            Case 7
                Dim Count As Integer = M(4) + 256 * M(5)
                Return {250, 13, CByte(If(Count = BlocksIn AndAlso Count > 0, 96, 0))}
            Case 8
                If M(4) = 13 AndAlso M(5) = 96 AndAlso BlocksIn > 0 AndAlso M(6) = (BlockSum And 255) Then
                    FirmwareRunning = True
                    BlocksIn = 0
                    Return {250, 83}
                End If
                Return {250, 70}
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Called often by the main loop. Data Collection Interval (1-3, s) stores records; with
    ''' OutgoingMessageMode (8) 1/2/3/5/6 and DeepSleepTimer (4-5) not 0 the sensor wakes every
    ''' DeepSleepTimer * 2.048 s and sends a command-1 frame of its newest AutoSendRecords (101)
    ''' records (5/6 first store one); 2/6 resend it after half the awake period, 3 only if the host
    ''' said nothing meanwhile. Returns the messages to send unasked.
    ''' </summary>
    Public Function Tick() As List(Of Byte())
        Dim Out As New List(Of Byte())
        If Not FirmwareRunning OrElse Now < QuietUntil Then Return Out
        Dim Mode As Integer = EEPROM(8), Sleep As Long = EE(4, 2), Dci As Long = EE(1, 3)
        If Dci > 0 AndAlso Mode <> 5 AndAlso Mode <> 6 Then
            If NextCollect = Nothing Then NextCollect = Now.AddSeconds(Dci)
            If Now >= NextCollect Then StoreRecord() : NextCollect = Now.AddSeconds(Dci)
        Else
            NextCollect = Nothing
        End If
        If Sleep = 0 OrElse Array.IndexOf({1, 2, 3, 5, 6}, Mode) < 0 Then
            NextWake = Nothing : ResendAt = Nothing
            Return Out
        End If
        Dim Period As Double = If(WakeSecondsOverride > 0, WakeSecondsOverride, Sleep * 2.048)
        If NextWake = Nothing Then NextWake = Now.AddSeconds(Period)
        If Now >= NextWake Then
            NextWake = Now.AddSeconds(Period)
            If Mode >= 5 Then StoreRecord()
            Dim N As Integer = Min(Max(1, CInt(EEPROM(101))), 8)
            N = Min(N, Records.Count)
            If N > 0 Then
                LastAutoSend = Reply(EEPROM(0), HostID, HistoryBody(1, N))
                Out.Add(LastAutoSend)
                HostTalked = False
                If Mode = 2 OrElse Mode = 3 OrElse Mode = 6 Then
                    ResendAt = Now.AddSeconds(If(WakeSecondsOverride > 0, Period / 4, EE(6, 2) * 2.048 / 2))
                End If
            End If
        End If
        If ResendAt <> Nothing AndAlso Now >= ResendAt Then
            ResendAt = Nothing
            If Not (Mode = 3 AndAlso HostTalked) Then Out.Add(LastAutoSend)
        End If
        Return Out
    End Function
#End Region
End Class
