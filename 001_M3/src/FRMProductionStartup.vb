' Guides the operator through the start-up of the quality-control station. It opens an optional
' firmware log, prepares the local database folders (and the server ones unless NoServer is set),
' reads the control files, then walks through on-screen steps that wait for mouse clicks, Yes/No
' answers and timed progress bars. It then searches for sensors; when the reference sensor's MAC
' is found, it reads the reference temperature and voltage and hands over to frmScanPartNumber.
' Otherwise the operator power-cycles the gateway and discovery is retried, and the third failure
' ends the program. One timer-started method drives all of this, waiting on shared values in
' Application.DoEvents loops so that the timer, key and mouse handlers keep running.
Imports System.IO
Imports AcousticSensors

Public Class frmProductionStartUp
    Dim EnableScanTextChangedEvent As Boolean

    Private Sub frmProductionStartUp_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Only a close started by the user ends the program with code 35; closes for other reasons
        ' leave the application running.
        If e.CloseReason.ToString = "UserClosing" Then AppExit(35)
    End Sub

    Private Sub frmProductionStartUp_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ProcessKey(e)
    End Sub

    Private Sub frmProductionStartUp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ProductionStartUp is not called here but from tmrStartUp, so Load can return and the
        ' form can appear before the long, blocking sequence starts.
        Application.DoEvents()
        ControlsInvisible(0)
        Text = "Syrifen Products Model M3 Quality Control Test Program, Version " & My.Application.Info.Version.ToString
        tmrStartUp.Enabled = True
    End Sub

    Private Sub tmrStartUp_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStartUp.Tick
        ' The timer is disabled first so the start-up sequence runs exactly once.
        tmrStartUp.Enabled = False
        ProductionStartUp()
    End Sub

    Private Sub WaitYesNo()
        Do
            ' KeyboardResult is cleared before each wait, so any value set before this call is
            ' ignored; non-empty values other than "yes" or "no" are discarded and the wait starts
            ' again.
            KeyboardResult = ""
            Do While KeyboardResult = ""
                Application.DoEvents()
            Loop
        Loop Until KeyboardResult = "yes" Or KeyboardResult = "no"
    End Sub

    Sub ProductionStartUp()
        Dim Blinking As Boolean = False
        ControlsInvisible(0)
        Dim NumberOfIdentifyRetries As Integer

        ' If the log file cannot be opened, the exception is swallowed and start-up continues.
        If ProgramFirmwareLogging Then
            Try
                Log_FileSW = New StreamWriter(Log_Path)
                Log_FileSW.AutoFlush = True
                Application.DoEvents()
            Catch ex As Exception
                Application.DoEvents()
            End Try
        End If

        CreateDataBaseFoldersIf( _
                                "C:\M3\DataBase\M3DataBase.csv", _
                                "C:\M3\DataBase\Support\ControlFiles", _
                                "C:\M3\DataBase\Support\SensorFiles", _
                                "C:\M3\DataBase\Support\RadioFiles", _
                                "C:\M3\DataBase\Support\EnvironmentFiles", _
                                "C:\M3\DataBase\Support\LabelTemplateFiles")
        ' The local folder set is always prepared; the server set only when NoServer is False.
        If Not NoServer Then
            CreateDataBaseFoldersIf( _
                                    "\\FILESERVER\Public Folders\M3Production\DataBase\M3DataBase.csv", _
                                    "\\FILESERVER\Public Folders\M3Production\DataBase\Support\ControlFiles", _
                                    "\\FILESERVER\Public Folders\M3Production\DataBase\Support\SensorFiles", _
                                    "\\FILESERVER\Public Folders\M3Production\DataBase\Support\RadioFiles", _
                                    "\\FILESERVER\Public Folders\M3Production\DataBase\Support\EnvironmentFiles", _
                                    "\\FILESERVER\Public Folders\M3Production\DataBase\Support\LabelTemplateFiles")
        End If

        ReadControlFiles()
        UpdateDatabaseSupportFiles()
        SetUserSettings()

        ReadSerialNumbersFile()

        BoldFont(Label7)
        Label7.Visible = True
        BoldFont(Label8)
        Label8.Visible = True
        WaitForMouseFrmProductionStartUp()
        RegularFont(Label7)
        RegularFont(Label8)

        ProgressBar3.Maximum = 65
        ProgressBar3.Value = 0
        TimerPB3.Enabled = True
        ProgressBar3.Visible = True
        ' TimerPB3 advances the bar by one per tick, wrapping at Maximum (65), so this loop ends
        ' after 64 ticks; the bar is then shown as full.
        Do Until ProgressBar3.Value >= 64
            Application.DoEvents()
        Loop
        ProgressBar3.Value = ProgressBar3.Maximum
        TimerPB3.Enabled = False

        BoldFont(Label1)
        Label1.Visible = True
        WaitForMouseFrmProductionStartUp()
        RegularFont(Label1)

