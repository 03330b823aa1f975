' Exposes the sensor's EEPROM-held settings as typed properties, and provides a Panel that
' converts between pixels and plot coordinates in inches and volts. Most M3Sensor properties pass
' a parameter descriptor (a ...PS member carrying Address and UserToFwFactor) to ReadEepromArray
' on get and to WriteEepromParameter on set. They convert between user units and firmware integers
' by that factor or by a fixed scale. The used... properties instead read bytes straight from the
' EEPROM array by address. SensorGraphic is bound to one M3Sensor: it maps inches and volts to
' pixels inside percentage margins, shows the pointer's value in a label, and sorts four
' thresholds by time from either the used... values or the Lp values.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Runtime.InteropServices

Partial Public Class M3Sensor

	''' <summary>
	''' Describes one EEPROM parameter: where it lives (Address, ByteCount), how a user value scales
	''' to a firmware value (multiply by UserToFwFactor, divide to read back), and its firmware-unit
	''' limits and default. The properties below pass such descriptors to the EEPROM read and write
	''' routines.
	''' </summary>
	Public Structure ParameterStructure
		Dim Name As String  ' this is just the parameter name, no blanks, basically can be a variable name
		Dim NameUserFriendly As String  ' this can have space capital letters, could have spaces for readability
		Dim NameUserFriendlyExtended As String  ' this can include samples. ex thresh1SpMp and SampleRatio:2 * thresh1SpMp
		Dim Address As Integer
		Dim ByteCount As Byte  ' 1 for 8 bit byte, 2 for float, 4 for fixed point
		Dim Signed As Boolean  ' only applies when bytecount is 2 or 4. Indicates two's complement signed integer when converting
		Dim UserUnits As String ' text description of units like inches, seconds, etc.
		Dim UserToFwFactor As Double  ' convert user to firmware value by multiplying, eg for time from seconds to mSec, 1000 would be value.
		Dim Minimum As Integer  ' denoted in firmware units
		Dim Maximum As Integer  ' denoted in firmware units
		Dim OtherAllowableValues As Collection  ' a string "1-49,130-400" would denote values 1 - 49 and 130 - 400 are allowed.
		Dim DefaultValue As Integer 'decimal value
		Dim Description As String   ' short explanation of function, what accomplishes
		Dim AllowUserEdit As Boolean ' constants like checksum and version shouldn't be allowed to be edited
		Dim ShowUser As Boolean 'user friendly parameter visible to user.
		Dim Comment As String	'comments calculation when used
		Dim DataType As String	' int, float
		Dim ParameterGroup As String ' used for assigning events for parameter updating, for example range params update when save new calibration
	End Structure

	''' <summary>
	''' Holds four threshold levels but only three times, because threshold 1 has no time field;
	''' this matches GetThresholdChronology, which places threshold 1 at time 0.
	''' </summary>
	Public Structure ThresholdStructure
		Dim Thresh1 As Integer
		Dim Thresh2 As Integer
		Dim Thresh3 As Integer
		Dim Thresh4 As Integer
		Dim Thresh2Time As Double
		Dim Thresh3Time As Double
		Dim Thresh4Time As Double
	End Structure

	''' <summary>
	''' Pairs raw A2D readings with their converted forms, such as TemperatureA2D with
	''' TemperatureDegC and BatteryVoltageA2D with BatteryVoltageVolts, so both can be kept side by
	''' side.
	''' </summary>
	Public Structure udtStatus
		Dim EventNumber As Integer
		Dim ErrorDetected As Integer
		Dim GainControlSp As Integer
		Dim RadioSignalStrength As Integer
		Dim UltrasonicSignalStrength As Integer
		Dim UltrasonicSensitivity As Integer
		Dim GainControlLp As Integer
		Dim PresetTemperatureEnable As Integer
		Dim UseShortPing As Integer
		Dim RangeDivider As Integer
		Dim RangeFractionalIn As Integer
		Dim RangeInches As Double
		Dim TemperatureA2D As Integer	' 10 bits
		Dim TemperatureDegC As Single	' corresponding temperature 
		Dim BatteryVoltageA2D As Integer	' 8 bits
		Dim BatteryVoltageVolts As Single	' another pea decode
	End Structure

#Region "parameterstructures"

	'*******************************************************
	'Begin Parameter Structures
	'*******************************************************

    Public Property ExtendedBlanking2() As Double
        Get
            ' Reads the firmware integer and divides it by the descriptor's UserToFwFactor; with a
            ' factor of 1000, a stored 250 reads back as 0.25.
            ExtendedBlanking2 = ReadEepromArray(ExtendedBlanking2PS) / ExtendedBlanking2PS.UserToFwFactor
        End Get

        Set(ByVal Value As Double)
            Dim FirmwareValue As Long
            ' FirmwareUnits receives the same descriptor the getter divides by, and its Long
            ' result is what WriteEepromParameter stores.
            FirmwareValue = FirmwareUnits(ExtendedBlanking2PS, Value)
            WriteEepromParameter(ExtendedBlanking2PS, FirmwareValue, False)
        End Set
    End Property


''' <summary>
''' The integer threshold properties (Thresh1 to Thresh4 for Mp, Sp and Lp) store and return
''' firmware values as they are; no scaling or range check happens in these accessors.
''' </summary>
Public Property Thresh1Mp() As Integer
    Get
        Thresh1Mp = ReadEepromArray(Thresh1MpPS)
    End Get

    Set(ByVal Value As Integer)
        WriteEepromParameter(Thresh1MpPS, Value, False)
    End Set
End Property

    Public Property Thresh2Mp() As Integer
        Get

            Thresh2Mp = ReadEepromArray(Thresh2MpPS)
        End Get

        Set(ByVal Value As Integer)
            WriteEepromParameter(Thresh2MpPS, Value, False)
        End Set
    End Property

    Public Property Thresh3Mp() As Integer
        Get

            Thresh3Mp = ReadEepromArray(Thresh3MpPS)
        End Get

        Set(ByVal Value As Integer)
            WriteEepromParameter(Thresh3MpPS, Value, False)
        End Set
    End Property

    Public Property Thresh4Mp() As Integer
        Get
            Thresh4Mp = ReadEepromArray(Thresh4MpPS)

        End Get

        Set(ByVal Value As Integer)
            WriteEepromParameter(Thresh4MpPS, Value, False)
        End Set
    End Property

    Public Property Thresh2TimeMp() As Double
        Get
            Dim FirmwareValue As Double
            FirmwareValue = ReadEepromArray(Thresh2TimeMpPS)
            ' The Mp time thresholds scale by the matching Lp descriptor's UserToFwFactor, not by
            ' their own, so changing an Lp factor also changes how these read and write.
            Thresh2TimeMp = FirmwareValue / Thresh2TimeLpPS.UserToFwFactor
        End Get

        Set(ByVal Value As Double)
            ' The user value is multiplied by the factor and rounded by CLng, with halves going to
            ' even; with a factor of 1000, 1.2345 gives 1234.5, which is stored as 1234.
            WriteEepromParameter(Thresh2TimeMpPS, CLng(Value * Thresh2TimeLpPS.UserToFwFactor), False)
        End Set
    End Property


    Public Property Thresh3TimeMp() As Double
        Get
            Dim FirmwareValue As Double
            FirmwareValue = ReadEepromArray(Thresh3TimeMpPS)
            Thresh3TimeMp = FirmwareValue / Thresh3TimeLpPS.UserToFwFactor
        End Get


        Set(ByVal Value As Double)
            WriteEepromParameter(Thresh3TimeMpPS, CLng(Value * Thresh3TimeLpPS.UserToFwFactor), False)
        End Set

    End Property

    Public Property Thresh4TimeMp() As Double
        Get
            Dim FirmwareValue As Double
            FirmwareValue = ReadEepromArray(Thresh4TimeMpPS)
            Thresh4TimeMp = FirmwareValue / Thresh4TimeLpPS.UserToFwFactor
        End Get

        Set(ByVal Value As Double)
            WriteEepromParameter(Thresh4TimeMpPS, CLng(Value * Thresh4TimeLpPS.UserToFwFactor), False)
        End Set
    End Property

    Public Property Thresh1Sp() As Integer
        Get
            Thresh1Sp = ReadEepromArray(Thresh1SpPS)
        End Get

        Set(ByVal Value As Integer)
            WriteEepromParameter(Thresh1SpPS, Value, False)
        End Set
    End Property

    Public Property Thresh2Sp() As Integer
        Get
            Thresh2Sp = ReadEepromArray(Thresh2SpPS)
        End Get

        Set(ByVal Value As Integer)
            WriteEepromParameter(Thresh2SpPS, Value, False)
        End Set
    End Property

    Public Property Thresh3Sp() As Integer
        Get
            Thresh3Sp = ReadEepromArray(Thresh3SpPS)
        End Get

        Set(ByVal Value As Integer)
            WriteEepromParameter(Thresh3SpPS, Value, False)
        End Set
    End Property

    Public Property Thresh4Sp() As Integer
        Get
            Thresh4Sp = ReadEepromArray(Thresh4SpPS)
        End Get

        Set(ByVal Value As Integer)
            WriteEepromParameter(Thresh4SpPS, Value, False)
        End Set
    End Property

    Public Property Thresh2TimeSp() As Double
        Get
            Dim FirmwareValue As Double
            FirmwareValue = ReadEepromArray(Thresh2TimeSpPS)
            ' Like the Mp times, the Sp times use the Lp descriptors' UserToFwFactor for both
            ' reading and writing.
            Thresh2TimeSp = FirmwareValue / Thresh2TimeLpPS.UserToFwFactor
        End Get

        Set(ByVal Value As Double)
            WriteEepromParameter(Thresh2TimeSpPS, CLng(Value * Thresh2TimeLpPS.UserToFwFactor), False)
        End Set
    End Property

    Public Property Thresh3TimeSp() As Double
        Get
            Dim FirmwareValue As Double
            FirmwareValue = ReadEepromArray(Thresh3TimeSpPS)
            Thresh3TimeSp = FirmwareValue / Thresh3TimeLpPS.UserToFwFactor
        End Get

        Set(ByVal Value As Double)
            WriteEepromParameter(Thresh3TimeSpPS, CLng(Value * Thresh3TimeLpPS.UserToFwFactor), False)
        End Set
    End Property

    Public Property Thresh4TimeSp() As Double
        Get
            Dim FirmwareValue As Double
            FirmwareValue = ReadEepromArray(Thresh4TimeSpPS)
            Thresh4TimeSp = FirmwareValue / Thresh4TimeLpPS.UserToFwFactor
        End Get

        Set(ByVal Value As Double)
            WriteEepromParameter(Thresh4TimeSpPS, CLng(Value * Thresh4TimeLpPS.UserToFwFactor), False)
        End Set
    End Property

    Public Property Thresh1Lp() As Integer
        Get
            Thresh1Lp = ReadEepromArray(Thresh1LpPS)
        End Get

        Set(ByVal Value As Integer)
            WriteEepromParameter(Thresh1LpPS, Value, False)
        End Set
    End Property

    Public Property Thresh2Lp() As Integer
        Get
            Thresh2Lp = ReadEepromArray(Thresh2LpPS)
        End Get

        Set(ByVal Value As Integer)
            WriteEepromParameter(Thresh2LpPS, Value, False)
        End Set
    End Property

    Public Property Thresh3Lp() As Integer
        Get
            Thresh3Lp = ReadEepromArray(Thresh3LpPS)
        End Get

        Set(ByVal Value As Integer)
            WriteEepromParameter(Thresh3LpPS, Value, False)
        End Set
    End Property

    Public Property Thresh4Lp() As Integer
        Get
            Thresh4Lp = ReadEepromArray(Thresh4LpPS)
        End Get

        Set(ByVal Value As Integer)
            WriteEepromParameter(Thresh4LpPS, Value, False)
        End Set
    End Property

    Public Property Thresh2TimeLp() As Double
        Get
            Dim FirmwareValue As Double
            FirmwareValue = ReadEepromArray(Thresh2TimeLpPS)
            ' The Lp times convert with their own descriptor's factor, which the Mp and Sp time
            ' properties also use.
            Thresh2TimeLp = FirmwareValue / Thresh2TimeLpPS.UserToFwFactor
        End Get

        Set(ByVal Value As Double)
            WriteEepromParameter(Thresh2TimeLpPS, CLng(Value * Thresh2TimeLpPS.UserToFwFactor), False)
        End Set
    End Property


    Public Property Thresh3TimeLp() As Double
        Get
            Dim FirmwareValue As Double
            FirmwareValue = ReadEepromArray(Thresh3TimeLpPS)
            Thresh3TimeLp = FirmwareValue / Thresh3TimeLpPS.UserToFwFactor
        End Get

        Set(ByVal Value As Double)
            WriteEepromParameter(Thresh3TimeLpPS, CLng(Value * Thresh3TimeLpPS.UserToFwFactor), False)
        End Set
    End Property

    Public Property Thresh4TimeLp() As Double
        Get
            Dim FirmwareValue As Double
            FirmwareValue = ReadEepromArray(Thresh4TimeLpPS)
            Thresh4TimeLp = FirmwareValue / Thresh4TimeLpPS.UserToFwFactor
        End Get

        Set(ByVal Value As Double)
            WriteEepromParameter(Thresh4TimeLpPS, CLng(Value * Thresh4TimeLpPS.UserToFwFactor), False)
        End Set
    End Property


    ''' <summary>
    ''' The used... properties read single bytes from the EEPROM array by address rather than
    ''' through a descriptor, so they are only as current as the last load of that array.
    ''' GetThresholdChronology reloads the array before reading them when the sensor is online.
    ''' </summary>
    Public ReadOnly Property usedThresh1SpMp() As Integer
        Get
            usedThresh1SpMp = EEPROM(usedThresh1SpMpAdr)
        End Get

    End Property

    Public ReadOnly Property usedThresh2SpMp() As Integer
        Get
            usedThresh2SpMp = EEPROM(usedThresh2SpMpAdr)
        End Get

    End Property


    Public ReadOnly Property usedThresh3SpMp() As Integer
        Get
            usedThresh3SpMp = EEPROM(usedThresh3SpMpAdr)
        End Get

    End Property

    Public ReadOnly Property usedThresh4SpMp() As Integer
        Get
            usedThresh4SpMp = EEPROM(usedThresh4SpMpAdr)
        End Get

    End Property


    Public ReadOnly Property usedThresh2TimeSpMp() As Double
        Get
            Dim FirmwareValue As Double
            ' The time is 16 bits, with the low byte at usedThresh2TimeSpMpAdr and the high byte
            ' at the fixed index 73; bytes 16 and 3 give 16 + 256 * 3 = 784 before the division by
            ' mSec2Timer1Units.
            FirmwareValue = EEPROM(usedThresh2TimeSpMpAdr) + 256 * EEPROM(73)
            usedThresh2TimeSpMp = FirmwareValue / mSec2Timer1Units
        End Get

    End Property


    Public ReadOnly Property usedThresh3TimeSpMp() As Double
        Get
            Dim FirmwareValue As Double
            ' Same 16-bit assembly, with the high byte taken from index 75.
            FirmwareValue = EEPROM(usedThresh3TimeSpMpAdr) + 256 * EEPROM(75)
            usedThresh3TimeSpMp = FirmwareValue / mSec2Timer1Units
        End Get

    End Property


    Public ReadOnly Property usedThresh4TimeSpMp() As Double
        Get
            Dim FirmwareValue As Double
            ' Same 16-bit assembly, with the high byte taken from index 77.
            FirmwareValue = EEPROM(usedThresh4TimeSpMpAdr) + 256 * EEPROM(77)
            usedThresh4TimeSpMp = FirmwareValue / mSec2Timer1Units
        End Get

    End Property


    Public Property BoxCarAverageLen() As Integer
        Get
            BoxCarAverageLen = ReadEepromArray(BoxCarAverageLenPS)
        End Get

        Set(ByVal Value As Integer)
            WriteEepromParameter(BoxCarAverageLenPS, Value, False)
        End Set
    End Property

    Public Property IDTag() As Integer
        Get
            ' Returns the cached mbyteIDTag rather than reading EEPROM, so the value reflects only
            ' what was last stored in that field.
            IDTag = mbyteIDTag
        End Get

        Set(ByVal Value As Integer)
            ' The EEPROM write comes first; if it throws, the cache line is skipped and the cached
            ' tag keeps its old value.
            WriteEepromParameter(IdTagPS, Value, False)
            mbyteIDTag = Value
        End Set
    End Property

    Public Property DataCollectionInterval() As Integer
        Get

            DataCollectionInterval = ReadEepromArray(DataCollectionIntervalPS)
        End Get

        Set(ByVal Value As Integer)
            WriteEepromParameter(DataCollectionIntervalPS, Value, False)
        End Set
    End Property

    Public Property UseParamsFromEE() As Integer
        Get
            UseParamsFromEE = ReadEepromArray(UseParamsFromEEPS)
        End Get

        Set(ByVal Value As Integer)
            ' Only bit 0 is kept, so any odd value stores 1 and any even value stores 0; for
            ' example, 3 becomes 1 and 2 becomes 0.
            Value = Value And &H1
            WriteEepromParameter(UseParamsFromEEPS, Value, False)
        End Set
    End Property


    Public Property UserDescription() As String
        Get
            ' Preloads 32 spaces; if ReadEepromArray throws, the empty Catch swallows the
            ' exception and those blanks are returned instead of an error.
            UserDescription = Space(32)
            Try
                UserDescription = ReadEepromArray(UserDescriptionPS)
            Catch e As Exception

            End Try
        End Get

        Set(ByVal Value As String)
            WriteEepromParameter(UserDescriptionPS, Value, False)
        End Set
    End Property

    Public Property AverageLength() As Integer
        Get
            ' Reads and writes the same BoxCarAverageLenPS parameter as BoxCarAverageLen, so the
            ' two properties are interchangeable.
            AverageLength = ReadEepromArray(BoxCarAverageLenPS)
        End Get

        Set(ByVal Value As Integer)
            WriteEepromParameter(BoxCarAverageLenPS, Value, False)
        End Set
    End Property


    Public Property NoEchoTimeout() As Integer
        Get
            NoEchoTimeout = ReadEepromArray(NoEchoTimeoutPS)
        End Get

        Set(ByVal Value As Integer)
            WriteEepromParameter(NoEchoTimeoutPS, Value, False)
        End Set
    End Property


    Public Property GainControlSP() As Integer
        Get
            GainControlSP = ReadEepromArray(GainControlSPPS)
        End Get

        Set(ByVal Value As Integer)
            WriteEepromParameter(GainControlSPPS, Value, False)
        End Set
    End Property


    Public Property GainControlLP() As Integer
        Get
            GainControlLP = ReadEepromArray(GainControlLPPS)
        End Get

        Set(ByVal Value As Integer)
            WriteEepromParameter(GainControlLPPS, Value, False)
        End Set
    End Property


    Public Property GainSwitchDistance() As Double
        Get
            ' Stored as fixed point with 128 steps per unit, so a stored 320 reads as 2.5.
            GainSwitchDistance = ReadEepromArray(GainSwitchDistancePS) / 128.0
        End Get

        Set(ByVal value As Double)
            Dim fwValue As Double = value
            fwValue *= 128.0
            ' Multiplying by 128 and rounding with CLng inverts the getter, so 2.5 stores 320;
            ' fractions finer than 1/128 are rounded away.
            WriteEepromParameter(GainSwitchDistancePS, CLng(fwValue), False)
        End Set
    End Property


    Public Property PresetTemperatureEnable() As Integer
        Get
            PresetTemperatureEnable = ReadEepromArray(PresetTemperatureEnablePS)
        End Get

        Set(ByVal Value As Integer)
            WriteEepromParameter(PresetTemperatureEnablePS, Value, False)
        End Set
    End Property


    Public Property UseSpMpThreshFromEE() As Integer
        Get
            UseSpMpThreshFromEE = ReadEepromArray(UseSpMpThreshFromEEPS)
        End Get

        Set(ByVal Value As Integer)
            WriteEepromParameter(UseSpMpThreshFromEEPS, Value, False)
        End Set
    End Property


    Public Property PresetTemperatureA2D() As Integer
        Get
            ' PresetTemperatureA2D, PresetTemperature and PresetTemperatureDegC all use
            ' PresetTemperaturePS; the first two return the raw A2D count.
            PresetTemperatureA2D = ReadEepromArray(PresetTemperaturePS)
        End Get

        Set(ByVal Value As Integer)
            WriteEepromParameter(PresetTemperaturePS, Value, False)
        End Set
    End Property


    Public Property PresetTemperature() As Integer
        Get
            PresetTemperature = ReadEepromArray(PresetTemperaturePS)
        End Get

        Set(ByVal Value As Integer)
            WriteEepromParameter(PresetTemperaturePS, Value, False)
        End Set
    End Property


    Public Property PresetTemperatureDegC() As Single
        Get
            ' Converts the A2D count linearly at 0.587085 degrees per count, offset so that zero
            ' counts is -50; a count of 170 gives 170 * 0.587085 - 50 = 49.80.
            PresetTemperatureDegC = CSng(ReadEepromArray(PresetTemperaturePS)) * 0.587085F - 50
        End Get

        Set(ByVal Value As Single)
            Dim TempDeg As Single
            Dim TempA2D As Integer
            ' Inverts the getter's line: 25 degrees gives 75 / 0.587085 = 127.75 counts.
            TempDeg = (Value + 50) / 0.587085
            ' Adding 0.5 before Int rounds to the nearest count, so 127.75 stores 128.
            TempA2D = Int(TempDeg + 0.5)
            WriteEepromParameter(PresetTemperaturePS, TempA2D, False)
        End Set
    End Property

    Public Property DeepSleepTimer() As Integer
        Get
            DeepSleepTimer = ReadEepromArray(DeepSleepTimerPS)
        End Get

        Set(ByVal Value As Integer)
            WriteEepromParameter(DeepSleepTimerPS, Value, False)
        End Set
    End Property


    Public Property AwakeTimer() As Integer
        Get
            AwakeTimer = ReadEepromArray(AwakeTimerPS)
        End Get

        Set(ByVal Value As Integer)
            WriteEepromParameter(AwakeTimerPS, Value, False)
        End Set
    End Property


    Public Property OutgoingMessageMode() As Integer
        Get
            OutgoingMessageMode = ReadEepromArray(OutgoingMessageModePS)
        End Get

        Set(ByVal Value As Integer)
            WriteEepromParameter(OutgoingMessageModePS, Value, False)
        End Set
    End Property


    Public Property DataCollectionCal() As Integer
        Get
            DataCollectionCal = ReadEepromArray(DataCollectionCalPS)
        End Get

        Set(ByVal Value As Integer)
            WriteEepromParameter(DataCollectionCalPS, Value, False)
        End Set
    End Property

    Public Property SleepCal() As Integer
        Get
            SleepCal = ReadEepromArray(SleepCalPS)
        End Get

        Set(ByVal Value As Integer)
            ' A negative value is stored as its 16-bit two's-complement pattern by adding 65536,
            ' so -1 is written as 65535 and -300 as 65236.
            If Value < 0 Then
                Value += 65536
            End If
            WriteEepromParameter(SleepCalPS, Value, False)
        End Set
    End Property


    '    2001,1,"CommFailBoot","Time:CommFailBoot","not used",83,1,FALSE,"Units","1",-1,-1,"allVals",1,"Communication failure boot settings","FALSE,"FALSE,"""",""
    Public Property CommFailBoot() As Integer
        Get
            CommFailBoot = ReadEepromArray(CommFailBootPS)
        End Get

        Set(ByVal Value As Integer)
            WriteEepromParameter(CommFailBootPS, Value, False)
        End Set
    End Property

    Public Property AutoSendRecords() As Integer
        Get
            AutoSendRecords = ReadEepromArray(AutoSendRecordsPS)
        End Get

        Set(ByVal Value As Integer)
            WriteEepromParameter(AutoSendRecordsPS, Value, False)
        End Set
    End Property

    Public Property PingInterval() As Integer
        Get
            PingInterval = ReadEepromArray(PingIntervalPS)
        End Get

        Set(ByVal Value As Integer)
            WriteEepromParameter(PingIntervalPS, Value, False)
        End Set
    End Property

    '0x38  I the current sleep/collect/ass index
    '0x39  Changes each time a wakeup occurs.
    'only power plays once per second

    Public Property HourSleepValue() As Long
        Get
            ' CInt narrows the read value to Integer before it is widened to the Long return type.
            HourSleepValue = CInt(ReadEepromArray(HourSleepValuePS))
        End Get

        Set(ByVal Value As Long)
            Dim i As Integer
            ' Writes happen only when FactoryVersion is true; otherwise the setter returns
            ' silently and nothing is stored.
            If FactoryVersion = False Then Exit Property
            For i = 0 To 1
                ' Stores two bytes, low byte first: the low 8 bits at Address and the next 8 at
                ' Address + 1. For example, 1000 writes 232 and then 3; bits above 16 are dropped.
                WriteEepromProtected(HourSleepValuePS.Address + i, Value And 255)
                Value = Value \ 256 ' eventually gets to zero if not less than zero
            Next
        End Set
    End Property


    Public Property Errors() As Integer
        Get
            Errors = ReadEepromArray(ErrorsPS)
        End Get

        Set(ByVal Value As Integer)
            WriteEepromParameter(ErrorsPS, Value, False)
        End Set
    End Property


    Public Property MinimumDistanceProcessingEnable() As Integer
        Get
            ' MinimumDistanceProcessingEnable and UseShortPing are two names for the single
            ' UseShortPingPS parameter.
            MinimumDistanceProcessingEnable = ReadEepromArray(UseShortPingPS)
        End Get

        Set(ByVal Value As Integer)
            WriteEepromParameter(UseShortPingPS, Value, False)
        End Set
    End Property


    Public Property UseShortPing() As Integer
        Get
            UseShortPing = ReadEepromArray(UseShortPingPS)
        End Get

        Set(ByVal Value As Integer)
            ' Routes through MinimumDistanceProcessingEnable, so both names share one write path.
            MinimumDistanceProcessingEnable = Value
        End Set
    End Property

    Public Property WaveformTransmitCycles() As Integer
        Get
            WaveformTransmitCycles = ReadEepromArray(WaveformTransmitCyclesPS)
        End Get

        Set(ByVal Value As Integer)
            WriteEepromParameter(WaveformTransmitCyclesPS, Value, False)
        End Set
    End Property


    Public Property WaveformGain() As Integer
        Get
            WaveformGain = ReadEepromArray(WaveformGainPS)
        End Get

        Set(ByVal Value As Integer)
            WriteEepromParameter(WaveformGainPS, Value, False)
        End Set
    End Property

    '*******************************************************
    'End Parameter Structures
    '*******************************************************

