''' <summary>
''' Keeps one CSV results row per tested unit, plus the support files that row refers to.
''' InitDataBaseRecord resets the shared DataBaseRecord and fills its setup fields, and the
''' remaining fields are set as results are saved. WriteRecordToDataBases then copies the working
''' sensor files and appends the row to a server CSV and then a local one, adding two header rows
''' when a CSV is new. UpdateDatabaseSupportFiles copies environment, radio, control and label
''' template files into server and local support folders, naming control and label copies by the
''' master's last-write time so ControlFileName can point at an archived copy.
''' ReadProductionTestLimits separately loads integer limits from a name=value text file into the xx
''' fields.
''' </summary>
Module DataBase

    ' Call only once near beginning of test.
    Friend Sub CreateDataBaseFoldersIf(ByVal DBPath As String, ByVal DBControlFolder As String, ByVal DBSensorFolder As String, ByVal DBRadioFolder As String, ByVal DBEnvironmentFolder As String, ByVal DBLabelTemplateFolder As String)
        ' DBPath is a file path, so its parent folder (the text before the last "\") is created,
        ' not DBPath itself. (Path.GetDirectoryName gives "" for a Windows path under Mono.)
        If Not IO.Directory.Exists(Mid(DBPath, 1, InStrRev(DBPath, "\") - 1)) Then My.Computer.FileSystem.CreateDirectory(Mid(DBPath, 1, InStrRev(DBPath, "\") - 1))
        ' The remaining arguments are folder paths and are created as given; the Exists test makes
        ' a repeat call do nothing for folders already present, and CreateDirectory also builds
        ' any missing parent folders.
        If Not IO.Directory.Exists(DBControlFolder) Then My.Computer.FileSystem.CreateDirectory(DBControlFolder)
        If Not IO.Directory.Exists(DBSensorFolder) Then My.Computer.FileSystem.CreateDirectory(DBSensorFolder)
        If Not IO.Directory.Exists(DBRadioFolder) Then My.Computer.FileSystem.CreateDirectory(DBRadioFolder)
        If Not IO.Directory.Exists(DBEnvironmentFolder) Then My.Computer.FileSystem.CreateDirectory(DBEnvironmentFolder)
        If Not IO.Directory.Exists(DBLabelTemplateFolder) Then My.Computer.FileSystem.CreateDirectory(DBLabelTemplateFolder)
    End Sub


    ' This is specialized for the data base. Elsewhere I like to break the date and time into many parts for different reasons
    ' JamDateAndTime combines them all into one string suitable for use in file names.
    Public Function JamDateAndTime(ByVal D As Date) As String
        Dim ShtY As String
        Dim ShtM As String
        Dim ShtD As String
        Dim ShtH As String
        Dim ShtMin As String
        Dim ShtS As String
        ' The last two digits of the four-digit year are kept, e.g. 2012 gives "12".
        ShtY = Mid$(D.Year.ToString, 3, 2)
        ' Pads to two digits without a format string: for month 7, "0" & "7" is "07" and Len("7")
        ' = 1, so Mid from 1 gives "07"; for month 12, "012" with start Len("12") = 2 gives "12".
        ' Day, hour, minute and second below use the same trick.
        ShtM = Mid$("0" & D.Month.ToString, Len(D.Month.ToString), 2)
        ShtD = Mid$("0" & D.Day.ToString, Len(D.Day.ToString), 2)
        ShtH = Mid$("0" & D.Hour.ToString, Len(D.Hour.ToString), 2)
        ShtMin = Mid$("0" & D.Minute.ToString, Len(D.Minute.ToString), 2)
        ShtS = Mid$("0" & D.Second.ToString, Len(D.Second.ToString), 2)
        ' Fixed-width result yyMMddHHmmss, e.g. 2012-07-23 09:05:03 gives "120723090503", with no
        ' separators, so it can go straight into a file name.
        JamDateAndTime = ShtY & ShtM & ShtD & ShtH & ShtMin & ShtS
    End Function


    ' The order of fields is fixed.
    ' I will jam fields into DataBaseRecord as I save the associated variable.
    Public Structure DataBaseRecordStructure
        ''' <summary>
        ''' DataBaseLineForFile writes these fields in declaration order, and HeaderRows must list a
        ''' column for each in that same order. Values are joined with bare commas and no quoting,
        ''' so each one has to be free of commas and line breaks or the row's columns shift.
        ''' </summary>
        Public DateAndTimeStart As String
        Public DateAndTimeEnd As String
        Public Model As String
        Public MAC As String
        Public PrepotFinal As String
        Public PartNumber As String
        Public SalesCode As String
        Public FWVer As String
        Public SWVer As String
        Public RadioProFile As String
        Public PM3EnvironmentFile As String
        Public ControlFileName As String
        Public ControlFileVersion As String
        Public SavedSensorFileNameLowGain As String
        Public SavedSensorFileNameHighGain As String
        Public ProgramFirmwarePF As String
        Public LedPF As String
        ''' <summary>
        ''' Written under the first "Commission" header, next to LED; CommsisionPF further down is a
        ''' separate field with its own "Commission" column near the end.
        ''' </summary>
        Public CommissionPF As String
        Public FirmwarePresent As String
        Public FwVerOk As String
        Public IsStatusOk As String
        Public RefSensorV As String
        Public BatteryUutV As String
        Public BatteryUutPF As String
        Public ProgramFactoryDefaultsPF As String
        Public TemperatureCalPF As String
        Public TempRef As String
        Public TempUUT As String
        Public TempCalVal As String
        Public RangePF As String
        Public RangeIn As String
        Public RangeInMin As String
        Public RangeInMax As String
        Public WaveformLowPF As String
        Public RingTestLowPF As String
        Public RTLowSample As String
        Public RTLowMaxOK As String
        Public RTLowValue As String
        Public SignalStrengthLowPF As String
        Public SSTLowStart As String
        Public SSTLowEnd As String
        Public SSTLowMinOK As String
        Public SSTLowMaxOK As String
        Public SSTLowValue As String
        Public SSTLowSampleNumberOfHighest As String
        Public NoiseTestLowPF As String
        Public NTLowStart As String
        Public NTLowEnd As String
        Public NTLowMinOK As String
        Public NTLowMaxOK As String
        Public NTLowLowestValue As String
        Public NTLowHighestValue As String
        Public WaveformHighPF As String
        Public RingTestHighPF As String
        Public RTHighSample As String
        Public RTHighMaxOK As String
        Public RTHighValue As String
        Public SignalStrengthHighPF As String
        Public SSTHighStart As String
        Public SSTHighEnd As String
        Public SSTHighMinOK As String
        Public SSTHighMaxOK As String
        Public SSTHighValue As String
        Public SSTHighSampleNumberOfHighest As String
        Public NoiseTestHighPF As String
        Public NTHighStart As String
        Public NTHighEnd As String
        Public NTHighMinOK As String
        Public NTHighMaxOK As String
        Public NTHighLowestValue As String
        Public NTHighHighestValue As String
        Public ProgramSNPF As String
        Public SerialNumber As String
        Public ErrorsPF As String
        ''' <summary>
        ''' A different field from CommissionPF above; it fills the second "Commission" column, just
        ''' before Comm OK.
        ''' </summary>
        Public CommsisionPF As String
        Public CommOk As String             ' Recived correct response from firmware.
        Public OverallPF As String
    End Structure
    ''' <summary>
    ''' The single shared record for the unit under test. Setting it to Nothing (InitDataBaseRecord,
    ''' FakeData) clears every field to Nothing, which the CSV builder writes as an empty cell.
    ''' </summary>
    Friend DataBaseRecord As DataBaseRecordStructure


    ''' <summary>
    ''' Writer opened and disposed inside each WriteRecordAndFilesToDataBase call; it is not held
    ''' open between records.
    ''' </summary>
    Friend DBW As System.IO.StreamWriter


    ''' <summary>
    ''' Builds one CSV line by appending each record field followed by a comma, in the structure's
    ''' declaration order. A field still Nothing becomes an empty cell because &amp; treats Nothing
    ''' as "", so a row with only the start time set still has the full column count, e.g.
    ''' "2012-07-23 09:05:03,,,...".
    ''' </summary>
    Friend Function DataBaseLineForFile() As String
        Dim T As String
        T = ""
        T = T & DataBaseRecord.DateAndTimeStart & ","
        T = T & DataBaseRecord.DateAndTimeEnd & ","
        T = T & DataBaseRecord.Model & ","
        T = T & DataBaseRecord.MAC & ","
        T = T & DataBaseRecord.PrepotFinal & ","
        T = T & DataBaseRecord.PartNumber & ","
        T = T & DataBaseRecord.SalesCode & ","
        T = T & DataBaseRecord.FWVer & ","
        T = T & DataBaseRecord.SWVer & ","
        T = T & DataBaseRecord.RadioProFile & ","
        T = T & DataBaseRecord.PM3EnvironmentFile & ","
        T = T & DataBaseRecord.ControlFileName & ","
        T = T & DataBaseRecord.ControlFileVersion & ","
        T = T & DataBaseRecord.SavedSensorFileNameLowGain & ","
        T = T & DataBaseRecord.SavedSensorFileNameHighGain & ","
        T = T & DataBaseRecord.ProgramFirmwarePF & ","
        T = T & DataBaseRecord.LedPF & ","
        T = T & DataBaseRecord.CommissionPF & ","
        T = T & DataBaseRecord.FirmwarePresent & ","
        T = T & DataBaseRecord.FwVerOk & ","
        T = T & DataBaseRecord.IsStatusOk & ","
        T = T & DataBaseRecord.RefSensorV & ","
        T = T & DataBaseRecord.BatteryUutV & ","
        T = T & DataBaseRecord.BatteryUutPF & ","
        T = T & DataBaseRecord.ProgramFactoryDefaultsPF & ","
        T = T & DataBaseRecord.TemperatureCalPF & ","
        T = T & DataBaseRecord.TempRef & ","
        T = T & DataBaseRecord.TempUUT & ","
        T = T & DataBaseRecord.TempCalVal & ","
        T = T & DataBaseRecord.RangePF & ","
        T = T & DataBaseRecord.RangeIn & ","
        T = T & DataBaseRecord.RangeInMin & ","
        T = T & DataBaseRecord.RangeInMax & ","
        T = T & DataBaseRecord.WaveformLowPF & ","
        T = T & DataBaseRecord.RingTestLowPF & ","
        T = T & DataBaseRecord.RTLowSample & ","
        T = T & DataBaseRecord.RTLowMaxOK & ","
        T = T & DataBaseRecord.RTLowValue & ","
        T = T & DataBaseRecord.SignalStrengthLowPF & ","
        T = T & DataBaseRecord.SSTLowStart & ","
        T = T & DataBaseRecord.SSTLowEnd & ","
        T = T & DataBaseRecord.SSTLowMinOK & ","
        T = T & DataBaseRecord.SSTLowMaxOK & ","
        T = T & DataBaseRecord.SSTLowValue & ","
        T = T & DataBaseRecord.SSTLowSampleNumberOfHighest & ","
        T = T & DataBaseRecord.NoiseTestLowPF & ","
        T = T & DataBaseRecord.NTLowStart & ","
        T = T & DataBaseRecord.NTLowEnd & ","
        T = T & DataBaseRecord.NTLowMinOK & ","
        T = T & DataBaseRecord.NTLowMaxOK & ","
        T = T & DataBaseRecord.NTLowLowestValue & ","
        T = T & DataBaseRecord.NTLowHighestValue & ","
        T = T & DataBaseRecord.WaveformHighPF & ","
        T = T & DataBaseRecord.RingTestHighPF & ","
        T = T & DataBaseRecord.RTHighSample & ","
        T = T & DataBaseRecord.RTHighMaxOK & ","
        T = T & DataBaseRecord.RTHighValue & ","
        T = T & DataBaseRecord.SignalStrengthHighPF & ","
        T = T & DataBaseRecord.SSTHighStart & ","
        T = T & DataBaseRecord.SSTHighEnd & ","
        T = T & DataBaseRecord.SSTHighMinOK & ","
        T = T & DataBaseRecord.SSTHighMaxOK & ","
        T = T & DataBaseRecord.SSTHighValue & ","
        T = T & DataBaseRecord.SSTHighSampleNumberOfHighest & ","
        T = T & DataBaseRecord.NoiseTestHighPF & ","
        T = T & DataBaseRecord.NTHighStart & ","
        T = T & DataBaseRecord.NTHighEnd & ","
        T = T & DataBaseRecord.NTHighMinOK & ","
        T = T & DataBaseRecord.NTHighMaxOK & ","
        T = T & DataBaseRecord.NTHighLowestValue & ","
        T = T & DataBaseRecord.NTHighHighestValue & ","
        T = T & DataBaseRecord.ProgramSNPF & ","
        T = T & DataBaseRecord.SerialNumber & ","
        T = T & DataBaseRecord.ErrorsPF & ","
        T = T & DataBaseRecord.CommsisionPF & ","
        T = T & DataBaseRecord.CommOk & ","
        ' The last field gets no trailing comma, so the cell count equals the field count;
        ' WriteLine supplies the line end.
        T = T & DataBaseRecord.OverallPF
        DataBaseLineForFile = T
    End Function


    ''' <summary>
    ''' Returns two header lines for a new CSV: a grouping row and then the column-name row. Each
    ''' name in S1 lines up with the field in the same position in DataBaseLineForFile.
    ''' </summary>
    Friend Function HeaderRows() As String
        ' Must update when list of parameters is updated. The headers need to match the variables in DataBaseRecord. Yhe order needs to match.
        Dim S1 As String
        Dim S2 As String
        ' Column names, one per record field and in the same order; if a field is added, moved or
        ' removed, this list and DataBaseLineForFile must change together.
        S1 = "Start,End,Model,MAC,Test,P/N,Sales Code,FW Ver,SW Ver,Radio File,Environment File,Control File,Control File Ver,Low Gain Sensor File,High Gain Sensor File,FW Programming,LED,Commission,Firmware Present,Fw Ver Ok,I.S. Status Ok,Ref Sensor V," & _
            "UUT V,Battery,Program EEPROM,Temp Cal,Temp Ref,Temp UUT,Temp Cal Value,Range,Range In.,Range In. Min,Range In. Max,Low Gain Waveform,Ring(Low),Ring(Low) Sample #,Ring(Low) Max,Ring(Low) Value,Signal Strength (Low),Sig Stren(Low) Start Sample #,Sig Stren(Low) End Sample #,Sig Stren(Low) Min,Sig Stren(Low) Max,Sig Stren(Low) Value," & _
            "Sig Stren(Low) Sample # of Highest,Noise Test (Low),Noise Test (Low) Start Sample #,Noise Test (Low) End Sample #,Noise Test (Low) Min,Noise Test (Low) Max,Noise Test (Low) Lowest Value,Noise Test (Low) Highest Value,High Gain Waveform,Ring(High),Ring(High) Sample #,Ring(High) Max,Ring(High) Value,Signal Strength (High),Sig Stren(High) Start Sample #,Sig Stren(High) End Sample #,Sig Stren(High) Min,Sig Stren(High) Max,Sig Stren(High) Value," & _
            "Sig Stren(High) Sample # of Highest,Noise Test (High),Noise Test (High) Start Sample #,Noise Test (High) End Sample #,Noise Test (High) Min,Noise Test (High) Max,Noise Test (High) Lowest Value,Noise Test (High) Highest Value,Serial Number P/F,Serial Number,Errors,Commission,Comm OK,Overall P/F"
        ' Group labels placed only above the first column of each group, with empty cells
        ' elsewhere, so its comma positions must stay aligned with S1's columns.
        S2 = ",,,,,,,,,Files,,,,,,FW,LED,Commission,,,,,,Battery,EEPROM,Temperature,,,,Range,,,,Low Gain - - - ,Ring Test - Low Gain,,,,,Signal Strength Test - Low Gain,,,,,,Noise Test - Low Gain,,,,,,,High Gain - - -,Ring Test - High Gain,,,,,Signal Strength Test - High Gain,,,,,,Noise Test - High Gain,,,,,,,Serial Number,,,,,Final Result"
        ' The group row comes first and the column names second; WriteLine in the caller ends the
        ' second line, so the data rows follow directly.
        HeaderRows = S2 & vbCrLf & S1
    End Function


    ''' <summary>
    ''' Starts a fresh record for a new unit. It must run before any results are stored, because the
    ''' reset on the next line wipes every field.
    ''' </summary>
    Friend Sub InitDataBaseRecord()
        DataBaseRecord = Nothing
        ' Start time in the "yyyy-MM-dd HH:mm:ss" form built by DataBaseDateAndTime, e.g.
        ' "2012-07-23 09:05:03".
        DataBaseRecord.DateAndTimeStart = DataBaseDateAndTime(Now)
        DataBaseRecord.PartNumber = SelectedPartNumber
        DataBaseRecord.SalesCode = SelectedSalesCode
        ' Only the file name of the radio firmware path is stored, matching the name used for the
        ' copy in the RadioFiles support folder.
        DataBaseRecord.RadioProFile = System.IO.Path.GetFileName(SelectedRadioFwPath)
        ' The environment is held without an extension, so ".pm3" is appended to form the file
        ' name recorded in the row.
        DataBaseRecord.PM3EnvironmentFile = SelectedPM3Environment & ".pm3"
        DataBaseRecord.ControlFileName = ControlFileNameInDatabase
        DataBaseRecord.ControlFileVersion = M3ProductionControlVersion.ToString
        ' The row marks whether this run is the pre-pot or the final test, taken from the
        ' production form's flag.
        If frmProduction.IntrinsicallySafePrePotTest Then
            DataBaseRecord.PrepotFinal = "Pre-Pot"
        Else
            DataBaseRecord.PrepotFinal = "Final"
        End If
        DataBaseRecord.FWVer = SelectedSensorFwVer
        DataBaseRecord.SWVer = My.Application.Info.Version.ToString
        ' CommOk starts as "true"; the column keeps that value unless it is changed later in the
        ' run.
        DataBaseRecord.CommOk = "true"

        ' Clearing the names means WriteRecordAndFilesToDataBase copies no sensor file for this
        ' unit unless a new name is set during the test.
        SensorFileNameLowGain = ""
        SensorFileNameHighGain = ""
        ' Removes the working sensor files left by a previous unit so they cannot be archived
        ' under this unit's name. Any exception is ignored, so a file that is missing or locked
        ' does not stop initialisation.
        Try : System.IO.File.Delete("C:\M3\ProductionFilesRequired\LowGain.m3") : Catch ex As Exception : End Try
        Try : System.IO.File.Delete("C:\M3\ProductionFilesRequired\HighGain.m3") : Catch ex As Exception : End Try
    End Sub


    ''' <summary>
    ''' Appends the finished record to the server CSV and then to the local one. Both writes, the
    ''' local one included, are skipped when NoServer is set.
    ''' </summary>
    Friend Sub WriteRecordToDataBases()
        ' Write to databases. If there is a problem writing a particular data base, inform user. Continue if possible.
        ' Call only when commission is complete.
        If Not NoServer Then
            ' Each target has its own Try, so a server failure shows a message and the local write
            ' is still attempted; the bare Catch takes any exception from the copy, open or write.
            Try : WriteRecordAndFilesToDataBase("\\FILESERVER\Public Folders\M3Production\DataBase\M3DataBase.csv", "\\FILESERVER\Public Folders\M3Production\DataBase\Support\SensorFiles") : Catch : MsgBox("Problem writing to the data base. Notify Engineering(WriteRecordToDataBases, Server).", MsgBoxStyle.OkOnly, "Data Base Problem") : End Try
            Try : WriteRecordAndFilesToDataBase("C:\M3\DataBase\M3DataBase.csv", "C:\M3\DataBase\Support\SensorFiles") : Catch : MsgBox("Problem writing to the data base. Notify Engineering(WriteRecordToDataBases, C Drive).", MsgBoxStyle.OkOnly, "Data Base Problem") : End Try
        End If
    End Sub


    ''' <summary>
    ''' Archives the working sensor files under their saved names, then appends the record line to
    ''' DatabaseFileDestinationFullPath. The copy comes first because its outcome is written into
    ''' the record before the line is built. It is called once per target, so each CSV's row shows
    ''' that target's copy result: a failed server copy writes "Error" there, and a later successful
    ''' local copy overwrites the field with the name.
    ''' </summary>
    Private Sub WriteRecordAndFilesToDataBase(ByVal DatabaseFileDestinationFullPath As String, ByVal SensorDestinationFolder As String)
        ' Copy sensor files to proper folder if commision was run.
        Dim FileExists As Boolean     ' If false, file does not exist yet. Need to add HeaderRows when opened for append.
        ' Copy sensor files to proper folder if commision or just program of amp board was run.
        Try
            ' An empty name means no file was produced for this unit, and the field is left as it
            ' was.
            If SensorFileNameLowGain <> "" Then
                ' File.Copy without the overwrite flag throws when the destination name already
                ' exists, so a repeated save of the same name is recorded as "Error" rather than
                ' replacing the archived file.
                System.IO.File.Copy("C:\M3\ProductionFilesRequired\LowGain.m3", SensorDestinationFolder & "\" & SensorFileNameLowGain)
                DataBaseRecord.SavedSensorFileNameLowGain = SensorFileNameLowGain
            End If
        Catch ex As Exception
            ' The marker goes into the CSV cell in place of the file name.
            DataBaseRecord.SavedSensorFileNameLowGain = "Error"
        End Try
        Try
            If SensorFileNameHighGain <> "" Then
                System.IO.File.Copy("C:\M3\ProductionFilesRequired\HighGain.m3", SensorDestinationFolder & "\" & SensorFileNameHighGain)
                DataBaseRecord.SavedSensorFileNameHighGain = SensorFileNameHighGain
            End If
        Catch ex As Exception
            DataBaseRecord.SavedSensorFileNameHighGain = "Error"
        End Try
        ' Checked before the writer is opened, because opening in append mode creates the file,
        ' and after that the file would always appear to exist.
        If System.IO.File.Exists(DatabaseFileDestinationFullPath) Then FileExists = True
        ' Append mode adds to the end of an existing CSV. This line is outside the Try, so a
        ' failure to open (locked file, missing folder) goes back to WriteRecordToDataBases, which
        ' shows the message.
        DBW = New System.IO.StreamWriter(DatabaseFileDestinationFullPath, True)
        Try
            DBW.AutoFlush = True
            ' Only a brand-new CSV gets the two header rows, so they appear once, at the top.
            If Not FileExists Then DBW.WriteLine(HeaderRows)
            DBW.WriteLine(DataBaseLineForFile)
        Finally
            ' Dispose in Finally releases the file even when a write throws, so the next call or
            ' another program can open the CSV.
            DBW.Dispose()
        End Try
    End Sub


    ' Fill DataBaseRecord with fake data for testing HeaderRows and DataBaseLineForFile.
    Friend Sub FakeData()
        ' Clears the record and fills every field with sample values so HeaderRows and
        ' DataBaseLineForFile can be compared column by column. It sets the saved sensor file
        ' names directly and does no copying.
        DataBaseRecord = Nothing
        DataBaseRecord.DateAndTimeStart = "2012-7-23 00:00:00"
        DataBaseRecord.DateAndTimeEnd = "2012-7-23 23:59:59"
        DataBaseRecord.Model = "M-3/150"
        DataBaseRecord.MAC = "12:12:12:12:12:12:12:12"
        DataBaseRecord.PrepotFinal = "Final"
        DataBaseRecord.PartNumber = "100796-501"
        DataBaseRecord.SalesCode = "M3/150"
        DataBaseRecord.FWVer = "21.17"
        DataBaseRecord.SWVer = "3.0.0.59"
        DataBaseRecord.RadioProFile = "XBeePRO_ZBver29A0_M3.pro"
        DataBaseRecord.PM3EnvironmentFile = "8313-9-10_M3-150v31-21cs0xfaf6.pm3"
        DataBaseRecord.ControlFileVersion = "1"
        DataBaseRecord.ControlFileName = "M3ProductionControl120723.txt"
        DataBaseRecord.ProgramFirmwarePF = "pass"
        DataBaseRecord.LedPF = "pass"
        DataBaseRecord.CommissionPF = "pass"
        DataBaseRecord.FirmwarePresent = "true"
        DataBaseRecord.FwVerOk = "true"
        DataBaseRecord.IsStatusOk = "true"
        DataBaseRecord.RefSensorV = "4.7"
        DataBaseRecord.BatteryUutV = "4.6"
        DataBaseRecord.BatteryUutPF = "pass"
        DataBaseRecord.ProgramFactoryDefaultsPF = "pass"
        DataBaseRecord.TemperatureCalPF = "pass"
        DataBaseRecord.TempRef = "23.7"
        DataBaseRecord.TempUUT = "23.7"
        DataBaseRecord.TempCalVal = "-6"
        DataBaseRecord.RangePF = "pass"
        DataBaseRecord.RangeIn = "20.53"
        DataBaseRecord.RangeInMin = "19"
        DataBaseRecord.RangeInMax = "21"
        DataBaseRecord.SavedSensorFileNameLowGain = "1234567812345678-LowGain-120723.m3"
        DataBaseRecord.WaveformLowPF = "pass"
        DataBaseRecord.RingTestLowPF = "pass"
        DataBaseRecord.RTLowSample = "37"
        DataBaseRecord.RTLowMaxOK = "70"
        DataBaseRecord.RTLowValue = "45"
        DataBaseRecord.SignalStrengthLowPF = "pass"
        DataBaseRecord.SSTLowStart = "120"
        DataBaseRecord.SSTLowEnd = "140"
        DataBaseRecord.SSTLowMinOK = "53"
        DataBaseRecord.SSTLowMaxOK = "100"
        DataBaseRecord.SSTLowValue = "90"
        DataBaseRecord.SSTLowSampleNumberOfHighest = "130"
        DataBaseRecord.NoiseTestLowPF = "pass"
        DataBaseRecord.NTLowStart = "100"
        DataBaseRecord.NTLowEnd = "105"
        DataBaseRecord.NTLowMinOK = "40"
        DataBaseRecord.NTLowMaxOK = "50"
        DataBaseRecord.NTLowLowestValue = "42"
        DataBaseRecord.NTLowHighestValue = "47"
        DataBaseRecord.SavedSensorFileNameHighGain = "1234567812345678-HighGain-120723.m3"
        DataBaseRecord.WaveformHighPF = "pass"
        DataBaseRecord.RingTestHighPF = "pass"
        DataBaseRecord.RTHighSample = "45"
        DataBaseRecord.RTHighMaxOK = "70"
        DataBaseRecord.RTHighValue = "60"
        DataBaseRecord.SignalStrengthHighPF = "pass"
        DataBaseRecord.SSTHighStart = "120"
        DataBaseRecord.SSTHighEnd = "140"
        DataBaseRecord.SSTHighMinOK = "95"
        DataBaseRecord.SSTHighMaxOK = "195"
        DataBaseRecord.SSTHighValue = "150"
        DataBaseRecord.SSTHighSampleNumberOfHighest = "131"
        DataBaseRecord.NoiseTestHighPF = "pass"
        DataBaseRecord.NTHighStart = "100"
        DataBaseRecord.NTHighEnd = "105"
        DataBaseRecord.NTHighMinOK = "40"
        DataBaseRecord.NTHighMaxOK = "65"
        DataBaseRecord.NTHighLowestValue = "45"
        DataBaseRecord.NTHighHighestValue = "60"
        DataBaseRecord.ProgramSNPF = "pass"
        DataBaseRecord.SerialNumber = "3999"
        DataBaseRecord.ErrorsPF = "pass"
        DataBaseRecord.CommsisionPF = "pass"
        DataBaseRecord.CommOk = "true"
        DataBaseRecord.OverallPF = "pass"
    End Sub


    ''' <summary>
    ''' Rebuilds a four-digit year by putting "20" in front of the two-digit year from
    ''' JamDateAndTime, so it gives the right year for 2000 to 2099. E.g. 2012-07-23 gives
    ''' "20120723..." and then "2012-07-23".
    ''' </summary>
    Friend Function DataBaseDate(ByVal DT As Date) As String
        Dim S As String
        S = "20" & JamDateAndTime(DT)
        ' Positions 1-4 are the year, 5-6 the month and 7-8 the day of the prefixed string; the
        ' time digits that follow are ignored.
        DataBaseDate = Mid$(S, 1, 4) & "-" & Mid$(S, 5, 2) & "-" & Mid$(S, 7, 2)
    End Function
    ''' <summary>
    ''' Pads each part by prefixing "00" and keeping the last two characters: hour 7 gives "007",
    ''' and Mid from Len-1 = 2 gives "07"; hour 23 gives "0023" and then "23".
    ''' </summary>
    Friend Function DataBaseTime(ByVal DT As Date) As String
        Dim S As String
        S = "00" & DT.Hour.ToString
        S = Mid$(S, Len(S) - 1, 2)
        DataBaseTime = S & ":"
        S = "00" & DT.Minute.ToString
        S = Mid$(S, Len(S) - 1, 2)
        DataBaseTime = DataBaseTime & S & ":"
        S = "00" & DT.Second.ToString
        S = Mid$(S, Len(S) - 1, 2)
        DataBaseTime = DataBaseTime & S
    End Function
    ''' <summary>
    ''' Joins the date and time with one space, e.g. "2012-07-23 09:05:03", the form used for
    ''' DateAndTimeStart.
    ''' </summary>
    Friend Function DataBaseDateAndTime(ByVal DT As Date) As String
        DataBaseDateAndTime = DataBaseDate(DT) & " " & DataBaseTime(DT)
    End Function


    ''' <summary>
    ''' Refreshes all support folders. Only the control file step feeds the record: its returned
    ''' name is stored in ControlFileNameInDatabase, which InitDataBaseRecord later copies into the
    ''' row. The label template's returned name is not kept.
    ''' </summary>
    Friend Sub UpdateDatabaseSupportFiles()
        UpdateDataBaseEnvironmentFiles()
        UpdateDataBaseRadioFiles()
        ControlFileNameInDatabase = UpdateDataBaseControlFiles()
        UpdateDataBaseLabelTemplate()
    End Sub

    ''' <summary>
    ''' For each part-number row, column 3 names an environment that is used both as a folder name
    ''' and as the .pm3 file stem. If that folder is missing from the local or the server
    ''' EnvironmentFiles folder, a command built from PM3CmdFullPath is run through a batch file to
    ''' place it there. Both locations are skipped when NoProMate or NoServer is set.
    ''' </summary>
    Friend Sub UpdateDataBaseEnvironmentFiles()
        ' Tests all environment files to see if they are in DataBase\Support\EnvironmentFiles folder. If any not, gets them from PM3Cmd.
        ' Repeats for the archive folder.
        If NoProMate Then Exit Sub
        If NoServer Then Exit Sub
        Dim PathName As String
        Dim S As String
        ' Start the backup file if it is not in the folder.
        For I As Integer = 0 To PneTopIndex
            ' Rows 0 through PneTopIndex are all visited; the same environment listed in several
            ' rows is handled once, because after the first run its folder exists.
            PathName = PartNumbersEtc(I, 3)
            If Not IO.Directory.Exists("C:\M3\DataBase\Support\EnvironmentFiles\" & PathName) Then
                Try
                    ' The tool path is wrapped in quotes so a path with spaces stays one command;
                    ' the rest is the fixed argument text with PathName inserted twice and the
                    ' target folder appended after "*c".
                    S = """" & PM3CmdFullPath & """ /5 /bcp" & PathName & "\" & PathName & ".pm3" & _
                        "*c" & "C:\M3\DataBase\Support\EnvironmentFiles"
                    ' Passing True blocks until the batch process exits, so the next folder check
                    ' sees the result of this run.
                    WriteAndExecuteBatchFile(S, True)   ' hang until done.
                Catch Exp As Exception
                    ' Any exception is dropped here; the loop continues with the server location
                    ' and then the next row.
                    Application.DoEvents()
                End Try
            End If
            If Not IO.Directory.Exists("\\FILESERVER\Public Folders\M3Production\DataBase\Support\EnvironmentFiles\" & PathName) Then
                Try
                    S = """" & PM3CmdFullPath & """ /5 /bcp" & PathName & "\" & PathName & ".pm3" & _
                        "*c" & "\\FILESERVER\Public Folders\M3Production\DataBase\Support\EnvironmentFiles"
                    WriteAndExecuteBatchFile(S, True)   ' hang until done.
                Catch Exp As Exception
                    Application.DoEvents()
                End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes LinesToWrite into one fixed batch file, which is overwritten on every call, and runs
    ''' it minimized. With HangUntilDone True, Shell waits for the process to end; with False it
    ''' returns at once.
    ''' </summary>
    Friend Sub WriteAndExecuteBatchFile(ByVal LinesToWrite As String, ByVal HangUntilDone As Boolean)
        Dim SW As IO.StreamWriter
        SW = New IO.StreamWriter("C:\M3\ProductionFilesRequired\GenericBatchFile.bat", False)
        SW.WriteLine("REM GenericBatchFile.bat. This is generated by and executed by the M3 Production Program")
        SW.WriteLine("title M3 Generic Batch File")
        SW.WriteLine(LinesToWrite)
        ' The file is flushed and closed before Shell starts it, so the batch process reads the
        ' complete text and not a partly written or locked file.
        SW.Flush()
        SW.Dispose()
        Shell("C:\M3\ProductionFilesRequired\GenericBatchFile.bat", AppWinStyle.MinimizedFocus, HangUntilDone)
        Exit Sub
    End Sub

    ''' <summary>
    ''' For each part-number row, column 2 holds the full path of a radio file, which is copied by
    ''' file name into the server and local RadioFiles folders when not already there. Presence is
    ''' judged by name only, so a changed file that keeps the same name is not copied again.
    ''' </summary>
    Friend Sub UpdateDataBaseRadioFiles()
        ' UpdateDataBaseRadioFiles: If necessary, update database radio folder.
        Dim FullName As String  ' Full path name of original file.
        Dim FileName As String  ' File name without path.
        ' Both the server and the local copies are skipped when NoServer is set.
        If NoServer Then Exit Sub
        For I As Integer = 0 To PneTopIndex
            FullName = PartNumbersEtc(I, 2)
            FileName = System.IO.Path.GetFileName(FullName)
            ' Each copy has its own Try with an empty Catch, so a missing source or an unreachable
            ' server does not stop the local copy or the remaining rows.
            Try : If Not System.IO.File.Exists("\\FILESERVER\Public Folders\M3Production\DataBase\Support\RadioFiles\" & FileName) Then _
                System.IO.File.Copy(FullName, "\\FILESERVER\Public Folders\M3Production\DataBase\Support\RadioFiles\" & FileName)
            Catch ex As Exception : End Try
            Try : If Not System.IO.File.Exists("C:\M3\DataBase\Support\RadioFiles\" & FileName) Then System.IO.File.Copy(FullName, "C:\M3\DataBase\Support\RadioFiles\" & FileName)
            Catch ex As Exception : End Try
        Next
    End Sub


    ''' <summary>
    ''' Returns the archived file name that stands for the current master control file. The server
    ''' ControlFiles folder is searched for a file whose last-write time equals the master's; if
    ''' none matches, a copy is made named by that time. The local folder is then checked and filled
    ''' the same way. Matching on later runs relies on the copy keeping the master's last-write
    ''' time.
    ''' </summary>
    Friend Function UpdateDataBaseControlFiles() As String
        ' ControlFileNameInDatabase: Return file name only.
        ' Looks for a file in the control files directory whose LastWriteTime matches the LastWriteTime of the master control file.
        ' Keep this to compare with database.
        ' If necessary adds the new file to the database.
        Dim ServerLastWhenUpdated As Date
        Dim dirs() As String
        Dim DBTimeStuff As Date
        Dim DBContol As String
        ' Stays empty when NoServer is set, so the row's ControlFileName is empty in that mode.
        UpdateDataBaseControlFiles = ""
        If NoServer Then Exit Function
        ServerLastWhenUpdated = System.IO.File.GetLastWriteTime("\\FILESERVER\Public Folders\M3Production\M3ProductionControl.txt")
        ' Nothing here catches a failure to list the folder (missing or unreachable), so such an
        ' exception goes back to the caller.
        dirs = System.IO.Directory.GetFiles("\\FILESERVER\Public Folders\M3Production\DataBase\Support\ControlFiles")
        For Each dir As String In dirs
            ' dir is the full path of each file in the control folder. ServerLastWhenUpdated is the timestamp of the current control file.
            ' Get the date and time stamp of dir and compare to those of the master control file.
            ' This assumes that if timestamps match, then the files are the same. This may not be true.
            DBTimeStuff = System.IO.File.GetLastWriteTime(dir)
            ' Compares the full Date values, so the times must agree to the tick, not just to the
            ' second.
            If DBTimeStuff = ServerLastWhenUpdated Then
                UpdateDataBaseControlFiles = System.IO.Path.GetFileName(dir)
                Exit For
            End If
        Next
        If UpdateDataBaseControlFiles = "" Then
            ' Did not find timestamp match in database. New control file will need to be added to the database.
            DBContol = System.IO.Path.GetFileNameWithoutExtension("\\FILESERVER\Public Folders\M3Production\M3ProductionControl.txt") & JamDateAndTime(ServerLastWhenUpdated) & ".txt"
            UpdateDataBaseControlFiles = System.IO.Path.GetFileName(DBContol)
            Try
                ' Overwrite is False, and a failed copy is ignored; the derived name is still
                ' returned, so the row can name a file that was not stored.
                System.IO.File.Copy("\\FILESERVER\Public Folders\M3Production\M3ProductionControl.txt", "\\FILESERVER\Public Folders\M3Production\DataBase\Support\ControlFiles" & "\" & DBContol, False)
            Catch ex As Exception : End Try
        End If

        ' The return value has already been set from the server pass; this local pass only decides
        ' whether a local copy is needed.
        dirs = System.IO.Directory.GetFiles("C:\M3\DataBase\Support\ControlFiles")
        For Each dir As String In dirs
            ' dir is the full path of each file in the control folder. ServerLastWhenUpdated is the timestamp of the current control file.
            ' Get the date and time stamp of dir and compare to those of the master control file.
            ' This assumes that if timestamps match, then the files are the same. This may not be true.
            DBTimeStuff = System.IO.File.GetLastWriteTime(dir)
            ' Exit Function here keeps the server-derived name as the result.
            If DBTimeStuff = ServerLastWhenUpdated Then Exit Function
        Next

        ' Did not find timestamp match in database. New control file will need to be added to the database.
        DBContol = System.IO.Path.GetFileNameWithoutExtension("\\FILESERVER\Public Folders\M3Production\M3ProductionControl.txt") & JamDateAndTime(ServerLastWhenUpdated) & ".txt"
        Try
            ' The local copy uses the same derived name as the server copy, so both archives hold
            ' the same file name for the same master.
            System.IO.File.Copy("\\FILESERVER\Public Folders\M3Production\M3ProductionControl.txt", "C:\M3\DataBase\Support\ControlFiles" & "\" & DBContol, False)
        Catch ex As Exception : End Try
    End Function


    ''' <summary>
    ''' Same steps as UpdateDataBaseControlFiles, applied to the pass label template at
    ''' LabelPassTemplatePathServer: match by last-write time in the server folder, copy under a
    ''' time-stamped name if none matches, then do the same for the local folder.
    ''' </summary>
    Friend Function UpdateDataBaseLabelTemplate() As String
        ' Returns file name only.
        ' Looks for a file in the label template directory whose LastWriteTime matches the LastWriteTime of the current label template.
        ' Keep this to compare with database.
        ' If necessary adds the new file to the database.
        Dim ServerLastWhenUpdated As Date
        Dim dirs() As String
        Dim DBTimeStuff As Date
        Dim DBFull As String

        ' Stays empty when NoServer is set; no folder is checked in that case.
        UpdateDataBaseLabelTemplate = ""
        If NoServer Then Exit Function
        ServerLastWhenUpdated = System.IO.File.GetLastWriteTime(LabelPassTemplatePathServer)
        dirs = System.IO.Directory.GetFiles("\\FILESERVER\Public Folders\M3Production\DataBase\Support\LabelTemplateFiles")
        For Each dir As String In dirs
            ' dir is the full path of each file in the label template folder. ServerLastWhenUpdated is the timestamp of the current label template.
            ' Get the date and time stamp of dir and compare to those of the current label template.
            ' This assumes that if timestamps match, then the files are the same. This may not be true.
            DBTimeStuff = System.IO.File.GetLastWriteTime(dir)
            If DBTimeStuff = ServerLastWhenUpdated Then
                UpdateDataBaseLabelTemplate = System.IO.Path.GetFileName(dir)
                Exit For
            End If
        Next
        If UpdateDataBaseLabelTemplate = "" Then
            ' Did not find timestamp match in database. New label template will need to be added to the database.
            DBFull = System.IO.Path.GetFileNameWithoutExtension(LabelPassTemplatePathServer) & JamDateAndTime(ServerLastWhenUpdated) & ".btw"
            UpdateDataBaseLabelTemplate = System.IO.Path.GetFileName(DBFull)
            Try
                ' Overwrite is False and failures are ignored; the derived name is returned
                ' whether or not the copy succeeded.
                System.IO.File.Copy(LabelPassTemplatePathServer, "\\FILESERVER\Public Folders\M3Production\DataBase\Support\LabelTemplateFiles" & "\" & DBFull, False)
            Catch ex As Exception : End Try
        End If

        dirs = System.IO.Directory.GetFiles("C:\M3\DataBase\Support\LabelTemplateFiles")
        For Each dir As String In dirs
            ' dir is the full path of each file in the label template folder. ServerLastWhenUpdated is the timestamp of the current label template.
            ' Get the date and time stamp of dir and compare to those of the current label template.
            ' This assumes that if timestamps match, then the files are the same. This may not be true.
            DBTimeStuff = System.IO.File.GetLastWriteTime(dir)
            ' A local match ends the function and keeps the name found or derived in the server
            ' pass.
            If DBTimeStuff = ServerLastWhenUpdated Then Exit Function
        Next

        ' Did not find timestamp match in database. New label template will need to be added to the database.
        DBFull = System.IO.Path.GetFileNameWithoutExtension(LabelPassTemplatePathServer) & JamDateAndTime(ServerLastWhenUpdated) & ".btw"
        Try
            ' Uses the same derived name as the server copy.
            System.IO.File.Copy(LabelPassTemplatePathServer, "C:\M3\DataBase\Support\LabelTemplateFiles" & "\" & DBFull, False)
        Catch ex As Exception : End Try
    End Function


    ''' <summary>
    ''' Limit values from the limits file, in three blocks with the suffixes 150, 95 and 50. Each
    ''' field is set when a line whose name equals the field name without "xx" is read. A name
    ''' missing from the file leaves its field at the previous value, which is 0 before the first
    ''' read.
    ''' </summary>
    Friend xxMinRange150 As Integer
    Friend xxMaxRange150 As Integer
    Friend xxRingLowGainSample150 As Integer
    Friend xxRingLowGainMaxA2D150 As Integer
    Friend xxSignalStrengthLowGainStartSample150 As Integer
    Friend xxSignalStrengthLowGainEndSample150 As Integer
    Friend xxSignalStrengthLowGainMinA2D150 As Integer
    Friend xxSignalStrengthLowGainMaxA2D150 As Integer
    Friend xxBaselineLowGainStartSample150 As Integer
    Friend xxBaselineLowGainEndSample150 As Integer
    Friend xxBaselineLowGainMinA2D150 As Integer
    Friend xxBaselineLowGainMaxA2D150 As Integer
    Friend xxRingHighGainSample150 As Integer
    Friend xxRingHighGainMaxA2D150 As Integer
    Friend xxSignalStrengthHighGainStartSample150 As Integer
    Friend xxSignalStrengthHighGainEndSample150 As Integer
    Friend xxSignalStrengthHighGainMinA2D150 As Integer
    Friend xxSignalStrengthHighGainMaxA2D150 As Integer
    Friend xxBaselineHighGainStartSample150 As Integer
    Friend xxBaselineHighGainEndSample150 As Integer
    Friend xxBaselineHighGainMinA2D150 As Integer
    Friend xxBaselineHighGainMaxA2D150 As Integer
    Friend xxMinRange95 As Integer
    Friend xxMaxRange95 As Integer
    Friend xxRingLowGainSample95 As Integer
    Friend xxRingLowGainMaxA2D95 As Integer
    Friend xxSignalStrengthLowGainStartSample95 As Integer
    Friend xxSignalStrengthLowGainEndSample95 As Integer
    Friend xxSignalStrengthLowGainMinA2D95 As Integer
    Friend xxSignalStrengthLowGainMaxA2D95 As Integer
    Friend xxBaselineLowGainStartSample95 As Integer
    Friend xxBaselineLowGainEndSample95 As Integer
    Friend xxBaselineLowGainMinA2D95 As Integer
    Friend xxBaselineLowGainMaxA2D95 As Integer
    Friend xxRingHighGainSample95 As Integer
    Friend xxRingHighGainMaxA2D95 As Integer
    Friend xxSignalStrengthHighGainStartSample95 As Integer
    Friend xxSignalStrengthHighGainEndSample95 As Integer
    Friend xxSignalStrengthHighGainMinA2D95 As Integer
    Friend xxSignalStrengthHighGainMaxA2D95 As Integer
    Friend xxBaselineHighGainStartSample95 As Integer
    Friend xxBaselineHighGainEndSample95 As Integer
    Friend xxBaselineHighGainMinA2D95 As Integer
    Friend xxBaselineHighGainMaxA2D95 As Integer
    Friend xxMinRange50 As Integer
    Friend xxMaxRange50 As Integer
    Friend xxRingLowGainSample50 As Integer
    Friend xxRingLowGainMaxA2D50 As Integer
    Friend xxSignalStrengthLowGainStartSample50 As Integer
    Friend xxSignalStrengthLowGainEndSample50 As Integer
    Friend xxSignalStrengthLowGainMinA2D50 As Integer
    Friend xxSignalStrengthLowGainMaxA2D50 As Integer
    Friend xxBaselineLowGainStartSample50 As Integer
    Friend xxBaselineLowGainEndSample50 As Integer
    Friend xxBaselineLowGainMinA2D50 As Integer
    Friend xxBaselineLowGainMaxA2D50 As Integer
    Friend xxRingHighGainSample50 As Integer
    Friend xxRingHighGainMaxA2D50 As Integer
    Friend xxSignalStrengthHighGainStartSample50 As Integer
    Friend xxSignalStrengthHighGainEndSample50 As Integer
    Friend xxSignalStrengthHighGainMinA2D50 As Integer
    Friend xxSignalStrengthHighGainMaxA2D50 As Integer
    Friend xxBaselineHighGainStartSample50 As Integer
    Friend xxBaselineHighGainEndSample50 As Integer
    Friend xxBaselineHighGainMinA2D50 As Integer
    Friend xxBaselineHighGainMaxA2D50 As Integer


    ''' <summary>
    ''' Parses each line of the limits file as name=value after removing comments and whitespace,
    ''' then stores the integer in the matching xx field. Lines with an unknown name change nothing.
    ''' </summary>
    Friend Sub ReadProductionTestLimits()
        ' ReadProductionTestLimits()
        '    Reads test limits from a text file and places the values in global variables.
        ' See document: "Changing Test Limits.docx" from 2012-9-18.
        Dim I As Integer
        Dim T As String
        Dim TName As String
        Dim TValue As Integer
        Dim SR As IO.StreamReader                       ' I always call it SR (Stream Reader)
        TName = ""
        ' The reader is created outside the Try, so a missing file throws straight to the caller
        ' without any limit being changed.
        SR = New IO.StreamReader("C:\M3\ProductionFilesRequired\ProductionLimits-Test.txt")
        Try
            While Not SR.EndOfStream                        ' While not end of file
                T = SR.ReadLine                             ' read the next line into T.
                ' The loop bound is fixed at the original length, and Mid$ beyond the new end
                ' returns "", so the line ends up cut at its first "#", e.g. "MinRange150=19 #
                ' min" gives "MinRange150=19 ".
                For I = 1 To Len(T)                         ' If line contains a comment character (#) strip off all characters from the # to the end of the line.
                    If Mid$(T, I, 1) = "#" Then
                        T = Mid$(T, 1, I - 1)
                    End If
                Next
                For I = 1 To Len(T)                         ' Remove all spaces and tabs.
                    If Mid$(T, I, 1) = " " Or Mid$(T, I, 1) = vbTab Then
                        T = Mid$(T, 1, I - 1) & Mid$(T, I + 1, Len(T) - I)
                        I = I - 1
                    End If
                Next
                ' Every "=" is visited, so with several on one line the last one sets the split. A
                ' line with no "=" (blank or comment-only) leaves TName and TValue from the
                ' previous line, so the Select just stores the same value again.
                For I = 1 To Len(T)                         ' Find the equals sign. Extract before equals into TName. and value after equals to TValue.
                    If Mid$(T, I, 1) = "=" Then
                        TName = Mid$(T, 1, I - 1)
                        ' CInt throws on an empty or non-numeric value, e.g. "MinRange150=", and
                        ' the reader is closed in Finally before the exception leaves. A decimal
                        ' is rounded to the nearest integer, with halves going to the even one:
                        ' "19.5" gives 20.
                        TValue = CInt(Mid$(T, I + 1, Len(T) - I))
                    End If
                Next
                ' Only exact name matches store a value; names not listed fall through with no
                ' effect.
                Select Case TName                           ' Put value into the correct variable.
                    Case "MinRange150" : xxMinRange150 = TValue
                    Case "MaxRange150" : xxMaxRange150 = TValue
                    Case "RingLowGainSample150" : xxRingLowGainSample150 = TValue
                    Case "RingLowGainMaxA2D150" : xxRingLowGainMaxA2D150 = TValue
                    Case "SignalStrengthLowGainStartSample150" : xxSignalStrengthLowGainStartSample150 = TValue
                    Case "SignalStrengthLowGainEndSample150" : xxSignalStrengthLowGainEndSample150 = TValue
                    Case "SignalStrengthLowGainMinA2D150" : xxSignalStrengthLowGainMinA2D150 = TValue
                    Case "SignalStrengthLowGainMaxA2D150" : xxSignalStrengthLowGainMaxA2D150 = TValue
                    Case "BaselineLowGainStartSample150" : xxBaselineLowGainStartSample150 = TValue
                    Case "BaselineLowGainEndSample150" : xxBaselineLowGainEndSample150 = TValue
                    Case "BaselineLowGainMinA2D150" : xxBaselineLowGainMinA2D150 = TValue
                    Case "BaselineLowGainMaxA2D150" : xxBaselineLowGainMaxA2D150 = TValue
                    Case "RingHighGainSample150" : xxRingHighGainSample150 = TValue
                    Case "RingHighGainMaxA2D150" : xxRingHighGainMaxA2D150 = TValue
                    Case "SignalStrengthHighGainStartSample150" : xxSignalStrengthHighGainStartSample150 = TValue
                    Case "SignalStrengthHighGainEndSample150" : xxSignalStrengthHighGainEndSample150 = TValue
                    Case "SignalStrengthHighGainMinA2D150" : xxSignalStrengthHighGainMinA2D150 = TValue
                    Case "SignalStrengthHighGainMaxA2D150" : xxSignalStrengthHighGainMaxA2D150 = TValue
                    Case "BaselineHighGainStartSample150" : xxBaselineHighGainStartSample150 = TValue
                    Case "BaselineHighGainEndSample150" : xxBaselineHighGainEndSample150 = TValue
                    Case "BaselineHighGainMinA2D150" : xxBaselineHighGainMinA2D150 = TValue
                    Case "BaselineHighGainMaxA2D150" : xxBaselineHighGainMaxA2D150 = TValue
                    Case "MinRange95" : xxMinRange95 = TValue
                    Case "MaxRange95" : xxMaxRange95 = TValue
                    Case "RingLowGainSample95" : xxRingLowGainSample95 = TValue
                    Case "RingLowGainMaxA2D95" : xxRingLowGainMaxA2D95 = TValue
                    Case "SignalStrengthLowGainStartSample95" : xxSignalStrengthLowGainStartSample95 = TValue
                    Case "SignalStrengthLowGainEndSample95" : xxSignalStrengthLowGainEndSample95 = TValue
                    Case "SignalStrengthLowGainMinA2D95" : xxSignalStrengthLowGainMinA2D95 = TValue
                    Case "SignalStrengthLowGainMaxA2D95" : xxSignalStrengthLowGainMaxA2D95 = TValue
                    Case "BaselineLowGainStartSample95" : xxBaselineLowGainStartSample95 = TValue
                    Case "BaselineLowGainEndSample95" : xxBaselineLowGainEndSample95 = TValue
                    Case "BaselineLowGainMinA2D95" : xxBaselineLowGainMinA2D95 = TValue
                    Case "BaselineLowGainMaxA2D95" : xxBaselineLowGainMaxA2D95 = TValue
                    Case "RingHighGainSample95" : xxRingHighGainSample95 = TValue
                    Case "RingHighGainMaxA2D95" : xxRingHighGainMaxA2D95 = TValue
                    Case "SignalStrengthHighGainStartSample95" : xxSignalStrengthHighGainStartSample95 = TValue
                    Case "SignalStrengthHighGainEndSample95" : xxSignalStrengthHighGainEndSample95 = TValue
                    Case "SignalStrengthHighGainMinA2D95" : xxSignalStrengthHighGainMinA2D95 = TValue
                    Case "SignalStrengthHighGainMaxA2D95" : xxSignalStrengthHighGainMaxA2D95 = TValue
                    Case "BaselineHighGainStartSample95" : xxBaselineHighGainStartSample95 = TValue
                    Case "BaselineHighGainEndSample95" : xxBaselineHighGainEndSample95 = TValue
                    Case "BaselineHighGainMinA2D95" : xxBaselineHighGainMinA2D95 = TValue
                    Case "BaselineHighGainMaxA2D95" : xxBaselineHighGainMaxA2D95 = TValue
                    Case "MinRange50" : xxMinRange50 = TValue
                    Case "MaxRange50" : xxMaxRange50 = TValue
                    Case "RingLowGainSample50" : xxRingLowGainSample50 = TValue
                    Case "RingLowGainMaxA2D50" : xxRingLowGainMaxA2D50 = TValue
                    Case "SignalStrengthLowGainStartSample50" : xxSignalStrengthLowGainStartSample50 = TValue
                    Case "SignalStrengthLowGainEndSample50" : xxSignalStrengthLowGainEndSample50 = TValue
                    Case "SignalStrengthLowGainMinA2D50" : xxSignalStrengthLowGainMinA2D50 = TValue
                    Case "SignalStrengthLowGainMaxA2D50" : xxSignalStrengthLowGainMaxA2D50 = TValue
                    Case "BaselineLowGainStartSample50" : xxBaselineLowGainStartSample50 = TValue
                    Case "BaselineLowGainEndSample50" : xxBaselineLowGainEndSample50 = TValue
                    Case "BaselineLowGainMinA2D50" : xxBaselineLowGainMinA2D50 = TValue
                    Case "BaselineLowGainMaxA2D50" : xxBaselineLowGainMaxA2D50 = TValue
                    Case "RingHighGainSample50" : xxRingHighGainSample50 = TValue
                    Case "RingHighGainMaxA2D50" : xxRingHighGainMaxA2D50 = TValue
                    Case "SignalStrengthHighGainStartSample50" : xxSignalStrengthHighGainStartSample50 = TValue
                    Case "SignalStrengthHighGainEndSample50" : xxSignalStrengthHighGainEndSample50 = TValue
                    Case "SignalStrengthHighGainMinA2D50" : xxSignalStrengthHighGainMinA2D50 = TValue
                    Case "SignalStrengthHighGainMaxA2D50" : xxSignalStrengthHighGainMaxA2D50 = TValue
                    Case "BaselineHighGainStartSample50" : xxBaselineHighGainStartSample50 = TValue
                    Case "BaselineHighGainEndSample50" : xxBaselineHighGainEndSample50 = TValue
                    Case "BaselineHighGainMinA2D50" : xxBaselineHighGainMinA2D50 = TValue
                    Case "BaselineHighGainMaxA2D50" : xxBaselineHighGainMaxA2D50 = TValue
                End Select
            End While
        Finally
            ' Closing in Finally releases the limits file even when a parse error stops the loop.
            SR.Close()
        End Try
        I = xxMinRange150
        I = xxMaxRange150
        I = xxRingLowGainSample150
        I = xxRingLowGainMaxA2D150
        I = xxSignalStrengthLowGainStartSample150
        I = xxSignalStrengthLowGainEndSample150
        I = xxSignalStrengthLowGainMinA2D150
        I = xxSignalStrengthLowGainMaxA2D150
        I = xxBaselineLowGainStartSample150
        I = xxBaselineLowGainEndSample150
        I = xxBaselineLowGainMinA2D150
        I = xxBaselineLowGainMaxA2D150
        I = xxRingHighGainSample150
        I = xxRingHighGainMaxA2D150
        I = xxSignalStrengthHighGainStartSample150
        I = xxSignalStrengthHighGainEndSample150
        I = xxSignalStrengthHighGainMinA2D150
        I = xxSignalStrengthHighGainMaxA2D150
        I = xxBaselineHighGainStartSample150
        I = xxBaselineHighGainEndSample150
        I = xxBaselineHighGainMinA2D150
        I = xxBaselineHighGainMaxA2D150
        I = xxMinRange95
        I = xxMaxRange95
        I = xxRingLowGainSample95
        I = xxRingLowGainMaxA2D95
        I = xxSignalStrengthLowGainStartSample95
        I = xxSignalStrengthLowGainEndSample95
        I = xxSignalStrengthLowGainMinA2D95
        I = xxSignalStrengthLowGainMaxA2D95
        I = xxBaselineLowGainStartSample95
        I = xxBaselineLowGainEndSample95
        I = xxBaselineLowGainMinA2D95
        I = xxBaselineLowGainMaxA2D95
        I = xxRingHighGainSample95
        I = xxRingHighGainMaxA2D95
        I = xxSignalStrengthHighGainStartSample95
        I = xxSignalStrengthHighGainEndSample95
        I = xxSignalStrengthHighGainMinA2D95
        I = xxSignalStrengthHighGainMaxA2D95
        I = xxBaselineHighGainStartSample95
        I = xxBaselineHighGainEndSample95
        I = xxBaselineHighGainMinA2D95
        I = xxBaselineHighGainMaxA2D95
        I = xxMinRange50
        I = xxMaxRange50
        I = xxRingLowGainSample50
        I = xxRingLowGainMaxA2D50
        I = xxSignalStrengthLowGainStartSample50
        I = xxSignalStrengthLowGainEndSample50
        I = xxSignalStrengthLowGainMinA2D50
        I = xxSignalStrengthLowGainMaxA2D50
        I = xxBaselineLowGainStartSample50
        I = xxBaselineLowGainEndSample50
        I = xxBaselineLowGainMinA2D50
        I = xxBaselineLowGainMaxA2D50
        I = xxRingHighGainSample50
        I = xxRingHighGainMaxA2D50
        I = xxSignalStrengthHighGainStartSample50
        I = xxSignalStrengthHighGainEndSample50
        I = xxSignalStrengthHighGainMinA2D50
        I = xxSignalStrengthHighGainMaxA2D50
        I = xxBaselineHighGainStartSample50
        I = xxBaselineHighGainEndSample50
        I = xxBaselineHighGainMinA2D50
        I = xxBaselineHighGainMaxA2D50
    End Sub


End Module
