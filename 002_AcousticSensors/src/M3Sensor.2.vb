' Sets up the per-model tuning values for a sensor selected by ModelFreq (50, 95 or 150) and
' converts threshold switch times between milliseconds and timer-1 counts. It also converts
' between a distance in inches and an echo time using a temperature A2D reading, and computes the
' short-ping standard thresholds from temperature and blanking. ParameterValue reads the current
' settings back by name. LoadModelValues must run before SetSpStandardThresholds, because the
' latter reads mSec2Timer1Units and Thresh4TimeSpDefaultT1, which only LoadModelValues sets.
Imports System.IO.Ports
Imports System.Math

Partial Public Class M3Sensor
#Region "General"
#Region "Variables"
    'model defaults are set using loadmodelvalues()

#End Region

    ''' <summary>
    ''' Fills every model-dependent limit and default from ModelFreq and UltrasonicFWVersion;
    ''' ModelFreq and the SensitivitiesLP table must already be loaded, because nothing here checks
    ''' them.
    ''' </summary>
    Private Sub LoadModelValues()
        ' Timer-1 counts per millisecond: 500 for the 50 model and 2000 for every other value, so
        ' 1 ms is 500 or 2000 counts.
        If ModelFreq = 50 Then
            mSec2Timer1Units = 500
        Else
            mSec2Timer1Units = 2000
        End If
        Thresh1Min = 1
        Thresh234Min = 0  'set for all models--will result in threshmin for model
        ThreshMax = 22
        If ModelFreq = 50 Then
            ThreshSwitchTimeMinT1 = 785
            ThreshSwitchTimeMaxT1 = 54557
        Else
            ThreshSwitchTimeMinT1 = 1093  'change if minsamples ever reduced
            ThreshSwitchTimeMaxT1 = 49600
        End If
        ' CInt rounds to the nearest integer with ties to even. For the 50 model, 785/500 = 1.57
        ' gives 2 and 54557/500 = 109.114 gives 109. Otherwise, 1093/2000 = 0.5465 gives 1 and
        ' 49600/2000 = 24.8 gives 25.
        ThreshSwitchTimeMinMs = CInt(ThreshSwitchTimeMinT1 / mSec2Timer1Units)
        ThreshSwitchTimeMaxMs = CInt(ThreshSwitchTimeMaxT1 / mSec2Timer1Units)

        ' Long-ping defaults come from entry 2 of SensitivitiesLP. Its times are held in ms, so
        ' they are multiplied by mSec2Timer1Units to get counts, the reverse of the short-ping
        ' branches below.
        Thresh1LpDefault = SensitivitiesLP(2).Thresh1
        Thresh2LpDefault = SensitivitiesLP(2).Thresh2
        Thresh3LpDefault = SensitivitiesLP(2).Thresh3
        Thresh4LpDefault = SensitivitiesLP(2).Thresh4
        Thresh2TimeLpDefaultT1 = CInt(mSec2Timer1Units * SensitivitiesLP(2).Thresh2Time)
        Thresh2TimeLpDefaultMs = SensitivitiesLP(2).Thresh2Time
        Thresh3TimeLpDefaultT1 = CInt(mSec2Timer1Units * SensitivitiesLP(2).Thresh3Time)
        Thresh3TimeLpDefaultMs = SensitivitiesLP(2).Thresh3Time
        Thresh4TimeLpDefaultT1 = CInt(mSec2Timer1Units * SensitivitiesLP(2).Thresh4Time)
        Thresh4TimeLpDefaultMs = SensitivitiesLP(2).Thresh4Time

        ' Exactly one of the three model blocks runs; for any other ModelFreq the range,
        ' short-ping and calibration values keep whatever they held before.
        If ModelFreq = 150 Then
            ' MaxRange128 is MaxRangeIn times 128, and MinRange128 is close to MinRangeIn times
            ' 128: 486/128 = 3.797, about 3.8 inches.
            MaxRange128 = (97 * 128)
            MaxRangeIn = 97
            MinRange128 = 486
            MinRangeIn = 3.8
            MaxRangeSPIn = "8"

            ' Firmware 23 or later gets its own short-ping set. Ms values are counts over 2000
            ' here, so 3540 gives 1.77 ms and 48000 gives 24 ms.
            If UltrasonicFWVersion >= 23 Then
                Thresh1SpDefault = 20
                Thresh2SpDefault = 9
                Thresh3SpDefault = 1
                Thresh4SpDefault = 0
                Thresh2TimeSpDefaultT1 = 3540
                Thresh2TimeSpDefaultMs = CDbl(Thresh2TimeSpDefaultT1 / mSec2Timer1Units)
                Thresh3TimeSpDefaultT1 = 4120
                Thresh3TimeSpDefaultMs = CDbl(Thresh3TimeSpDefaultT1 / mSec2Timer1Units)
                Thresh4TimeSpDefaultT1 = 48000
                Thresh4TimeSpDefaultMs = CDbl(Thresh4TimeSpDefaultT1 / mSec2Timer1Units)
            Else
                Thresh1SpDefault = 19
                Thresh2SpDefault = 18
                Thresh3SpDefault = 13
                Thresh4SpDefault = 8
                Thresh2TimeSpDefaultT1 = 1400
                Thresh2TimeSpDefaultMs = CDbl(Thresh2TimeSpDefaultT1 / mSec2Timer1Units)
                Thresh3TimeSpDefaultT1 = 3000
                Thresh3TimeSpDefaultMs = CDbl(Thresh3TimeSpDefaultT1 / mSec2Timer1Units)
                Thresh4TimeSpDefaultT1 = 2400
                Thresh4TimeSpDefaultMs = CDbl(Thresh4TimeSpDefaultT1 / mSec2Timer1Units)
            End If
            RangeCalMin = -550
            RangeCalMax = -260
            RangeCalDefault = -330
        End If
        If ModelFreq = 95 Then
            ' 156*128 matches MaxRangeIn = 26*6 = 156 inches, and 768/128 = 6 matches MinRangeIn.
            MaxRange128 = (156 * 128)
            MaxRangeIn = 26 * 6
            MinRange128 = 768
            MinRangeIn = 6
            MaxRangeSPIn = "15"

            If UltrasonicFWVersion >= 10 Then
                Thresh1SpDefault = 17
                Thresh2SpDefault = 9
                Thresh3SpDefault = 1
                Thresh4SpDefault = 0
                Thresh2TimeSpDefaultT1 = 4400
                Thresh2TimeSpDefaultMs = CDbl(Thresh2TimeSpDefaultT1 / mSec2Timer1Units)
                Thresh3TimeSpDefaultT1 = 5000
                Thresh3TimeSpDefaultMs = CDbl(Thresh3TimeSpDefaultT1 / mSec2Timer1Units)
                Thresh4TimeSpDefaultT1 = 48000
                Thresh4TimeSpDefaultMs = CDbl(Thresh4TimeSpDefaultT1 / mSec2Timer1Units)
            Else
                Thresh1SpDefault = 19
                Thresh2SpDefault = 18
                Thresh3SpDefault = 13
                Thresh4SpDefault = 8
                Thresh2TimeSpDefaultT1 = 1700
                Thresh2TimeSpDefaultMs = CDbl(Thresh2TimeSpDefaultT1 / mSec2Timer1Units)
                Thresh3TimeSpDefaultT1 = 2300
                Thresh3TimeSpDefaultMs = CDbl(Thresh3TimeSpDefaultT1 / mSec2Timer1Units)
                Thresh4TimeSpDefaultT1 = 2700
                Thresh4TimeSpDefaultMs = CDbl(Thresh4TimeSpDefaultT1 / mSec2Timer1Units)
            End If
            RangeCalMin = -500
            RangeCalMax = -200
            RangeCalDefault = -330
        End If
        If ModelFreq = 50 Then
            ' 84*1024 equals 672*128, so the inches-times-128 scale still holds for MaxRangeIn =
            ' 84*8 = 672.
            MaxRange128 = (84 * 1024)
            MaxRangeIn = 84 * 8
            MinRange128 = 1484
            MinRangeIn = 11.6
            MaxRangeSPIn = "XX"

            ' Counts become ms over 500 for this model, so 2940 gives 5.88 ms and 49500 gives 99
            ' ms.
            If UltrasonicFWVersion >= 6 Then
                Thresh1SpDefault = 19
                Thresh2SpDefault = 10
                Thresh3SpDefault = 1
                Thresh4SpDefault = 0
                Thresh2TimeSpDefaultT1 = 2940
                Thresh2TimeSpDefaultMs = CDbl(Thresh2TimeSpDefaultT1 / mSec2Timer1Units)
                Thresh3TimeSpDefaultT1 = 4410
                Thresh3TimeSpDefaultMs = CDbl(Thresh3TimeSpDefaultT1 / mSec2Timer1Units)
                Thresh4TimeSpDefaultT1 = 49500
                Thresh4TimeSpDefaultMs = CDbl(Thresh4TimeSpDefaultT1 / mSec2Timer1Units)
            Else
                Thresh1SpDefault = 19
                Thresh2SpDefault = 7
                Thresh3SpDefault = 2
                Thresh4SpDefault = 0
                Thresh2TimeSpDefaultT1 = 1250
                Thresh2TimeSpDefaultMs = CDbl(Thresh2TimeSpDefaultT1 / mSec2Timer1Units)
                Thresh3TimeSpDefaultT1 = 1500
                Thresh3TimeSpDefaultMs = CDbl(Thresh3TimeSpDefaultT1 / mSec2Timer1Units)
                Thresh4TimeSpDefaultT1 = 1500
                Thresh4TimeSpDefaultMs = CDbl(Thresh4TimeSpDefaultT1 / mSec2Timer1Units)
            End If
            ' Only the 50 model sets the multi-ping defaults and standards; the other models never
            ' assign them here.
            Thresh1MpDefault = 19
            Thresh2MpDefault = 10
            Thresh3MpDefault = 1
            Thresh4MpDefault = 0
            Thresh2TimeMpDefaultT1 = 1100
            Thresh2TimeMpDefaultMs = CDbl(Thresh2TimeMpDefaultT1 / mSec2Timer1Units)
            Thresh3TimeMpDefaultT1 = 1500
            Thresh3TimeMpDefaultMs = CDbl(Thresh3TimeMpDefaultT1 / mSec2Timer1Units)
            Thresh4TimeMpDefaultT1 = 49500
            Thresh4TimeMpDefaultMs = CDbl(Thresh4TimeMpDefaultT1 / mSec2Timer1Units)

            Thresh1MpStandard = 19
            Thresh2MpStandard = 7
            Thresh3MpStandard = 2
            Thresh4MpStandard = 0
            Thresh2TimeMpStandardT1 = 1000
            Thresh2TimeMpStandardMs = CDbl(Thresh2TimeMpStandardT1 / mSec2Timer1Units)
            Thresh3TimeMpStandardT1 = 1250
            Thresh3TimeMpStandardMs = CDbl(Thresh3TimeMpStandardT1 / mSec2Timer1Units)
            Thresh4TimeMpStandardT1 = 1500
            Thresh4TimeMpStandardMs = CDbl(Thresh4TimeMpStandardT1 / mSec2Timer1Units)

            RangeCalMin = -500
            RangeCalMax = -1
            RangeCalDefault = -45
        End If
    End Sub

    'minimums for all thresholds except mp threshold 1


    Friend Function DistanceToTime(ByVal Inches As Double, Optional ByVal TemptureA2D As Integer = 120) As Double
        ' Returns seconds for a round trip, hence the factor 2. At the default A2D of 120 the root
        ' term is sqrt(223.15 + 70.45) ≈ 17.135, so the divisor is about 13,535 inches per second
        ' and 10 inches gives about 1.48 ms.
        DistanceToTime = (2 * Inches) / (789.9147 * Sqrt(223.15 + 0.587085 * TemptureA2D))
    End Function


    Friend Function TimeToDistance(ByVal Seconds As Double, Optional ByVal TemptureA2D As Integer = 120) As Double
        ' Exact inverse of DistanceToTime for the same A2D: 0.00148 s at A2D 120 gives back about
        ' 10 inches.
        TimeToDistance = (0.5 * Seconds * 789.9147) * Sqrt(223.15 + 0.587085 * TemptureA2D)
    End Function
    ''' <summary>
    ''' Always returns 0. It reads ExtendedBlanking1, mSec2Timer1Units and Thresh4TimeSpDefaultT1,
    ''' so LoadModelValues must have run for the current model first.
    ''' </summary>
    Friend Function SetSpStandardThresholds(Optional ByVal TemperatureA2D As Integer = 120, Optional ByVal Blanking1mSec As Double = -1) As Integer
        'sets spi standard thresholds based on temp and extended blanking 1 (if applicable)
        SetSpStandardThresholds = 0
        If ModelFreq = 150 Then
            Thresh1SpStandard = 20 ' 150Khz standard
            Thresh2SpStandard = 10
            Thresh3SpStandard = 2
            Thresh4SpStandard = 0
            Thresh4TimeSpStandardT1 = Thresh4TimeSpDefaultT1
            ' Each later If overrides the earlier one, so the highest band the A2D value exceeds
            ' wins. For example, 160 passes 136 and 153 and gives 1600.
            Dim Thresh2To3Delay As Integer = 1500
            If TemperatureA2D > 136 Then Thresh2To3Delay = 1550
            If TemperatureA2D > 153 Then Thresh2To3Delay = 1600
            If TemperatureA2D > 170 Then Thresh2To3Delay = 1650
            If TemperatureA2D > 187 Then Thresh2To3Delay = 1700
            ' With a delay of 1600, the threshold 2 and 3 times are 1900 and 2200 counts, or 0.95
            ' ms and 1.1 ms after the division below.
            Thresh2TimeSpStandardT1 = Thresh2To3Delay + 300
            Thresh3TimeSpStandardT1 = Thresh2To3Delay + 600
            If UltrasonicFWVersion >= 24 Then
                ' -1 means the caller gave no blanking, so it is derived from ExtendedBlanking1 at
                ' this temperature. Passing 0 skips the shift entirely.
                If Blanking1mSec = -1 Then Blanking1mSec = DistanceToTime(ExtendedBlanking1, TemperatureA2D) * 1000
                If Blanking1mSec <> 0 Then
                    Dim Blanking1TimeT1 As Integer
                    ' Adding 0.5 before Int rounds a positive ms value to the nearest count: 0.5
                    ' ms becomes 1000 counts, pushing both switch times later by that amount.
                    Blanking1TimeT1 = CInt(Int(Blanking1mSec * mSec2Timer1Units + 0.5))
                    Thresh2TimeSpStandardT1 += Blanking1TimeT1
                    Thresh3TimeSpStandardT1 += Blanking1TimeT1
                End If
            End If
        End If
        If ModelFreq = 95 Then
            Thresh1SpStandard = 14 ' 95Khz standard
            Thresh2SpStandard = 10
            Thresh3SpStandard = 1
            ' Above A2D 192 threshold 3 rises to 2, and the delay also reaches its top step of
            ' 3400.
            If TemperatureA2D > 192 Then Thresh3SpStandard = 2
            Thresh4SpStandard = 0
            Dim Thresh2To3Delay As Integer = 1900
            If TemperatureA2D > 136 Then Thresh2To3Delay = 2200
            If TemperatureA2D > 153 Then Thresh2To3Delay = 2800
            If TemperatureA2D > 170 Then Thresh2To3Delay = 3000
            If TemperatureA2D > 187 Then Thresh2To3Delay = 3200
            If TemperatureA2D > 192 Then Thresh2To3Delay = 3400
            ' The offsets are 800 and 1600 counts here. At A2D 180 the delay is 3000, giving 3800
            ' and 4600 counts, or 1.9 ms and 2.3 ms.
            Thresh2TimeSpStandardT1 = Thresh2To3Delay + 800
            Thresh3TimeSpStandardT1 = Thresh2To3Delay + 1600
            Thresh4TimeSpStandardT1 = Thresh4TimeSpDefaultT1
            If UltrasonicFWVersion >= 11 Then
                If Blanking1mSec = -1 Then Blanking1mSec = DistanceToTime(ExtendedBlanking1, TemperatureA2D) * 1000
                If Blanking1mSec <> 0 Then
                    Dim Blanking1TimeT1 As Integer
                    Blanking1TimeT1 = CInt(Int(Blanking1mSec * mSec2Timer1Units + 0.5))
                    Thresh2TimeSpStandardT1 += Blanking1TimeT1
                    Thresh3TimeSpStandardT1 += Blanking1TimeT1
                End If
            End If
        End If
        ' The 50 model uses fixed values with no temperature or blanking adjustment: 1250, 1500
        ' and 54000 counts are 2.5, 3 and 108 ms.
        If ModelFreq = 50 Then
            Thresh1SpStandard = 19
            Thresh2SpStandard = 7
            Thresh3SpStandard = 2
            Thresh4SpStandard = 0
            Thresh2TimeSpStandardT1 = 1250
            Thresh3TimeSpStandardT1 = 1500
            Thresh4TimeSpStandardT1 = 54000
        End If
        ' Runs for every model, so if ModelFreq matches no branch, whatever counts were held
        ' before are converted again.
        Thresh2TimeSpStandardMs = CDbl(Thresh2TimeSpStandardT1 / mSec2Timer1Units)
        Thresh3TimeSpStandardMs = CDbl(Thresh3TimeSpStandardT1 / mSec2Timer1Units)
        Thresh4TimeSpStandardMs = CDbl(Thresh4TimeSpStandardT1 / mSec2Timer1Units)
    End Function
#End Region
#Region "User Interface" 'contains all value setting and retrieve from controls on form
#Region "Variables"

#End Region

#Region "Methods"
    ''' <summary>
    ''' Busy-waits and calls Application.DoEvents on each pass, so other UI event handlers can run
    ''' while it waits. The condition is tested before the first pass, so a wait that is already
    ''' satisfied returns at once.
    ''' </summary>
    Public Shared Sub WaitMSecs(ByVal milliSecs As Long)
        Dim stpwTime As New Stopwatch
        stpwTime.StartTimer()
        Do Until stpwTime.ElapsedTime >= milliSecs
            Application.DoEvents()
        Loop
        stpwTime = Nothing
    End Sub

    Public Function ParameterValue(ByVal PS As ParameterStructure) As Object
        ' Trimming and upper-casing make the lookup ignore case and surrounding spaces; several
        ' Case lines accept two names for the same value.
        Dim pName As String = Trim(UCase(PS.Name))
        Select Case pName
            Case "USESPMPTHRESHFROMEE"
                Return UseSpMpThreshFromEE
            Case "IDTAG"
                Return IDTag
            Case "DATACOLLECTIONINTERVAL"
                Return DataCollectionInterval
            Case "USERDESCRIPTION", "USERDESCRIP"
                Return UserDescription
            Case "USEPARAMSFROMEE"
                Return UseParamsFromEE
            Case "ERRORS"
                Return Errors
            Case "EXTENDEDBLANKING1"
                Return ExtendedBlanking1
            Case "EXTENDEDBLANKING2"
                Return ExtendedBlanking2
            Case "THRESH1SP"
                Return Thresh1Sp
            Case "THRESH2SP"
                Return Thresh2Sp
            Case "THRESH3SP"
                Return Thresh3Sp
            Case "THRESH4SP"
                Return Thresh4Sp
            Case "THRESH2TIMESP"
                Return Thresh2TimeSp
            Case "THRESH3TIMESP"
                Return Thresh3TimeSp
            Case "THRESH4TIMESP"
                Return Thresh4TimeSp
            Case "THRESH1MP"
                Return Thresh1Mp
            Case "THRESH2MP"
                Return Thresh2Mp
            Case "THRESH3MP"
                Return Thresh3Mp
            Case "THRESH4MP"
                Return Thresh4Mp
            Case "THRESH2TIMEMP"
                Return Thresh2TimeMp
            Case "THRESH3TIMEMP"
                Return Thresh3TimeMp
            Case "THRESH4TIMEMP"
                Return Thresh4TimeMp
            Case "THRESH1LP"
                Return Thresh1Lp
            Case "THRESH2LP"
                Return Thresh2Lp
            Case "THRESH3LP"
                Return Thresh3Lp
            Case "THRESH4LP"
                Return Thresh4Lp
            Case "THRESH2TIMELP"
                Return Thresh2TimeLp
            Case "THRESH3TIMELP"
                Return Thresh3TimeLp
            Case "THRESH4TIMELP"
                Return Thresh4TimeLp
            Case "BOXCARAVERAGELEN", "AVERAGELEN"
                Return BoxCarAverageLen
            Case "NOECHOTIMEOUT"
                Return NoEchoTimeout
            Case "GAINCONTROLSP"
                Return GainControlSP
            Case "GAINCONTROLLP"
                Return GainControlLP
            Case "GAINSWITCHDISTANCE"
                Return GainSwitchDistance
            Case "PRESETTEMPERATUREENABLE"
                ' Gives a Boolean rather than the stored number: True only when the flag equals 1.
                Return (PresetTemperatureEnable = 1)
            Case "PRESETTEMPERATURE", "PRESETTEMPERATUREA2D"
                Return PresetTemperatureA2D
            Case "PRESETTEMPERATUREDEGC"
                Return PresetTemperatureDegC
            Case "PINGINTERVAL"
                Return PingInterval
            Case "USESHORTPING", "MINIMUMDISTANCEPROCESSINGENABLE"
                Return MinimumDistanceProcessingEnable
            Case "WAVEFORMTRANSMITCYCLES"
                Return WaveformTransmitCycles
            Case "WAVEFORMGAIN"
                Return WaveformGain
            Case "RANGECAL"
                ' Outside a factory build, both calibration values come back as an empty string,
                ' not as numbers.
                Dim MyRangeCal As Object = ""
                If FactoryVersion Then
                    MyRangeCal = RangeCal
                End If
                Return MyRangeCal
            Case "TEMPERATURECAL"
                Dim MyTempCal As Object = ""
                If FactoryVersion Then
                    MyTempCal = TemperatureCal
                End If
                Return MyTempCal
            Case "SERIALNUMBER"
                Return SerialNumber
        End Select
        ' Any name not listed above yields Nothing, so callers must handle a missing value as well
        ' as a boxed one.
        Return Nothing
    End Function

#End Region

#End Region
#Region "Communications"
#Region "Form_Level"
#End Region
#End Region

End Class
