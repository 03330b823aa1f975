Imports System.IO
Imports M3

''' <summary>
''' The production test station (M3-Production: frmProductionStartUp, frmScanPartNumber,
''' frmExistingSensorChoices, frmProduction) and the CE test (frmCeTest), against the sensor
''' stand-in: a reference sensor (MAC ...AE:E6, named in the shipped control file) and a unit under
''' test. Each test runs in a working folder that holds the files of 001_M3/production/files under
''' the Windows names the station reads (the folder stands in for C:\M3 and the file server; COM1
''' there is a link to the stand-in's port), with the switches
''' that go round the devices that cannot exist here (NOPROMATE, NOPROGRADIO, NOLABELS). An
''' "operator" UI timer clicks the mouse, speeds the progress bars (S key) and presses the space
''' bar once the unit's record is written.
''' </summary>
<Collection("serial")>
Public Class ProductionTests
    Private Const RefSensor As String = "0013A200404BAEE6:50"
    Private Shared ReadOnly Root As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(ProductionTests).Assembly.Location), "../../../../.."))
    Private Const ServerDataBase As String = "\\FILESERVER\Public Folders\M3Production\DataBase\M3DataBase.csv"
    Private Const ServerSerialNumbers As String = "\\FILESERVER\Public Folders\M3Production\LastUsedSerialNumbers.txt"
    Private Const ServerControlFile As String = "\\FILESERVER\Public Folders\M3Production\M3ProductionControl.txt"
    Private Const Title As String = "Syrifen Products Model M3 Quality Control Test Program"     ' start-up and part-number windows

    Private Shared ReadOnly Property Settings As M3.My.MySettings
        Get
            Return M3.My.MySettings.Default
        End Get
    End Property

    ''' <summary>
    ''' A scratch working folder holding the shipped production files, the program's switches as
    ''' M3-Production sets them from its command line, and the settings and flags put back after.
    ''' </summary>
    Private Class Station
        Implements IDisposable
        Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "m3production" & Guid.NewGuid().ToString("N"))
        Private ReadOnly OldFolder As String = Environment.CurrentDirectory
        Private ReadOnly OldPointer As Drawing.Point = Cursor.Position     ' the production waits pin the pointer
        Private ReadOnly OldSettings() As Object = {Settings.CommPort, Settings.Discovery1TO, Settings.TimeOut, Settings.MaxTries}
        Private WithEvents Clicker As New Windows.Forms.Timer With {.Interval = 200}
        Public OnTick As Action
        Public ReadOnly Messages As New List(Of String)

        Public Sub New()
            Directory.CreateDirectory(Folder)
            ' as the README's command copies them: each under the literal Windows name the code reads
            For Each F As String In {"C:\M3\ProductionFilesRequired\M3ProductionControlLocal.txt", ServerControlFile, ServerSerialNumbers}
                File.Copy(Path.Combine(Root, "001_M3/production/files", F.Substring(F.LastIndexOf("\"c) + 1)), Path.Combine(Folder, F))
            Next
            Process.Start("ln", "-s " & SimulatedSensors.HostTty & " " & Path.Combine(Folder, "COM1")).WaitForExit()
            Environment.CurrentDirectory = Folder
            CodeModuleProduction.NoProMate = True : CodeModuleProduction.NoProgRadio = True : CodeModuleProduction.NoLabels = True
            CodeModuleProduction.Old_Unit = False : CodeModuleProduction.AutoChoose = ""
            CodeModule.FactoryVersion = True : GeneralData.FactoryVersion = True
            DataBase.DataBaseRecord = Nothing
        End Sub

        Private Sub Tick(sender As Object, e As EventArgs) Handles Clicker.Tick
            ' A message box (none is expected) is kept and closed, so a failing step does not hang.
            For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
                If F.Visible AndAlso F.GetType().FullName.EndsWith("MessageBoxForm") Then
                    Messages.Add(CStr(F.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(F)))
                    F.Close()
                End If
            Next
            If OnTick IsNot Nothing Then OnTick()
        End Sub

        Public Sub Start(Action As Action)
            OnTick = Action : Clicker.Start()
        End Sub

        ''' <summary>Pumps messages until Done or the time runs out.</summary>
        Public Function WaitFor(Done As Func(Of Boolean), Seconds As Integer) As Boolean
            Dim Limit As Date = Now.AddSeconds(Seconds)
            Do Until Done()
                If Now > Limit Then Return False
                Application.DoEvents() : Threading.Thread.Sleep(20)
            Loop
            Return True
        End Function

        Public Function Text(Name As String) As String
            Return File.ReadAllText(Path.Combine(Folder, Name))
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Clicker.Stop()
            For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
                If TypeOf F Is frmScanPartNumber OrElse TypeOf F Is frmProductionStartUp OrElse TypeOf F Is frmCeTest Then F.Dispose()
            Next
            Environment.CurrentDirectory = OldFolder
            Cursor.Position = OldPointer
            Settings.CommPort = OldSettings(0) : Settings.Discovery1TO = OldSettings(1) : Settings.TimeOut = OldSettings(2) : Settings.MaxTries = OldSettings(3)
            Settings.Save()
            CodeModule.ProductionVersion = False : CodeModule.CeTestVersion = False
            CodeModule.FactoryVersion = False : GeneralData.FactoryVersion = False
            CodeModuleProduction.Old_Unit = False
        End Sub
    End Class

    ''' <summary>M3-Production started as a user starts it (its switches, a working folder
    ''' holding the station's files) reads the control and serial-number files, finds the reference
    ''' sensor and opens the part-number window. The operator clicks at each step and presses S to
    ''' skip the power-cycle waits.</summary>
    <Fact>
    Public Sub StartUpFindsTheReferenceSensorAndOpensThePartNumberWindow()
        Using S As New SimulatedSensors(RefSensor, "0013A200404BAEE7:50"), W As New Station
            Dim Prog As Process = ProgramTests.StartProgram(W.Folder, "NOPROMATE NOPROGRADIO NOLABELS SPEEDUPPROGRESSBAR", Root & "/001_M3/production/bin/Debug/net48/M3-Production.exe")
            Try
                Dim StartUp As String = ProgramTests.WaitForWindow(Title)
                Assert.NotEmpty(StartUp)
                Dim PartNumber As String = Nothing
                For i As Integer = 1 To 180
                    PartNumber = ProgramTests.Windows(Title).Except({StartUp}).FirstOrDefault()
                    If PartNumber IsNot Nothing Then Exit For
                    Process.Start("xdotool", "windowfocus " & StartUp & " click 1 key s").WaitForExit()
                    Threading.Thread.Sleep(500)
                Next
                Assert.NotNull(PartNumber)
                Assert.DoesNotContain(StartUp, ProgramTests.Windows(Title))
                ' the database folders are made on the station and on the server
                Assert.True(Directory.Exists(Path.Combine(W.Folder, "\\FILESERVER\Public Folders\M3Production\DataBase\Support\SensorFiles")))
                Assert.True(Directory.Exists(Path.Combine(W.Folder, "C:\M3\DataBase\Support\SensorFiles")))
            Finally
                If Not Prog.HasExited Then Prog.Kill()
                ' gone from the screen before Dispose puts the pointer back: Mono's pointer query
                ' loops on an X error when the window under the pointer vanishes during it
                W.WaitFor(Function() ProgramTests.Windows(Title).Length = 0, 10)
            End Try
        End Using
    End Sub

    ''' <summary>A part number chosen in the list gives its firmware version and checksum;
    ''' "ES" opens the old-unit choices, whose OK records them.</summary>
    <Fact>
    Public Sub PartNumberChoiceAndOldUnitChoices()
        Using W As New Station
            CodeModuleProduction.ReadControlFiles()
            Dim Scan As frmScanPartNumber = M3.My.MyProject.Forms.frmScanPartNumber
            Scan.Show()
            Scan.cbPartNumbers.SelectedIndex = 1
            Assert.Equal("100796-502", CodeModuleProduction.SelectedPartNumber)
            Assert.Equal("32.10", CodeModuleProduction.SelectedSensorFwVer)
            Assert.Equal("0x5e21", CodeModuleProduction.SelectedCheckSum)
            Assert.True(Scan.btnOK.Enabled, "Start Test enabled")

            W.Start(Sub()
                        Dim Choices As frmExistingSensorChoices = Application.OpenForms.OfType(Of frmExistingSensorChoices).FirstOrDefault(Function(F) F.Visible)
                        If Choices Is Nothing Then Exit Sub
                        Choices.chkProgramRadio.Checked = True
                        Choices.chkProgramSensorEEPROM.Checked = True
                        Choices.btnOK.PerformClick()
                    End Sub)
            ' (the key sequence is looked at from its third key on)
            CodeModuleProduction.ProcessKey(New KeyEventArgs(Keys.Space))
            CodeModuleProduction.ProcessKey(New KeyEventArgs(Keys.E))
            CodeModuleProduction.ProcessKey(New KeyEventArgs(Keys.S))      ' returns when the dialog closes
            Assert.True(CodeModuleProduction.Old_Unit, "Old_Unit")
            Assert.True(CodeModuleProduction.OldUnitProgramRadio)
            Assert.Equal("/ME ", CodeModuleProduction.OldUnitProgrammingChoices)
        End Using
    End Sub

    ''' <summary>A part number typed or scanned (keys, then Enter) chooses the row whose part
    ''' number equals it and starts the test; text that matches no row chooses nothing.</summary>
    <Fact>
    Public Sub PartNumberTypedChoosesItsOwnRowAndEnterStartsTheTest()
        Using W As New Station
            CodeModuleProduction.ReadControlFiles()
            Dim Scan As frmScanPartNumber = M3.My.MyProject.Forms.frmScanPartNumber
            Scan.Show()
            Dim Keys = Sub(Typed As String) Process.Start("xdotool", "search --onlyvisible --name """ & Title & """ windowfocus --sync " & Typed).WaitForExit()
            Keys("type 1")
            W.WaitFor(Function() False, 1)
            Assert.False(Scan.btnOK.Enabled, "Start Test enabled by ""1""")
            Keys("type 00796-505")
            Assert.True(W.WaitFor(Function() Scan.btnOK.Enabled, 5), "Start Test enabled")
            Assert.Equal("100796-505", CodeModuleProduction.SelectedPartNumber)
            Keys("key Return")
            Assert.True(W.WaitFor(Function() Scan.IsDisposed, 5))
            Assert.True(M3.My.MyProject.Forms.frmProduction.Visible)
            M3.My.MyProject.Forms.frmProduction.Dispose()        ' before its sequence starts
        End Using
    End Sub

    ''' <summary>Runs the production test of the unit from the part-number window (the part number
    ''' given as on the command line) until its record is written and the operator starts a new
    ''' batch.</summary>
    Private Shared Sub TestOneUnit(W As Station)
        CodeModuleProduction.ReadControlFiles()
        CodeModuleProduction.ReadSerialNumbersFile()
        CodeModuleProduction.SetUserSettings()
        CodeModuleProduction.AutoChoose = "100796-501"
        W.Start(Sub()
                    CodeModuleProduction.UserClickedMouse = True
                    If String.IsNullOrEmpty(DataBase.DataBaseRecord.OverallPF) Then
                        CodeModuleProduction.MouseClicked = True
                    Else
                        CodeModuleProduction.KeyboardResult = "space"
                    End If
                End Sub)
        M3.My.MyProject.Forms.frmScanPartNumber.Show()
        Assert.True(W.WaitFor(Function() Not String.IsNullOrEmpty(DataBase.DataBaseRecord.OverallPF) AndAlso
                                  Application.OpenForms.OfType(Of frmScanPartNumber).Any(), 240))
    End Sub

    ''' <summary>A good unit passes every step; its serial number is written to it and the
    ''' serial-number file advanced; the low/high gain sensor files and the database row are written.</summary>
    <Fact>
    Public Sub ProductionTestOfAGoodUnitPasses()
        Using S As New SimulatedSensors(RefSensor, "0013A200404BAEE7:50"), W As New Station
            TestOneUnit(W)
            Dim R As DataBase.DataBaseRecordStructure = DataBase.DataBaseRecord
            Assert.Empty(W.Messages)
            Assert.Equal("pass", R.OverallPF)
            Assert.Equal("3001", R.SerialNumber)
            Assert.Equal("pass", R.ProgramFactoryDefaultsPF)
            Assert.Contains("LastUsedSerialNumber150 = 3001", W.Text(ServerSerialNumbers))
            Assert.Contains("LastUsedSerialNumber150 = 3001", W.Text("C:\M3\ProductionFilesRequired\LastUsedSerialNumbers.txt"))
            Dim Row As String = W.Text(ServerDataBase).TrimEnd().Split(ControlChars.Lf).Last()
            Assert.StartsWith(R.DateAndTimeStart & ",", Row)
            Assert.EndsWith(",3001,pass,pass,true,pass", Row.TrimEnd())
            Assert.Equal(W.Text(ServerDataBase), W.Text("C:\M3\DataBase\M3DataBase.csv"))
            Assert.True(File.Exists("\\FILESERVER\Public Folders\M3Production\DataBase\Support\SensorFiles\" & R.SavedSensorFileNameLowGain))
            Assert.True(File.Exists("\\FILESERVER\Public Folders\M3Production\DataBase\Support\SensorFiles\" & R.SavedSensorFileNameHighGain))
            Assert.StartsWith("0013A200404BAEE7-HighGain-", R.SavedSensorFileNameHighGain)
        End Using
    End Sub

    ''' <summary>The fail path: a unit whose range is out of limits fails there; its record is
    ''' written as a failure and no serial number is used.</summary>
    <Fact>
    Public Sub UnitOutOfRangeEndsInTheFailPath()
        Using S As New SimulatedSensors(RefSensor, "0013A200404BAEE7:50:32:24:30"), W As New Station
            TestOneUnit(W)
            Dim R As DataBase.DataBaseRecordStructure = DataBase.DataBaseRecord
            Assert.Empty(W.Messages)
            Assert.Equal("FAIL", R.OverallPF)
            Assert.Equal("FAIL", R.RangePF)
            Assert.Equal("30.0", R.RangeIn)
            Assert.Null(R.SerialNumber)
            Assert.Contains("LastUsedSerialNumber150 = 3000", W.Text(ServerSerialNumbers))
            Assert.EndsWith(",FAIL", W.Text(ServerDataBase).TrimEnd())
        End Using
    End Sub

    ''' <summary>The CE test finds the one sensor, acquires and stores every 7 s and writes
    ''' one CSV row per reply until End Test.</summary>
    <Fact>
    Public Sub CeTestWritesOneRowPerAcquisition()
        Using S As New SimulatedSensors("0013A200404BAEE7:50"), W As New Station
            Settings.CommPort = SimulatedSensors.HostTty        ' the port chosen with Select Comm Port
            Dim Ce As frmCeTest = M3.My.MyProject.Forms.frmCeTest
            Ce.Show()
            Dim CsvFile As String = Ce.txtFilePath.Text
            Dim StartEnabledWhileRunning As Boolean = True
            W.Start(Sub()
                        If Ce.lblRecordsStored.Text = "1" Then StartEnabledWhileRunning = Ce.btnStartTest.Enabled
                        If Ce.lblRecordsStored.Text = "2" Then Ce.btnEndTest.PerformClick()
                    End Sub)
            Ce.btnStartTest.PerformClick()                      ' returns after End Test
            Dim Lines() As String = File.ReadAllLines(CsvFile)
            Assert.Equal("Message Sent,Response,Event #,Range,00:13:A2:00:40:4B:AE:E7," & Today, Lines(0))
            Assert.Equal(3, Lines.Length)
            Assert.Matches("^[^,]+,[^,]+,\d+,20\.\d\d$", Lines(1))
            Assert.False(Ce.btnEndTest.Enabled)
            Assert.False(StartEnabledWhileRunning)              ' no second test inside a running one

            ' a second test with the same sensor goes to the next file and shows the sensor's MAC
            Dim NextFile As String = Ce.txtFilePath.Text
            W.Start(Sub()
                        If Ce.lblRecordsStored.Text = "1" Then Ce.btnEndTest.PerformClick()
                    End Sub)
            Ce.btnStartTest.PerformClick()
            Assert.Equal("00:13:A2:00:40:4B:AE:E7", Ce.lblMac.Text)
            Assert.Equal(2, File.ReadAllLines(NextFile).Length)
        End Using
    End Sub

End Class