1:      NumberOfIdentifyRetries += 1
        ' Each pass through label 1 counts one discovery attempt, starting at 1; the check at
        ' label 2 exits once the count exceeds 2, so three attempts are made in all.
        ControlsInvisible(1)

        Label7.Visible = True
        Label8.Visible = True
        ProgressBar3.Visible = True
        Label1.Visible = True
        BoldFont(Label2)
        Label2.Visible = True

        ' The loop below waits for 18 timer ticks before discovery starts; TimerPB1 keeps
        ' animating during SearchForSensorsExec and wraps to 0 at Maximum, which grows with the
        ' Discovery1TO setting.
        ProgressBar1.Maximum = 22 + My.Settings.Discovery1TO
        ProgressBar1.Value = 0
        TimerPB1.Enabled = True
        ProgressBar1.Visible = True
        Do Until ProgressBar1.Value >= 18
            Application.DoEvents()
        Loop
        Try
            frmMain.SearchForSensorsExec(False)
        Catch ex As Exception
            ' A failed search goes to the retry path, the same way as a missing reference sensor.
            GoTo 2
        Finally
            TimerPB1.Enabled = False
            ProgressBar1.Value = ProgressBar1.Maximum
        End Try
        If DiscoveredSensorMACs.Contains(ReferenceSensorMAC) Then
            RegularFont(Label2)

            Try
                Dim ID(7) As Byte
                ' The MAC must have at least eight colon-separated hex fields; a shorter or
                ' non-hex MAC makes Split or Convert.ToByte throw, which leads to the retry path.
                Dim bytes() As String = ReferenceSensorMAC.Split(":"c)
                For ix As Integer = 0 To 7
                    ID(ix) = Convert.ToByte(bytes(ix), 16)
                Next

                Dim RequestDataBuffer(1) As Byte
                Dim ResponseData(12) As Byte
                RequestDataBuffer(0) = 5 'register number
                RequestDataBuffer(1) = 2 ' bytes to read
                ' The returned array replaces the 13-byte buffer declared above; only indexes 10
                ' and 11 are read, so a shorter response throws and leads to the retry path.
                ResponseData = M3Communication.SendMessageAndGetResponse(ID, 1, 251, RequestDataBuffer, "frmProductionStartUp.ProductionStartUp")

                Dim StringConversion As String = Format(M3Sensor.DegC(ResponseData(10)), "##.0")
                strRefTemperature = "Reference Temperature = " & StringConversion & " Degrees C    "

                ' Linear scaling of byte 11: a value of 150 gives 150 × 0.025 − 0.35 = 3.4,
                ' formatted as "3.4".
                StringConversion = Format(((ResponseData(11) * 0.025F) - 0.35F), "##.0")
                strRefVoltage = "Reference Sensor Voltage = " & StringConversion & " Volts"
            Catch ex As Exception
                GoTo 2
            End Try


            ' Exit Sub must follow, because code below would touch controls of the disposed form.
            ' The next window is shown first, so the program does not end with its last window.
            frmScanPartNumber.Show()
            Me.Dispose()
            Exit Sub
        End If
