''' <summary>
''' Holds a serializable snapshot of one M3Sensor's identity, firmware versions, EEPROM, status and
''' last waveform data, so the snapshot can be saved to and read from a file. InitM3Data must run
''' before saving, or every field keeps its default. It copies each value from the sensor and adds
''' the running application's product version, the current local time as text, the target file path,
''' and OffLine set to True. The sensor reference is kept in a private field, which XmlSerializer
''' does not write, so only the public fields reach the XML.
''' </summary>
<Serializable()> Public Class M3Data
    Private Sensor As M3Sensor
    Public SwVersion As String
    Public EEPROM() As Byte
    Public BootloaderVersion As Integer
    Public DateAndTimeOfSave As String
    Public FilePath As String
    Public FirmwareExists As Boolean
    Public MACbytes() As Byte
    Public MACstring As String
    Public MainFWVersion As Integer
    Public Model As String
    Public ModelFreq As Integer
    Public OffLine As Boolean
    Public SensitivityLP As Integer
    Public SensorCode As Integer
    Public StatusData1D() As Byte
    Public UltrasonicFWVersion As Integer
    Public WaveformData() As Byte
    Public WaveformLastCycles As Integer
    Public WaveformTemperatureA2D As Integer
    Public WaveformLastGain As Integer

    Sub InitM3Data(ByVal S As M3Sensor, ByVal FilePath1 As String)
        Sensor = S
        SwVersion = Application.ProductVersion
        EEPROM = Sensor.EEPROM
        BootloaderVersion = Sensor.BootloaderVersion
        DateAndTimeOfSave = Now.ToString()
        FilePath = FilePath1
        FirmwareExists = Sensor.FirmwareExists
        MACbytes = Sensor.MACbytes
        MACstring = Sensor.MACstring
        MainFWVersion = Sensor.MainFWVersion
        Model = Sensor.Model
        ModelFreq = Sensor.ModelFreq
        OffLine = True
        SensitivityLP = Sensor.SensitivityLP
        SensorCode = Sensor.SensorCode
        StatusData1D = Sensor.StatusData1D
        UltrasonicFWVersion = Sensor.UltrasonicFWVersion
        WaveformData = Sensor.WaveformData
        WaveformLastCycles = Sensor.WaveformLastCycles
        WaveformLastGain = Sensor.WaveformLastGain
        WaveformTemperatureA2D = Sensor.WaveformTemperatureA2D
    End Sub

End Class
