' Represents one acoustic sensor, either queried live through a MAC address or rebuilt from a
' saved data file, and holds its EEPROM image, waveform, history bytes, threshold limits and
' parameter structures. The constructor picks the path from FilePath. A file is sniffed by its
' first nonblank line and read either by XML deserialization or by ImportPythonSensorData, which
' parses tagged lines and then calls PopulateSensorDataObject. Both file formats fill an M3Data
' object, and ImportSensorData copies it into the fields. Both paths then run SetSensitivitiesLP,
' LoadModelValues and InitParameterStructures before the form and chart are built. FirmwareUnits
' and User_Units convert values between user and firmware units, and ErrorMessage turns error bit
' flags into text.
Option Explicit On

Imports System.Xml.Serialization
Imports System.IO

Partial Public Class M3Sensor
    ' constants
    Public Const errorEEPROMRead As Integer = &H80041771
    Public Const errorEEPROMWrite As Integer = &H80041770
    Public Const errorBootloader As Integer = &H80041A0A
    Private Const errorProtectedWriteAcknowledge As Integer = &H80041A0B
    Public Const errorValidateEepromWrite As Integer = &H80041A0C
    Public Const errorWaveformAcquisition As Integer = &H80041A0D
    Public Const errorWriteValidation As Integer = &H80041A0E

    Public Const errorClearDataHistory As Integer = &H80041A0F
    Public Const errorBoot As Integer = &H80041A10

    ''' <summary>
    ''' Raised by New when a file is neither the XML format nor the tagged Python format, or when
    ''' XML deserialization fails.
    ''' </summary>
    Public Const errorM3DataFile As Integer = &H80041A11

    ' variables
    Public mSec2Timer1Units As Integer

    ' indexes to collection, equivalent to Param.Index
    Public Const usedThresh1SpMpAdr As Integer = 68
    ''' <summary>
    ''' Level entries sit at consecutive indexes, while the switch-time entries are spaced two apart
    ''' (72, 74, 76).
    ''' </summary>
    Public Const usedThresh2SpMpAdr As Integer = 69
    Public Const usedThresh3SpMpAdr As Integer = 70
    Public Const usedThresh4SpMpAdr As Integer = 71
    Public Const usedThresh2TimeSpMpAdr As Integer = 72
    Public Const usedThresh3TimeSpMpAdr As Integer = 74
    Public Const usedThresh4TimeSpMpAdr As Integer = 76


    Public Const MaxSensors As Integer = 250

    ' private variables
    Private mBootloaderVersion As Integer = 0
    Private mOffLine As Boolean

    ''' <summary>
    ''' Stays empty for a live sensor; for a file it is the saved timestamp, and Python files have
    ''' it rebuilt through Date.ToString.
    ''' </summary>
    Private mDateAndTimeOfSave As String
    ''' <summary>
    ''' ImportSensorData first sets this to the path stored inside the file, and New then overwrites
    ''' it with the path the file was actually opened from.
    ''' </summary>
    Private mFilePath As String = ""
    Private mintWaveformLastCycles As Integer
    Private mintWaveformLastGain As Integer
    ''' <summary>
    ''' Declared with upper bound 6, so it has seven elements, indexes 0 to 6.
    ''' </summary>
    Public SensitivitiesLP(6) As ThresholdStructure
    ''' <summary>
    ''' Replaced by the file's array on import, so its length follows the file and not a fixed size.
    ''' </summary>
    Friend mbyteWaveformData() As Byte
    Private mintWaveformTemperatureA2D As Integer
    Private mbooFirmwareExists As Boolean

    ' The following variables are made visible outside of the module.
    Private mbooAvailable As Boolean
    Public WaveformChart As SensorGraphic
    Public NumBlocks As Integer                      ' total number of blocks to be programed
    Public AbortBootloader As Boolean                ' flag to abort bootloading process
    ''' <summary>
    ''' Starts as 128 bytes, but ImportSensorData replaces the whole array, so after a file load its
    ''' length is whatever the file held.
    ''' </summary>
    Public EEPROM(127) As Byte                       ' read from and written to EEPROM
    ''' <summary>
    ''' Both entries are set True for file loads and False on the live path.
    ''' </summary>
    Public DataBlocksValid(1) As Boolean             ' used to check for valid data read from EEPROM
    ''' <summary>
    ''' Starts as 8 bytes and is replaced either by strMACtoByteArray or by the file's MAC bytes,
    ''' one byte per colon-separated group.
    ''' </summary>
    Public mbyteMAC(7) As Byte                       ' MAC address
    ''' <summary>
    ''' Set from New's HostID argument, which defaults to 251.
    ''' </summary>
    Public mbyteHostID As Byte                       ' Host communication address
    Public mbyteIDTag As Byte = 1                    ' ID Tag

    Private MaxRangeIn As Double
    Private MaxRange128 As Integer
    Private MinRangeIn As Double
    Private MinRange128 As Integer
    Private MaxRangeSPIn As String
    Friend Thresh1MpStandard As Integer
    Friend Thresh2MpStandard As Integer
    Friend Thresh3MpStandard As Integer
    Friend Thresh4MpStandard As Integer
    Friend Thresh2TimeMpStandardT1 As Integer
    Friend Thresh2TimeMpStandardMs As Double
    Friend Thresh3TimeMpStandardT1 As Integer
    Friend Thresh3TimeMpStandardMs As Double
    Friend Thresh4TimeMpStandardT1 As Integer
    Friend Thresh4TimeMpStandardMs As Double
    Private Thresh1MpDefault As Integer
    Private Thresh2MpDefault As Integer
    Private Thresh3MpDefault As Integer
    Private Thresh4MpDefault As Integer
    Private Thresh2TimeMpDefaultT1 As Integer
    Private Thresh2TimeMpDefaultMs As Double
    Private Thresh3TimeMpDefaultT1 As Integer
    Private Thresh3TimeMpDefaultMs As Double
    Private Thresh4TimeMpDefaultT1 As Integer
    Private Thresh4TimeMpDefaultMs As Double

    Private Thresh1LpDefault As Integer
    Private Thresh2LpDefault As Integer
    Private Thresh3LpDefault As Integer
    Private Thresh4LpDefault As Integer
    Private Thresh2TimeLpDefaultT1 As Integer
    Private Thresh2TimeLpDefaultMs As Double
    Private Thresh3TimeLpDefaultT1 As Integer
    Private Thresh3TimeLpDefaultMs As Double
    Private Thresh4TimeLpDefaultT1 As Integer
    Private Thresh4TimeLpDefaultMs As Double

    Public RangeCalMin As Integer
    Public RangeCalMax As Integer
    Private RangeCalDefault As Integer
    Private ThreshMax As Integer
    Private Thresh1Min As Integer
    Private Thresh234Min As Integer
    Private ThreshSwitchTimeMinT1 As Integer
    Private ThreshSwitchTimeMaxT1 As Integer
    Private ThreshSwitchTimeMinMs As Double
    Private ThreshSwitchTimeMaxMs As Double

    Friend Thresh1SpStandard As Integer
    Friend Thresh2SpStandard As Integer
    Friend Thresh3SpStandard As Integer
    Friend Thresh4SpStandard As Integer
    Friend Thresh2TimeSpStandardT1 As Integer
    Friend Thresh2TimeSpStandardMs As Double
    Friend Thresh3TimeSpStandardT1 As Integer
    Friend Thresh3TimeSpStandardMs As Double
    Friend Thresh4TimeSpStandardT1 As Integer
    Friend Thresh4TimeSpStandardMs As Double

    Friend Thresh1SpDefault As Integer
    Friend Thresh2SpDefault As Integer
    Friend Thresh3SpDefault As Integer
    Friend Thresh4SpDefault As Integer
    Friend Thresh2TimeSpDefaultT1 As Integer
    Friend Thresh2TimeSpDefaultMs As Double
    Friend Thresh3TimeSpDefaultT1 As Integer
    Friend Thresh3TimeSpDefaultMs As Double
    Friend Thresh4TimeSpDefaultT1 As Integer
    Friend Thresh4TimeSpDefaultMs As Double

    ''' <summary>
    ''' Range limits for the temperature calibration setting, from -100 to 40.
    ''' </summary>
    Friend Const TemperatureCalMin As Integer = -100
    Friend Const TemperatureCalMax As Integer = 40

    ' DataHistory data structure
    Public StatusData1D(-1) As Byte
    ''' <summary>
    ''' Empty in both dimensions until ImportSensorData converts a nonempty history from a file.
    ''' </summary>
    Public StatusData2D(-1, -1) As Byte
    Private History(8, 1) As Byte
    Public StatusUnstored As udtStatus
    Public StatusStored As udtStatus


    ' New global parameter framework (*****************************************)
    Public Parameters As New Collection
    Public IdTagPS As ParameterStructure
    Public DataCollectionIntervalPS As ParameterStructure
    Public UserDescriptionPS As ParameterStructure
    Public UseParamsFromEEPS As ParameterStructure
    Public ErrorsPS As ParameterStructure
    Public ExtendedBlanking1PS As ParameterStructure
    Public ExtendedBlanking2PS As ParameterStructure

    Public Thresh1SpPS As ParameterStructure
    Public Thresh2SpPS As ParameterStructure
    Public Thresh3SpPS As ParameterStructure
    Public Thresh4SpPS As ParameterStructure
    Public Thresh2TimeSpPS As ParameterStructure
    Public Thresh3TimeSpPS As ParameterStructure
    Public Thresh4TimeSpPS As ParameterStructure

    Public Thresh1MpPS As ParameterStructure
    Public Thresh2MpPS As ParameterStructure
    Public Thresh3MpPS As ParameterStructure
    Public Thresh4MpPS As ParameterStructure
    Public Thresh2TimeMpPS As ParameterStructure
    Public Thresh3TimeMpPS As ParameterStructure
    Public Thresh4TimeMpPS As ParameterStructure

    Public Thresh1LpPS As ParameterStructure
    Public Thresh2LpPS As ParameterStructure
    Public Thresh3LpPS As ParameterStructure
    Public Thresh4LpPS As ParameterStructure
    Public Thresh2TimeLpPS As ParameterStructure
    Public Thresh3TimeLpPS As ParameterStructure
    Public Thresh4TimeLpPS As ParameterStructure
    Public BoxCarAverageLenPS As ParameterStructure
    Public NoEchoTimeoutPS As ParameterStructure
    Public GainControlSPPS As ParameterStructure
    Public GainControlLPPS As ParameterStructure
    Public GainSwitchDistancePS As ParameterStructure
    Public PresetTemperatureEnablePS As ParameterStructure
    Public PresetTemperaturePS As ParameterStructure
    Public PingIntervalPS As ParameterStructure
    Public UseShortPingPS As ParameterStructure
    Public WaveformTransmitCyclesPS As ParameterStructure
    Public WaveformGainPS As ParameterStructure
    Public RangeCalPS As ParameterStructure
    Public TemperatureCalPS As ParameterStructure
    Public SerialNumberPS As ParameterStructure

    ' Used to pass in time to gal test to shorten
    Public DeepSleepTimerPS As ParameterStructure
    Public AwakeTimerPS As ParameterStructure
    Public OutgoingMessageModePS As ParameterStructure
    Public DataCollectionCalPS As ParameterStructure
    Public LapseTimerPS As ParameterStructure
    Public HourSleepValuePS As ParameterStructure
    Public AutoSendRecordsPS As ParameterStructure

    Public CommFailBootPS As ParameterStructure
    Public SleepCalPS As ParameterStructure

    Public UseSpMpThreshFromEEPS As ParameterStructure

    Private mstrMAC As String = ""
    Friend mstrModel As String
    Friend mintModelFreq As Integer
    Friend mintMainFWVersion As Integer
    Friend mintUltrasonicFWVersion As Integer
    Friend mintSensorCode As Integer
    ''' <summary>
    ''' True after any file load; on the live path it starts False here.
    ''' </summary>
    Public mbooModelAndVersionValid As Boolean
    Private mintRange As Integer
    Private mintTemperature As Integer
    Private mbooTargetDetected As Boolean
    Private mbooErrorActive As Boolean
    Private mintAcousticData() As Integer

    Public WithEvents SensorForm As frmM3Sensor

    ''' <summary>
    ''' Shared by every M3Sensor instance, so changing it affects all sensors at once.
    ''' </summary>
    Public Shared BootloaderBlockMaxTries As Integer = 1


    ' Parameter Collection Initialization
    Friend Sub FormParameterCollection()

        Parameters.Add(IdTagPS)
        Parameters.Add(DataCollectionIntervalPS)

        Parameters.Add(DeepSleepTimerPS)
        Parameters.Add(AwakeTimerPS)

        Parameters.Add(OutgoingMessageModePS)
        Parameters.Add(CommFailBootPS)
        Parameters.Add(UseSpMpThreshFromEEPS)

        Parameters.Add(Thresh1MpPS)
        Parameters.Add(Thresh2MpPS)
        Parameters.Add(Thresh3MpPS)
        Parameters.Add(Thresh4MpPS)
        Parameters.Add(Thresh2TimeMpPS)
        Parameters.Add(Thresh3TimeMpPS)
        Parameters.Add(Thresh4TimeMpPS)

        Parameters.Add(Thresh1SpPS)
        Parameters.Add(Thresh2SpPS)
        Parameters.Add(Thresh3SpPS)
        Parameters.Add(Thresh4SpPS)
        Parameters.Add(Thresh2TimeSpPS)
        Parameters.Add(Thresh3TimeSpPS)
        Parameters.Add(Thresh4TimeSpPS)

        Parameters.Add(DataCollectionCalPS)

        Parameters.Add(UserDescriptionPS)
        Parameters.Add(UseParamsFromEEPS)
        Parameters.Add(ErrorsPS)
        Parameters.Add(ExtendedBlanking1PS)
        Parameters.Add(ExtendedBlanking2PS)

        Parameters.Add(Thresh1LpPS)
        Parameters.Add(Thresh2LpPS)
        Parameters.Add(Thresh3LpPS)
        Parameters.Add(Thresh4LpPS)
        Parameters.Add(Thresh2TimeLpPS)
        Parameters.Add(Thresh3TimeLpPS)
        Parameters.Add(Thresh4TimeLpPS)

        Parameters.Add(BoxCarAverageLenPS)
        Parameters.Add(NoEchoTimeoutPS)
        Parameters.Add(GainControlSPPS)
        Parameters.Add(GainControlLPPS)
        Parameters.Add(GainSwitchDistancePS)
        Parameters.Add(PresetTemperatureEnablePS)
        Parameters.Add(PresetTemperaturePS)
        Parameters.Add(PingIntervalPS)
        Parameters.Add(UseShortPingPS)

        ' Used to pass in time to gal test to shorten
        Parameters.Add(AutoSendRecordsPS)

        Parameters.Add(SleepCalPS)
        Parameters.Add(WaveformTransmitCyclesPS)
        Parameters.Add(WaveformGainPS)
        Parameters.Add(RangeCalPS)
        Parameters.Add(TemperatureCalPS)
        Parameters.Add(SerialNumberPS)

        ' Used to pass in time to gal test to shorten
        Parameters.Add(HourSleepValuePS)
  
    End Sub

    ''' <summary>
    ''' A nonempty FilePath loads an offline sensor from disk and ignores MAC; otherwise the sensor
    ''' is queried live by MAC. HostID defaults to 251 and the ID tag is reset to 1 on both paths.
    ''' </summary>
    Public Sub New(Optional ByVal MAC As String = "", Optional ByVal HostID As Byte = 251, Optional ByVal FilePath As String = "")

        mbyteHostID = HostID
        mbyteIDTag = 1

        If FilePath <> "" Then
            Dim ThisString As String
            Dim ReadFile As StreamReader = New StreamReader(FilePath)
            ' Skips leading blank lines, stopping at the first nonblank line or at the end of the
            ' stream.
            Do
                ThisString = ReadFile.ReadLine
            Loop While ThisString = "" And Not ReadFile.EndOfStream
            ' Uppercasing makes the format tests case-insensitive; for example, a first line
            ' "<?xml version=...>" becomes "<?XML VERSION=...>", which contains "XML".
            ThisString = UCase(ThisString)
            ReadFile.Close()

            Dim DD As New M3Data
            ' The XML test runs first, so any first line containing "XML" takes this branch even
            ' if it also carries the Python version tag.
            If ThisString.Contains("XML") = True Then

                Dim DeSerializer As New XmlSerializer(GetType(M3Data))
                Dim ReadFile2 As New StreamReader(FilePath)

                Try
                    ' A failed deserialization shows the message, closes the reader and raises
                    ' errorM3DataFile, so the caller gets one error number for any unreadable XML
                    ' file.
                    DD = DirectCast(DeSerializer.Deserialize(ReadFile2), M3Data)
                    ReadFile2.Close()
                Catch ex As Exception
                    MsgBox(Err.Description, vbOKOnly, "File Problem")
                    ReadFile2.Close()
                    Err.Raise(errorM3DataFile, "M3Sensor.New", "The selected file is not an M3 data file.")
                    Exit Sub
                End Try
            ElseIf ThisString.Contains(UCase("PythonM3DataVersion")) = True Then

                ImportPythonSensorData(DD, FilePath)

            Else
                Err.Raise(errorM3DataFile, "M3Sensor.New", "The selected file is not an M3 data file.")
                Exit Sub
            End If
            ' Copies every imported value, including the file's OffLine flag, which the following
            ' lines override.
            ImportSensorData(DD)

            ' Whatever the file held, a loaded sensor is forced offline, available and fully
            ' valid, and it gets the path it was opened from.
            mOffLine = True
            mFilePath = FilePath
            mbooModelAndVersionValid = True
            DataBlocksValid(0) = True
            DataBlocksValid(1) = True
            mbooAvailable = True



            ' Re-raising through Err.Raise passes the same number, source and description to the
            ' caller.
            Try
                SetSensitivitiesLP()
            Catch ex As Exception
                Err.Raise(Err.Number, Err.Source, Err.Description)
            End Try


            ' Runs before the form and chart are created, so both are constructed against a sensor
            ' whose model values and parameter structures are already set.
            LoadModelValues()

            InitParameterStructures()

            SensorForm = New frmM3Sensor(Me, Nothing)
            WaveformChart = New SensorGraphic(Me)

            ' Only factory builds copy these two values into their text boxes.
            If GeneralData.FactoryVersion = True Then
                SensorForm.txtHourSleepValue.Text = HourSleepValue.ToString
                SensorForm.txtDataCollectionIntervalCal.Text = DataCollectionInterval.ToString
            End If

        Else

            mOffLine = False

            mDateAndTimeOfSave = ""
            mstrMAC = MAC
            ' Keeps both the text form and the byte form of the MAC; the bytes come from
            ' strMACtoByteArray.
            mbyteMAC = strMACtoByteArray(MAC)

            mbooModelAndVersionValid = False

            ' Available stays False until the model query succeeds. Error 5557 means the sensor is
            ' in its bootloader. Errors 5556 and 5559 mark the sensor unavailable. Any other error
            ' is re-raised.
            Try
                mbooAvailable = False
                GetModelInfoAndFWVersion()
            Catch ex As Exception
                If Err.Number = vbObjectError + 5557 Then
                    Dim index As Integer
                    index = Err.Description.IndexOf("Bootloader Version ")
                    ' Reads only the one character after "Bootloader Version "; for example, a
                    ' description containing "Bootloader Version 3" sets BootloaderVersion to 3.
                    BootloaderVersion = CInt(Err.Description.Substring(index + "Bootloader Version ".Length, 1))
                    Available = True
                    ' In the bootloader case the constructor exits here, so the parameter
                    ' structures are never initialized and WaveformChart stays Nothing.
                    SensorForm = New frmM3Sensor(Me, Nothing)
                    Exit Sub
                ElseIf Err.Number = vbObjectError + 5559 Or Err.Number = vbObjectError + 5556 Then
                    ' Exits without creating SensorForm, so callers must check Available before
                    ' using the form.
                    Available = False
                    Exit Sub
                Else
                    Err.Raise(Err.Number, Err.Source, Err.Description)
                End If

            End Try

            mbooAvailable = True
            mbooFirmwareExists = True

            Try
                SetSensitivitiesLP()
            Catch ex As Exception
                Err.Raise(Err.Number, Err.Source, Err.Description)
            End Try


            LoadModelValues()
            InitParameterStructures()
            ' Left False on the live path; nothing in this constructor sets them True after the
            ' EEPROM read.
            DataBlocksValid(0) = False
            DataBlocksValid(1) = False


            SensorForm = New frmM3Sensor(Me, Nothing)
            WaveformChart = New SensorGraphic(Me)

            ' If the EEPROM read raises 5557, the sensor is marked as having no firmware and the
            ' constructor exits before the factory text boxes are filled.
            Try
                EepromToArray()
            Catch ex As Exception
                If Err.Number = vbObjectError + 5557 Then

                    mbooFirmwareExists = False
                    Exit Sub
                Else
                    Err.Raise(Err.Number, Err.Source, Err.Description)
                End If
            End Try

            If GeneralData.FactoryVersion = True Then
                SensorForm.txtHourSleepValue.Text = HourSleepValue.ToString
                SensorForm.txtDataCollectionIntervalCal.Text = DataCollectionInterval.ToString
            End If

        End If
    End Sub
    ''' <summary>
    ''' Reads each nonblank line as "&lt;Name&gt;Value&lt;/Name&gt;" into a Collection keyed by
    ''' Name, then builds MD from it. For example, in "&lt;ModelFreq&gt;42&lt;/ModelFreq&gt;" the
    ''' first "&lt;" is at 0, the first "&gt;" at 10 and the last "&lt;" at 13, so Name = Mid(s, 2,
    ''' 9) = "ModelFreq" and Value = Mid(s, 12, 2) = "42".
    ''' </summary>
    Private Sub ImportPythonSensorData(ByRef MD As M3Data, ByVal FilePath As String)

        Dim CPCol As New Collection
        Dim ThisString As String
        Dim ReadFile As StreamReader = New StreamReader(FilePath)

        Dim OpenBracketLocation As Integer
        Dim CloseBracketLocation As Integer
        Dim OpenBracket As String = "<"
        Dim CloseBracket As String = ">"

        Dim NameLength As Integer
        Dim ValueLength As Integer


        Dim Name As String
        Dim Value As String

        Do
            ThisString = ReadFile.ReadLine

            ' ReadLine returns Nothing only at the end of the stream, which ends the loop.
            If ThisString Is Nothing Then
                Exit Do
            End If

            If ThisString = "" Then
                Continue Do
            End If

            OpenBracketLocation = ThisString.IndexOf(OpenBracket)
            CloseBracketLocation = ThisString.IndexOf(CloseBracket)
            Dim OpenBracket2Location As Integer = ThisString.LastIndexOf(OpenBracket)
            ' The +2 offsets turn 0-based IndexOf positions into 1-based Mid starts and step past
            ' the bracket. A nonblank line without brackets gives a negative length, and Mid then
            ' raises.
            NameLength = CloseBracketLocation - OpenBracketLocation - 1
            Name = Mid(ThisString, OpenBracketLocation + 2, NameLength)
            ValueLength = OpenBracket2Location - CloseBracketLocation - 1
            Value = Mid(ThisString, CloseBracketLocation + 2, ValueLength)
            ' Keys in a Visual Basic Collection are case-insensitive, and a repeated tag name
            ' makes Add raise.
            CPCol.Add(Value, Name)
        Loop
        ReadFile.Close()

        PopulateSensorDataObject(MD, CPCol)

    End Sub
    ''' <summary>
    ''' Every lookup needs its tag in the file; a missing key makes the Collection raise before MD
    ''' is complete. Version and DiaVersion are looked up as well, so they are required even though
    ''' their values are not copied.
    ''' </summary>
    Private Sub PopulateSensorDataObject(ByRef MD As M3Data, ByVal colParams As Collection)

        Dim VersionOfData As Integer = CInt(colParams("PythonM3DataVersion"))
        Dim mstrDiaVersion As String = CStr(colParams("DiaVersion"))

        ' Records the running application's version, not a version read from the file.
        MD.SwVersion = Application.ProductVersion()
        ' EEPROM, waveform and history bytes are stored as space-separated decimal numbers.
        MD.EEPROM = PythonStringToByteArray(CStr(colParams("EEPROM")), " ")

        MD.WaveformData = PythonStringToByteArray(CStr(colParams("WaveformData")), " ")

        MD.BootloaderVersion = CInt(colParams("BootloaderVersion"))
        MD.DateAndTimeOfSave = PythonToM3DataDateTime(CStr(colParams("DateAndTimeOfSave")))

        MD.FilePath = CStr(colParams("FilePath"))
        MD.FirmwareExists = CBool(colParams("FirmwareExists"))
        MD.MACstring = CStr(colParams("MACstring"))
        MD.StatusData1D = PythonStringToByteArray(CStr(colParams("DataHistory")), " ")
        ' The same MAC text is split on colons and read as hex; for example, "0A:FF" gives the
        ' bytes 10 and 255.
        MD.MACbytes = PythonStringToByteArray(CStr(colParams("MACstring")), ":")

        MD.MainFWVersion = CInt(colParams("MainFWVersion"))
        MD.Model = CStr(colParams("Model"))
        MD.ModelFreq = CInt(colParams("ModelFreq"))
        MD.OffLine = CBool(colParams("OffLine"))

        MD.SensorCode = CInt(colParams("SensorCode"))

        MD.UltrasonicFWVersion = CInt(colParams("UltrasonicFWVersion"))
        MD.WaveformLastCycles = CInt(colParams("WaveformLastCycles"))
        MD.WaveformTemperatureA2D = CInt(colParams("WaveformTemperatureA2D"))
        MD.WaveformLastGain = CInt(colParams("WaveformLastGain"))
    End Sub

    ''' <summary>
    ''' Reads fixed character positions: year at 1 to 4, month at 6 to 7, day at 9 to 10, hour at 12
    ''' to 13, minute at 15 to 16 and second at 18 to 19. Separator characters are not checked, and
    ''' anything after position 19 is ignored. The result is formatted by Date.ToString in the
    ''' current culture.
    ''' </summary>
    Private Function PythonToM3DataDateTime(ByVal PDT As String) As String
        Dim Year As Integer
        Dim Month As Integer
        Dim Day As Integer
        Dim Hour As Integer
        Dim Minute As Integer
        Dim Second As Integer

        Year = CInt(Mid(PDT, 1, 4))
        Month = CInt(Mid(PDT, 6, 2))
        Day = CInt(Mid(PDT, 9, 2))

        Hour = CInt(Mid(PDT, 12, 2))
        Minute = CInt(Mid(PDT, 15, 2))
        Second = CInt(Mid(PDT, 18, 2))

        Dim DT As Date = New Date(Year, Month, Day, Hour, Minute, Second)
        PythonToM3DataDateTime = DT.ToString


    End Function
    ''' <summary>
    ''' Only the first character of Delimeter is used for splitting. With ":" each part is first
    ''' rewritten from hex to decimal text, then every part must fit a byte through CByte. Doubled
    ''' delimiters leave empty parts, which CByte rejects.
    ''' </summary>
    Private Function PythonStringToByteArray(ByVal PS As String, ByVal Delimeter As String) As Byte()

        Dim delims(0) As Char
        delims(0) = CChar(Delimeter)
        Dim mstrings() As String
        mstrings = PS.Split(delims)
        Dim i As Integer
        If Delimeter = ":" Then
            'The MAC address is in string hex(16) and must be converted to string dec (10)
            For i = 0 To mstrings.GetUpperBound(0)
                mstrings(i) = (Convert.ToInt32(mstrings(i), 16)).ToString
            Next i
        End If
        Dim PA(mstrings.GetUpperBound(0)) As Byte
        ' Split of an empty string yields one empty element, so the empty input is handled
        ' separately and returns a zero-length array.
        If PS = "" Then
            Dim PB(-1) As Byte
            PA = PB
        Else
            For i = 0 To mstrings.GetUpperBound(0)
                Try
                    PA(i) = CByte(mstrings(i))
                Catch ex As Exception
                    ' Conversion errors are re-thrown unchanged after DoEvents runs.
                    Application.DoEvents()
                    Throw
                End Try
            Next
        End If
        PythonStringToByteArray = PA

    End Function

    ''' <summary>
    ''' Array assignments replace the sensor's arrays with the ones in MD rather than copying into
    ''' the existing ones.
    ''' </summary>
    Private Sub ImportSensorData(ByVal MD As M3Data)

        EEPROM = MD.EEPROM
        mBootloaderVersion = MD.BootloaderVersion
        mDateAndTimeOfSave = MD.DateAndTimeOfSave
        mFilePath = MD.FilePath
        mbooFirmwareExists = MD.FirmwareExists
        mbyteMAC = MD.MACbytes
        mstrMAC = MD.MACstring
        mintMainFWVersion = MD.MainFWVersion
        mstrModel = MD.Model
        mintModelFreq = MD.ModelFreq
        mOffLine = MD.OffLine
        mintSensorCode = MD.SensorCode
        ' With no history bytes, StatusData2D keeps its earlier value, which is the empty array
        ' for a new sensor.
        If MD.StatusData1D.Length <> 0 Then
            StatusData2D = Convert1dTo2dArray(MD.StatusData1D)
        End If

        mintUltrasonicFWVersion = MD.UltrasonicFWVersion
        mbyteWaveformData = MD.WaveformData
        mintWaveformLastCycles = MD.WaveformLastCycles
        mintWaveformLastGain = MD.WaveformLastGain
        mintWaveformTemperatureA2D = MD.WaveformTemperatureA2D

    End Sub
    ''' <summary>
    ''' Splits the flat history into columns of eight bytes, one column per sensor; for example, 16
    ''' bytes give A2(7, 1), with bytes 0 to 7 in column 0 and bytes 8 to 15 in column 1. The length
    ''' must be a multiple of 8: with 10 bytes, the second column would read indexes 10 to 15 and
    ''' fail.
    ''' </summary>
    Private Function Convert1dTo2dArray(ByVal A1() As Byte) As Byte(,)
        Dim A2(7, (A1.GetUpperBound(0) \ 8)) As Byte

        For SensorCtr As Integer = 0 To A1.GetUpperBound(0) \ 8
            For BitCtr As Integer = 0 To 7
                A2(BitCtr, SensorCtr) = A1(BitCtr + (SensorCtr * 8))
            Next
        Next

        Convert1dTo2dArray = A2

    End Function

    Public Property Available() As Boolean
        Set(ByVal Value As Boolean)
            mbooAvailable = Value
        End Set
        Get
            Available = mbooAvailable
        End Get
    End Property


    ''' <summary>
    ''' The preset-temperature case adds 50 and divides by 0.587085, then rounds with CLng; for
    ''' example, 20 becomes 70 / 0.587085 = 119.23, which gives 119. Other values are multiplied by
    ''' UserToFwFactor and rounded half up through Int(x + 0.5); for example, 1.25 with a factor of
    ''' 10 gives Int(13.0) = 13. A value that fails to convert or overflows is swallowed and returns
    ''' 0.
    ''' </summary>
    Public Shared Function FirmwareUnits(ByVal PS As ParameterStructure, ByVal ValueInUserUnits As Object) As Long

        If UCase(PS.Name) = "PRESETTEMPERATUREENABLE" Then
            Dim FirmwareTemp As Double = (CDbl(ValueInUserUnits) + 50) / 0.587085
            FirmwareUnits = CLng(FirmwareTemp)
            Exit Function
        End If

        Dim ValueD As Double
        Try
            ValueD = CDbl(ValueInUserUnits)
            FirmwareUnits = CInt(Int(ValueD * PS.UserToFwFactor + 0.5))
        Catch ex As Exception

        End Try


    End Function
    ''' <summary>
    ''' Inverse of FirmwareUnits; for example, 119 for preset temperature gives 119 × 0.587085 − 50
    ''' ≈ 19.86. Unlike FirmwareUnits, conversion errors here are not caught.
    ''' </summary>
    Public Shared Function User_Units(ByVal PS As ParameterStructure, ByVal ValueInFirmwareUnits As Object) As Object

        If UCase(PS.Name) = "PRESETTEMPERATUREENABLE" Then
            User_Units = CDbl(ValueInFirmwareUnits) * 0.587085 - 50
            Exit Function
        End If
        User_Units = CDbl(ValueInFirmwareUnits) / PS.UserToFwFactor

    End Function

    ''' <summary>
    ''' The default of 1000 stands for "use the Errors value", so 1000 itself cannot be decoded
    ''' directly. Only bits 1, 2, 4, 8 and 16 are reported; for example, E = 5 lists the range and
    ''' temperature lines under the plural heading.
    ''' </summary>
    Public Function ErrorMessage(Optional ByVal E As Integer = 1000) As String
        Dim Thestring As String = ""
        Dim Count As Integer = 0
        If E = 1000 Then
            E = Errors
        End If

        If (E And &H1) = &H1 Then
            Count += 1
            Thestring += "Setting out of range, default used." & vbNewLine
        End If

        If (E And &H2) = &H2 Then
            Count += 1
            Thestring += "Faulty ultrasonic signal." & vbNewLine
        End If

        If (E And &H4) = &H4 Then
            Count += 1
            Thestring += "Temperature probe fault." & vbNewLine
        End If

        If (E And &H8) = &H8 Then
            Count += 1
            Thestring += "Power supply dip (Brown-out occurred)." & vbNewLine
        End If

        If (E And 16) = 16 Then
            Count += 1
            Thestring += "Batteries Low." & vbNewLine
        End If

        Select Case Count
            Case 0
                Thestring = "No Errors are active." & vbNewLine
            Case 1
                Thestring = "The following Error was detected:" & vbNewLine & Thestring
            Case Else
                Thestring = "The following Errors were detected:" & vbNewLine & Thestring
        End Select

        ErrorMessage = Thestring
    End Function
End Class