2:      RegularFont(Label2)

        ' After the third failed attempt the program exits with code 36 instead of asking the
        ' operator again.
        If NumberOfIdentifyRetries > 2 Then
            Dim msg As String = "Reference Sensor could not be detected. Notify Engineering." & vbCrLf & "Engineering: check if other gateways are powered."
            MessageBox.Show(msg, "Communication Problem", MessageBoxButtons.OK)
            AppExit(36)
            Exit Sub
        End If

        lblRefBlinking.Text = "Is the Reference Sensor's Red LED Blinking?"
        BoldFont(lblRefBlinking)
        lblRefBlinking.Visible = True
        BoldFont(Label4)
        Label4.Visible = True

        WaitYesNo()

        RegularFont(lblRefBlinking)
        RegularFont(Label4)

        ' A "no" answer ends the program with code 37; a "yes" leads to the gateway power-cycle
        ' instructions and then a new attempt.
        If KeyboardResult = "no" Then
            MessageBox.Show("Reference Sensor could not be detected. Notify Engineering.", "Communication Problem", MessageBoxButtons.OK)
            AppExit(37)
            Exit Sub
        End If

        Label5.Text = "Disconnect the Gateway power and turn the Reference Sensor Off." & vbCrLf & _
                      "Wait at least 3 seconds and then re-connect the power to the Gateway(only)." & vbCrLf & _
                      "Click the mouse button when done."
        BoldFont(Label5)
        Label5.Visible = True
        WaitForMouseFrmProductionStartUp()
        RegularFont(Label5)

        ProgressBar2.Maximum = 65
        ProgressBar2.Value = 0
        TimerPB2.Enabled = True
        ProgressBar2.Visible = True
        Do Until ProgressBar2.Value >= 64
            Application.DoEvents()
        Loop
        ProgressBar2.Value = ProgressBar2.Maximum
        TimerPB2.Enabled = False

        BoldFont(Label6)
        Label6.Visible = True
        WaitForMouseFrmProductionStartUp()
        RegularFont(Label6)
        ' Jumps back to label 1, which increments the attempt counter and runs discovery again.
        GoTo 1
    End Sub

    Private Sub ControlsInvisible(ByVal Control As Integer)
        ' With Control = 1, Label7, Label8 and ProgressBar3 keep their current visibility so the
        ' completed first steps stay on screen; all other controls are hidden.
        For Each c As Control In Me.Controls
            If Control = 1 And (c.Name.ToString = "Label7" Or c.Name.ToString = "Label8" Or c.Name.ToString = "ProgressBar3") Then
                'nop
            Else
                c.Visible = False
            End If
        Next
        ' These three controls are shown whatever the argument, so the status strip and reference
        ' readouts are never hidden.
        StatusStrip1.Visible = True
        lblRefTemperature.Visible = True
        lblRefVoltage.Visible = True
    End Sub

    Private Sub TimerPB1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerPB1.Tick
        ' The Mod makes the bar wrap to 0 at Maximum, so waiting loops must test for a value below
        ' Maximum, such as 64 of 65.
        ProgressBar1.Value = (ProgressBar1.Value + 1) Mod ProgressBar1.Maximum
    End Sub

    Private Sub TimerPB2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerPB2.Tick
        ProgressBar2.Value = (ProgressBar2.Value + 1) Mod ProgressBar2.Maximum
    End Sub

    Private Sub TimerPB3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerPB3.Tick
        ProgressBar3.Value = (ProgressBar3.Value + 1) Mod ProgressBar3.Maximum
    End Sub

    Private Sub frmProductionStartUp_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        ' Any click on the form surface sets the shared flag UserClickedMouse.
        UserClickedMouse = True
    End Sub
    Private Sub txtScanResult_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

End Class