#End Region

End Class
Partial Public Class SensorGraphic
    Inherits System.Windows.Forms.Panel
    ''' <summary>
    ''' The sensor whose thresholds, waveform settings and A2D full scale this panel reads; it is
    ''' set once in the constructor.
    ''' </summary>
    Private CallingSensor As M3Sensor
    ''' <summary>
    ''' Margins as percentages of Width and Height, set to 7 and 12 in the constructor. The x margin
    ''' is on the left, and the y margin lies below the plot area, since VoltsToY maps YMin to 88
    ''' percent of Height.
    ''' </summary>
    Private PctXMargin As Single
    Private PctYMargin As Single
    ''' <summary>
    ''' Indexes 1 to 4 hold threshold voltages and their times in time order, filled by
    ''' GetThresholdChronology; index 0 is not used.
    ''' </summary>
    Private ChronologicalThresholds(4) As Double
    Private ChronologicalThresholdTimes(4) As Double
    Public lblShowXY As New Label

    ''' <summary>
    ''' Converts a percentage of the control's width to pixels; for example, 7 percent of a
    ''' 400-pixel width is 28.
    ''' </summary>
    Private Function px(ByVal percent As Single) As Single
        px = Width * percent / 100
    End Function

    ''' <summary>
    ''' Same for height: 12 percent of 300 pixels is 36.
    ''' </summary>
    Private Function py(ByVal percent As Single) As Single
        py = Height * percent / 100
    End Function

    '************************ Plotting Graphic
    Public Property Zoom() As Single
        Get
            Zoom = mZoom
        End Get
        Set(ByVal Value As Single)
            mZoom = Value
        End Set
    End Property
    Private mZoom As Single

    Public Property XLabel() As String
        Get
            XLabel = mXLabel
        End Get
        Set(ByVal Value As String)
            mXLabel = Value
        End Set
    End Property
    Private mXLabel As String

    Public Property YLabel() As String
        Get
            YLabel = mYLabel
        End Get
        Set(ByVal Value As String)
            mYLabel = Value
        End Set
    End Property
    Private mYLabel As String

    Public Property XTic() As Single
        Get
            XTic = mXTic
        End Get
        Set(ByVal Value As Single)
            mXTic = Value
        End Set
    End Property
    Private mXTic As Single

    Public Property YTic() As Single
        Get
            YTic = mYTic
        End Get
        Set(ByVal Value As Single)
            mYTic = Value
        End Set
    End Property
    Private mYTic As Single

    ''' <summary>
    ''' XMin to XMax and YMin to YMax are the data ranges mapped onto the plot. Each pair must
    ''' differ, because every conversion divides by the span.
    ''' </summary>
    Public Property XMin() As Single
        Get
            XMin = mXMin
        End Get
        Set(ByVal Value As Single)
            mXMin = Value
        End Set
    End Property
    Private mXMin As Single

    Public Property YMin() As Single
        Get
            YMin = mYMin
        End Get
        Set(ByVal Value As Single)
            mYMin = Value
        End Set
    End Property
    Private mYMin As Single

    Public Property XMax() As Double
        Get
            XMax = mXMax
        End Get
        Set(ByVal Value As Double)
            mXMax = Value
        End Set
    End Property
    Private mXMax As Double

    Public Property YMax() As Single
        Get
            YMax = mYMax
        End Get
        Set(ByVal Value As Single)
            mYMax = Value
        End Set
    End Property
    Private mYMax As Single

    Public Property Title() As String
        Get
            Title = mTitle
        End Get
        Set(ByVal Value As String)
            mTitle = Value
        End Set
    End Property
    Private mTitle As String

    ''' <summary>
    ''' Converts the pointer position back to volts and inches and shows them in lblShowXY. The
    ''' label is hidden when either value is negative, such as left of the x margin when XMin is 0,
    ''' or below the plot area when YMin is 0.
    ''' </summary>
    Private Sub SensorGraphic_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Dim x As Single
        Dim y As Single
        Dim xString As String
        Dim yString As String
        y = YToVolts(e.Y)
        x = XToInches(e.X)
        yString = Format(y, "0.00")
        xString = Format(x, "##0.00")
        If x < 0 Or y < 0 Then
            lblShowXY.Visible = False
        Else
            lblShowXY.Visible = True
            lblShowXY.Text = yString & " Volts, " & xString & " Inches"
        End If
    End Sub

    ''' <summary>
    ''' This constructor leaves the plot ranges, ticks and Zoom at zero and the labels and Title at
    ''' Nothing, so the caller must set them before the conversions give usable pixels.
    ''' </summary>
    Public Sub New(ByVal CallingSensor1 As M3Sensor)
        Dim mcolor As New System.Drawing.Color

        CallingSensor = CallingSensor1
        Me.BackColor = Color.White

        ' The margins must be set before any conversion runs, because px, InchesToX, VoltsToY and
        ' the inverse functions all read them.
        PctXMargin = 7#
            PctYMargin = 12#
            Me.Controls.Add(Me.lblShowXY)
        ' Drawing is handled by PaintHandler through the Paint event rather than through an
        ' OnPaint override.
        AddHandler Me.Paint, AddressOf PaintHandler
    End Sub

    ''' <summary>
    ''' Distance is half of time multiplied by speed. The term 223.15 + 0.587085 * A2D equals the
    ''' Celsius value from PresetTemperatureDegC plus 273.15, and 789.9147 times its square root
    ''' gives inches per second. For example, A2D 128 gives sqrt(298.30) * 789.9147, about 13643, so
    ''' 0.001 s maps to about 6.82 inches.
    ''' </summary>
    Private Function SecondsToInches(Seconds As Double, TemptureA2D As Integer) As Double
        SecondsToInches = CSng(0.5 * CSng(Seconds) * 789.9147 * _
                            Sqrt(223.15 + 0.587085 * CSng(TemptureA2D)))
    End Function

    ''' <summary>
    ''' Converts microseconds to inches at the given temperature, then to an x pixel by the same
    ''' mapping as InchesToX. With Width 400 and the 7 percent margin this is 28 + 372 * (Inches -
    ''' XMin) / (XMax - XMin), so halfway across the range lands at 214.
    ''' </summary>
    Private Function MicrosecondsToXPixel(Microseconds As Double, TemptureA2D As Integer) As Double
        Dim Seconds As Double
        Dim Inches As Double
        Dim OriginalWidth As Double
        Dim NewWidth As Double

        Seconds = Microseconds / 1000000
        Inches = SecondsToInches(Seconds, TemptureA2D)

        OriginalWidth = Width * PctXMargin / 100
        NewWidth = (Width - OriginalWidth) * (Inches - XMin) / (XMax - XMin) + OriginalWidth
        MicrosecondsToXPixel = CSng(NewWidth)
    End Function

    ''' <summary>
    ''' Maps XMin to the left margin edge and XMax to the right edge; for example, 50 inches on a 0
    ''' to 100 range in a 400-pixel panel gives 372 * 0.5 + 28 = 214.
    ''' </summary>
    Private Function InchesToX(Inches As Double) As Single
        InchesToX = Width * (1 - PctXMargin / 100) * (Inches - XMin) / (XMax - XMin) + Width * PctXMargin / 100
    End Function

    ''' <summary>
    ''' Approximately inverts InchesToX, with the plot width and margin rounded to whole pixels and
    ''' the span taken as width minus one. X = 214 at Width 400 gives (214 - 28) / 371 = 0.501,
    ''' which is 50.13 inches on a 0 to 100 range.
    ''' </summary>
    Private Function XToInches(X As Double) As Single
        Dim XRange As Double
        Dim OriginalWidth As Double
        Dim Fraction As Double
        OriginalWidth = Width * (1 - PctXMargin / 100)
        OriginalWidth = Int(OriginalWidth + 0.5)
        Dim OriginalLeftMargin As Double = Width - OriginalWidth
        OriginalLeftMargin = Int(OriginalLeftMargin + 0.5)
        XRange = XMax - XMin
        Fraction = (X - OriginalLeftMargin) / (OriginalWidth - 1.0)
        XToInches = XMin + XRange * Fraction
    End Function

    ''' <summary>
    ''' Maps YMax to the top edge and YMin to 88 percent of Height; for Height 300 and a 0 to 3.3
    ''' range, 1.65 volts gives 264 * 0.5 = 132.
    ''' </summary>
    Private Function VoltsToY(Volts As Double) As Single
        VoltsToY = Height * (1 - PctYMargin / 100) * (1.0 - (Volts - YMin) / (YMax - YMin))
    End Function

    ''' <summary>
    ''' Inverse of VoltsToY: pixel 132 at Height 300 gives 1 - 132 / 264 = 0.5 of the span above
    ''' YMin, and pixels below the plot area give values under YMin.
    ''' </summary>
    Private Function YToVolts(Y As Double) As Single
        Dim YRange As Double
        Dim TrueHeight As Double
        Dim Fraction As Double

        YRange = YMax - YMin
        TrueHeight = Height * (1 - PctYMargin / 100)
        Fraction = (1 - Y / TrueHeight)
        YToVolts = YMin + YRange * Fraction
    End Function
    ''' <summary>
    ''' Places a raw 8-bit waveform sample by converting YMin and the volt span into A2D counts, so
    ''' the sample sits where the matching voltage would. For example, with 5 volts full scale and a
    ''' 0 to 5 range, a sample of 51 lands at (1 - 51 / 255) = 0.8 of TrueHeight from the top.
    ''' </summary>
    Private Function A2DtoYPixel(A2D As Integer) As Single
        Dim TrueHeight As Double
        Dim YPixel As Double

        TrueHeight = (1.0 - PctYMargin / 100.0) * Height

        YPixel = (1 - (A2D - VoltsToWaveformA2d(YMin)) / VoltsToWaveformA2d(YMax - YMin)) * TrueHeight
        A2DtoYPixel = CSng(YPixel)
    End Function

    ''' <summary>
    ''' Scales volts to the 0 to 255 count range using the sensor's A2DFullScaleVolts, so a
    ''' full-scale voltage maps to 255.
    ''' </summary>
    Private Function VoltsToWaveformA2d(Volts As Double) As Double
        Return Volts * 255.0 / CallingSensor.A2DFullScaleVolts
    End Function

    ' sort them chronologically
    Private Sub GetThresholdChronology()
        ' Fills the chronological arrays: threshold 1 always goes at time 0, then thresholds 2 to
        ' 4 are ordered by time through explicit comparisons of the three times.
        Dim Thres1SpMp, Thresh2SpMp, Thresh3SpMp, Thresh4SpMp As Integer
        Dim Thresh2TimeSpMp, Thresh3TimeSpMp, Thresh4TimeSpMp As Double
        ' With 1 or 4 transmit cycles, the levels and times come from the used... EEPROM bytes;
        ' any other count takes them from the Lp properties, which the SpMp-named locals then
        ' hold.
        If CallingSensor.WaveformTransmitCycles = 1 Or CallingSensor.WaveformTransmitCycles = 4 Then
            ' When offline, HighEepromToArray is skipped and the used... values come from whatever
            ' the EEPROM array already holds.
            If CallingSensor.OffLine = False Then
                CallingSensor.HighEepromToArray()
            End If
            Thres1SpMp = CallingSensor.usedThresh1SpMp
            Thresh2SpMp = CallingSensor.usedThresh2SpMp
            Thresh3SpMp = CallingSensor.usedThresh3SpMp
            Thresh4SpMp = CallingSensor.usedThresh4SpMp
            Thresh2TimeSpMp = CallingSensor.usedThresh2TimeSpMp
            Thresh3TimeSpMp = CallingSensor.usedThresh3TimeSpMp
            Thresh4TimeSpMp = CallingSensor.usedThresh4TimeSpMp
        Else
            Thres1SpMp = CallingSensor.Thresh1Lp
            Thresh2SpMp = CallingSensor.Thresh2Lp
            Thresh3SpMp = CallingSensor.Thresh3Lp
            Thresh4SpMp = CallingSensor.Thresh4Lp
            Thresh2TimeSpMp = CallingSensor.Thresh2TimeLp
            Thresh3TimeSpMp = CallingSensor.Thresh3TimeLp
            Thresh4TimeSpMp = CallingSensor.Thresh4TimeLp
        End If
        ' Each level goes through GetThresholdVoltage, so the arrays hold what that function
        ' returns rather than raw levels.
        ChronologicalThresholds(1) = CallingSensor.GetThresholdVoltage(Thres1SpMp)
        ChronologicalThresholdTimes(1) = 0
        '  zero special case
        If Thresh2SpMp = 0 Then Thresh2TimeSpMp = 200000.0
        If Thresh3SpMp = 0 Then Thresh3TimeSpMp = 200000.0
        If Thresh4SpMp = 0 Then Thresh4TimeSpMp = 200000.0
        ' A zero level has just been given time 200000, so it sorts after any time below that. The
        ' outer branches pick the earliest of times 2, 3 and 4, with ties going to the
        ' lower-numbered threshold; for example, times 5, 2 and 8 take the second branch and give
        ' the order 3, 2, 4.
        If Thresh2TimeSpMp <= Thresh3TimeSpMp And Thresh2TimeSpMp <= Thresh4TimeSpMp Then
            ChronologicalThresholds(2) = CallingSensor.GetThresholdVoltage(Thresh2SpMp)
            ChronologicalThresholdTimes(2) = Thresh2TimeSpMp
            ' The inner tests are strict, so when the two remaining times are equal, the
            ' higher-numbered threshold is placed first in every branch.
            If Thresh3TimeSpMp < Thresh4TimeSpMp Then
                ChronologicalThresholds(3) = CallingSensor.GetThresholdVoltage(Thresh3SpMp)
                ChronologicalThresholdTimes(3) = Thresh3TimeSpMp
                ChronologicalThresholds(4) = CallingSensor.GetThresholdVoltage(Thresh4SpMp)
                ChronologicalThresholdTimes(4) = Thresh4TimeSpMp
            Else
                ChronologicalThresholds(3) = CallingSensor.GetThresholdVoltage(Thresh4SpMp)
                ChronologicalThresholdTimes(3) = Thresh4TimeSpMp
                ChronologicalThresholds(4) = CallingSensor.GetThresholdVoltage(Thresh3SpMp)
                ChronologicalThresholdTimes(4) = Thresh3TimeSpMp
            End If
        ElseIf Thresh3TimeSpMp <= Thresh2TimeSpMp And Thresh3TimeSpMp <= Thresh4TimeSpMp Then
            ChronologicalThresholds(2) = CallingSensor.GetThresholdVoltage(Thresh3SpMp)
            ChronologicalThresholdTimes(2) = Thresh3TimeSpMp
            If Thresh2TimeSpMp < Thresh4TimeSpMp Then
                ChronologicalThresholds(3) = CallingSensor.GetThresholdVoltage(Thresh2SpMp)
                ChronologicalThresholdTimes(3) = Thresh2TimeSpMp
                ChronologicalThresholds(4) = CallingSensor.GetThresholdVoltage(Thresh4SpMp)
                ChronologicalThresholdTimes(4) = Thresh4TimeSpMp
            Else
                ChronologicalThresholds(3) = CallingSensor.GetThresholdVoltage(Thresh4SpMp)
                ChronologicalThresholdTimes(3) = Thresh4TimeSpMp
                ChronologicalThresholds(4) = CallingSensor.GetThresholdVoltage(Thresh2SpMp)
                ChronologicalThresholdTimes(4) = Thresh2TimeSpMp
            End If
        Else
            ChronologicalThresholds(2) = CallingSensor.GetThresholdVoltage(Thresh4SpMp)
            ChronologicalThresholdTimes(2) = Thresh4TimeSpMp
            If Thresh2TimeSpMp < Thresh3TimeSpMp Then
                ChronologicalThresholds(3) = CallingSensor.GetThresholdVoltage(Thresh2SpMp)
                ChronologicalThresholdTimes(3) = Thresh2TimeSpMp
                ChronologicalThresholds(4) = CallingSensor.GetThresholdVoltage(Thresh3SpMp)
                ChronologicalThresholdTimes(4) = Thresh3TimeSpMp
            Else
                ChronologicalThresholds(3) = CallingSensor.GetThresholdVoltage(Thresh3SpMp)
                ChronologicalThresholdTimes(3) = Thresh3TimeSpMp
                ChronologicalThresholds(4) = CallingSensor.GetThresholdVoltage(Thresh2SpMp)
                ChronologicalThresholdTimes(4) = Thresh2TimeSpMp
            End If
        End If
    End Sub
End Class
