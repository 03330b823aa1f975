' Reads the station's control files and serial-number file into module-wide variables, takes one
' row of PartNumbersEtc to work out the environment name, checksum and sensor firmware version,
' and then runs external command-line programmers and a label printer by writing batch files and
' starting them with Shell. The results come back in files that those batch lines redirect output
' into. The routines poll for these files under timers on frmProduction, read their text for a
' verdict, and retry a fixed number of times before prompting the operator or calling AppExit.
' ReadControlFiles must run before GetInfoForPartNumber and SetUserSettings, which read the rows
' and COM ports it fills. GetInfoForPartNumber must run before the programming routines, which use
' SelectedPM3Environment and SelectedRadioFwPath. Operator input arrives through ProcessKey and
' shared Boolean flags, which the DoEvents-driven wait loops poll instead of blocking.
Imports System.IO
Imports System.Windows.Forms.Application
Imports System.IO.Ports
Imports AcousticSensors


''' <summary>
''' All members are module-level, so the Boolean flags below are the only channel between
''' ProcessKey, the wait loops, the timers and the programming routines. Each routine resets the
''' flags it depends on at entry, so a new routine clears any flag left over from an earlier step.
''' </summary>
Module CodeModuleProduction
    'General and Global Variables and constants:
    '-------------------------------------------
    Public Const ControlFilePathLocal As String = "C:\M3\ProductionFilesRequired\M3ProductionControl.txt"
    Friend BartenderPrintPathLocal As String = "C:\M3\ProductionFilesRequired\BartenderPrint.exe"
    Friend LabelBatchFilePath As String = "C:\M3\ProductionFilesRequired\PrintM3Labels.bat"
    ''' <summary>
    ''' Pass templates come as a normal and a small-font form, each with a local and a server copy.
    ''' PrintLabels picks the local copy when NoServer is set, and the small-font form when the
    ''' model text is 20 or more characters.
    ''' </summary>
    Friend LabelPassTemplatePathLocal As String = "C:\M3\ProductionFilesRequired\M3LabelTemplate.btw"
    Friend LabelPassTemplatePathServer As String = "\\FILESERVER\Public Folders\M3Production\M3LabelTemplate.btw"
    Friend LabelPassTemplateSmallFontPathLocal As String = "C:\M3\ProductionFilesRequired\M3LabelTemplateSmallFont.btw"
    Friend LabelPassTemplateSmallFontPathServer As String = "\\FILESERVER\Public Folders\M3Production\M3LabelTemplateSmallFont.btw"
    ''' <summary>
    ''' PrintLabelFail chooses between the two fail templates by NoServer alone.
    ''' </summary>
    Friend LabelFailTemplatePathLocal As String = "C:\M3\ProductionFilesRequired\M3LabelFAIL.btw"
    Friend LabelFailTemplatePathServer As String = "\\FILESERVER\Public Folders\M3Production\M3LabelFAIL.btw"

    ''' <summary>
    ''' ReadControlFileLocal overwrites this default when a local control file has an
    ''' XbeeProgrammerPath line. ProgramXBeeRadio also looks for the return-code file in the folder
    ''' of this path.
    ''' </summary>
    Public XbeeProgrammerPath As String = "C:\M3\ProductionFilesRequired\X-CTU.exe"
    Public Const ControlFilePathServer As String = "\\FILESERVER\Public Folders\M3Production\M3ProductionControl.txt"
    ''' <summary>
    ''' ReadControlFiles reads the local files after the main control file, so a key repeated in a
    ''' local file overwrites the earlier value.
    ''' </summary>
    Public Const LocalControlFilePath As String = "C:\M3\ProductionFilesRequired\M3ProductionControlLocal.txt"
    Public Const LocalControlFilePathOnLine As String = "C:\M3\ProductionFilesRequired\M3ProductionControlLocalOnLine.txt"
    Public Const LocalControlFilePathOffLine As String = "C:\M3\ProductionFilesRequired\M3ProductionControlLocalOffLine.txt"
    ''' <summary>
    ''' Both local serial-number paths start with ':' and no drive letter. SaveSerialNumbersToFile
    ''' prefixes the drive it is given, so "D" yields
    ''' "D:\M3\ProductionFilesRequired\LastUsedSerialNumbers.txt".
    ''' </summary>
    Public Const SnFolderLocal As String = ":\M3\ProductionFilesRequired\"
    Public Const SnFilePathLocal As String = ":\M3\ProductionFilesRequired\LastUsedSerialNumbers.txt"
    Public Const SnFilePathServer As String = "\\FILESERVER\Public Folders\M3Production\LastUsedSerialNumbers.txt"
    Public Const DataBasePath As String = "\\FILESERVER\Public Folders\M3Production\DataBase\M3DataBase.csv"
    Public Const DataBaseControlFolder As String = "\\FILESERVER\Public Folders\M3Production\DataBase\Support\ControlFiles"
    Public Const DataBaseSensorFolder As String = "\\FILESERVER\Public Folders\M3Production\DataBase\Support\SensorFiles"
    Public Const DataBaseRadioFolder As String = "\\FILESERVER\Public Folders\M3Production\DataBase\Support\RadioFiles"
    Public Const DataBaseEnvironmentFolder As String = "\\FILESERVER\Public Folders\M3Production\DataBase\Support\EnvironmentFiles"
    Public Const DataBaseLabelTemplateFolder As String = "\\FILESERVER\Public Folders\M3Production\DataBase\Support\LabelTemplateFiles"
    Public Const DataBasePathBackup As String = "C:\M3\DataBase\M3DataBase.csv"
    Public Const DataBaseControlFolderBackup As String = "C:\M3\DataBase\Support\ControlFiles"
    Public Const DataBaseSensorFolderBackup As String = "C:\M3\DataBase\Support\SensorFiles"
    Public Const DataBaseRadioFolderBackup As String = "C:\M3\DataBase\Support\RadioFiles"
    Public Const DataBaseEnvironmentFolderBackup As String = "C:\M3\DataBase\Support\EnvironmentFiles"
    Public Const DataBaseLabelTemplateFolderBackup As String = "C:\M3\DataBase\Support\LabelTemplateFiles"
    Public Const TempSensorHighGainFullPath As String = "C:\M3\ProductionFilesRequired\HighGain.m3"
    Public Const TempSensorLowGainFullPath As String = "C:\M3\ProductionFilesRequired\LowGain.m3"

    Friend SensorFileNameLowGain, SensorFileNameHighGain As String
    Friend ControlFileNameInDatabase As String
    ''' <summary>
    ''' ProgRadio uses this structure. Done is False while a radio attempt is running. When Passed
    ''' and Failed are both False there is no verdict yet, and the polling loop keeps checking.
    ''' </summary>
    Friend Structure AttemptedPassedFailed
        Public Done As Boolean
        Public Passed As Boolean
        Public Failed As Boolean
    End Structure

    ''' <summary>
    ''' These two flags select which extra local control file ReadControlFiles reads. Because the
    ''' test is If/ElseIf, only the online file is read when both are True.
    ''' </summary>
    Friend DCOnLine As Boolean
    Friend DCOffline As Boolean
    ''' <summary>
    ''' When set, the control file, the serial-number file and the label templates are taken from
    ''' the local C: copies instead of the server.
    ''' </summary>
    Friend NoServer As Boolean
    Friend M3ProductionControlVersion As Integer
    Friend UserClickedMouse As Boolean
    Friend AutoChoose As String
    ''' <summary>
    ''' UnFreezeMousePointer is raised by Escape in ProcessKey and by EndProductionProgram. In the
    ''' shown code LeaveRoutine is raised only by EndProductionProgram. Every wait routine clears
    ''' both at entry.
    ''' </summary>
    Friend UnFreezeMousePointer As Boolean
    Friend LeaveRoutine As Boolean
    ''' <summary>
    ''' With this set, ProgramXBeeRadio only starts the radio timeout, and the polling loop in
    ''' ProgramPM3FWandRadio_ProcessResults marks the radio as passed on its next pass.
    ''' </summary>
    Friend NoProgRadio As Boolean
    Friend ProgRadio As AttemptedPassedFailed
    Public SpeedUpProgressBar As Boolean = False
    Public NoSerialNumber As Boolean = False
    ''' <summary>
    ''' Holds 101 rows (0 to 100) of 5 columns (0 to 4). Each SensorTypeInfo line fills one row
    ''' with, in order, the part number, sales code, radio firmware path, environment name and label
    ''' text, which is the order GetInfoForPartNumber reads them back.
    ''' </summary>
    Public PartNumbersEtc(100, 4) As String
    ''' <summary>
    ''' PM3LoadEnvironment clears both flags and AnalyzePM3LoadEnvironmentResult sets one of them.
    ''' When both are False, the result file holds no verdict yet.
    ''' </summary>
    Friend LoadEnvironmentSuccess, LoadEnvironmentFailure As Boolean
    Friend ProgramResultP, ProgramResultE, ProgramResultI, ProgramResultC, ProgramResultV As ProgramResult
    Public KeyboardResult As String = "" 'Used to determine if a particular key is pressed. (used in WaitForMouseClickORSpaceBarfrmProduction Sub)
    Public strRefTemperature As String = "" 'Holds RefTemperature read from the sensor during the RunModeSend routine
    Public strRefVoltage As String = "" 'Holds RefVoltage read from the sensor during the RunModeSend routine.

    'Structure used to hold results of programming will "program PM3 environment" and "program sensor" sub-routines.
    'HaveResult->indicates a result has been obtained from ProMate. It may or may not be valid.
    'Passed -> indicates the process passed.
    Friend Structure ProgramResult
        Public HaveResult As Boolean
        Public Passed As Boolean
    End Structure

    Friend ExitInstructions As String = "         Esc then Alt-F4 exits program. Esc unfreezes mouse pointer. "
    Friend IgnoreKey As Boolean = False 'Doing a msgbox shows the return value of the key thats hit.Using this variable is the only way i've found to avoid that.

    Friend Log_Path As String = "C:\M3\ProductionFilesRequired\M3-Production-Log.txt"
    ''' <summary>
    ''' Log writes nothing unless this is True.
    ''' </summary>
    Public ProgramFirmwareLogging As Boolean

    'PM3 general:
    Friend PM3_Environ_Path As String = "C:\M3\ProductionFilesRequired\ProMate3Result-Environ.txt"
    Friend PM3_P_Path As String = "C:\M3\ProductionFilesRequired\ProMate3Result-P.txt"
    Friend PM3_I_Path As String = "C:\M3\ProductionFilesRequired\ProMate3Result-I.txt"
    Friend PM3_E_Path As String = "C:\M3\ProductionFilesRequired\ProMate3Result-E.txt"
    Friend PM3_C_Path As String = "C:\M3\ProductionFilesRequired\ProMate3Result-C.txt"
    ''' <summary>
    ''' Taken from a PM3CmdFullPath line before spaces are stripped, so a path containing spaces
    ''' survives. Every batch line wraps it in quotes.
    ''' </summary>
    Public PM3CmdFullPath As String
    ''' <summary>
    ''' GotFirmwareResult becomes True once all four memories have a verdict, or when the firmware
    ''' timeout forces one. ProgramFirmwareDone ends the firmware branch of the polling loop.
    ''' </summary>
    Public GotFirmwareResult As Boolean
    Public ProgramFirmwareDone As Boolean
    ''' <summary>
    ''' These timeouts are in seconds and are multiplied by 1000 for a timer Interval, so 120
    ''' becomes 120000 ms.
    ''' </summary>
    Public Const ProgramFirmwareTimeOutSec As Long = 120
    Public Const LoadEnvironmentTimeOutSec As Long = 35
    Public Const ProgramRadioTimeOutSec As Long = 60
    ''' <summary>
    ''' Holds the index of the last row written by the most recently read SensorTypeInfo line, so a
    ''' file with three such lines leaves it at 2.
    ''' </summary>
    Public PneTopIndex As Int32

    Public MouseClicked As Boolean 'Used in WaitForMouseClickOrSpaceBar routine.
    Public KeyPressed As Boolean 'Used in WaitForMouseClickOrSpaceBar routine.

    ''' <summary>
    ''' Stored in upper case. After each control file is read it must have ':' at positions 3, 6, 9
    ''' and so on up to 21, for example "AA:BB:CC:DD:EE:FF:11:22".
    ''' </summary>
    Public ReferenceSensorMAC As String
    ''' <summary>
    ''' Both COM port values are stored with "COM" already prefixed, so a file value of 4 becomes
    ''' "COM4".
    ''' </summary>
    Public GatewayCommPort As String
    Public RadioProgrammerCommPort As String
    Public SelectedPartNumber As String
    Public SelectedSalesCode As String
    ''' <summary>
    ''' ProgramXBeeRadio changes to this path's folder before running the radio programmer.
    ''' </summary>
    Public SelectedRadioFwPath As String
    Public SelectedSensorFwVer As String
    Public SelectedPM3Environment As String
    Public SelectedLabelText As String
    Public SelectedCheckSum As String
    Public XbeeReturnCodePath As String
    Public Log_FileSW As StreamWriter


    ''' <summary>
    ''' Appends one line made of Date.Now.ToString, a space and the message. Every exception from
    ''' the write is swallowed, including one from Log_FileSW being Nothing, so logging cannot stop
    ''' a programming run.
    ''' </summary>
    Friend Sub Log(ByVal Message As String)
        If ProgramFirmwareLogging Then
            Try
                Log_FileSW.WriteLine(Date.Now.ToString & " " & Message)
            Catch ex As Exception
            End Try
        End If
    End Sub


    '-----------------------------------------------

    'End program variables:
    Friend WithEvents tmrEndProgram As Timer

    ''' <summary>
    ''' Raises UnFreezeMousePointer and LeaveRoutine so that any wait loop still spinning falls out.
    ''' The exit itself is deferred to a 1000 ms timer so those loops get a chance to return first.
    ''' Each call creates a new Timer.
    ''' </summary>
    Friend Sub EndProductionProgram()
        UnFreezeMousePointer = True
        LeaveRoutine = True
        tmrEndProgram = New Timer
        tmrEndProgram.Interval = 1000
        tmrEndProgram.Enabled = True
    End Sub

    ''' <summary>
    ''' The timer is disabled first so it cannot tick again while AppExit(1) runs. The End statement
    ''' then terminates the process whatever AppExit did.
    ''' </summary>
    Private Sub tmrEndProgram_Tick(sender As Object, e As EventArgs) Handles tmrEndProgram.Tick
        tmrEndProgram.Enabled = False
        AppExit(1)
        End
    End Sub


    ''' <summary>
    ''' Copies row PNEndx of PartNumbersEtc into the Selected* globals, then derives
    ''' SelectedCheckSum and SelectedSensorFwVer from the environment name. It returns True only if
    ''' parsing reaches the end. When the checksum marker is missing, it returns False after calling
    ''' EndProductionProgram.
    ''' </summary>
    Friend Function GetInfoForPartNumber(ByVal PNEndx As Integer) As Boolean
        SelectedPartNumber = PartNumbersEtc(PNEndx, 0)
        SelectedSalesCode = PartNumbersEtc(PNEndx, 1)
        SelectedRadioFwPath = PartNumbersEtc(PNEndx, 2)
        SelectedPM3Environment = PartNumbersEtc(PNEndx, 3)
        SelectedLabelText = PartNumbersEtc(PNEndx, 4)
        Try

            Dim UCaseEnv As String = UCase(SelectedPM3Environment)

            ' IndexOf gives a 0-based position, while the Mid calls below count from 1.
            Dim CSNdx As Integer = UCaseEnv.IndexOf("CS0X")
            If CSNdx <> -1 Then
                ' For example, with "M3V1-05CS0XAB12" CSNdx is 7. Mid then starts at 1-based
                ' position 10, which is the '0' of "0X", takes "0XAB12" and lowercases it to
                ' "0xab12".
                SelectedCheckSum = LCase(Mid(UCaseEnv, UCaseEnv.IndexOf("CS0X") + 3, 6))
            Else
                Dim Response2 As MsgBoxResult =
                        MsgBox("Checksum could not be obtained from the environment name '" & SelectedPM3Environment &
                               "'. Notify Engineering (cbPartNumbers_SelectedIndexChanged).", MsgBoxStyle.OkOnly, "Unknown Checksum")
                If Response2 = vbOK Then
                    EndProductionProgram()
                    GoTo ExitTheFunction2
                End If
            End If

            'Assumes the CK Sum immediately follows the firmware version number or the letter 'V' in production control env names.
            'So, backing up from the leter 'C' in the checksum, we should hit the letter 'v'.
            'The digits between are assumed to be the sensor's firmware version number.
            Dim V As Integer
            ' V is used as a 1-based Mid position. With "M3V1-05CS0XAB12" the loop checks V = 6
            ' ('0'), 5 ('-'), 4 ('1'), then 3 ('V'), and jumps to GotV with V = 3.
            For V = CSNdx - 1 To 0 Step -1
                If Mid(UCaseEnv, V, 1) = "V" Then GoTo GotV
            Next
            Dim Response As MsgBoxResult = _
                   MsgBox("Sensor firmware version could not be obtained from the environment name '" & SelectedPM3Environment & _
                          "'. Notify Engineering (cbPartNumbers_SelectedIndexChanged).", MsgBoxStyle.OkOnly, "Unknown Firmware Version")
            If Response = vbOK Then
                AppExit(2)
                GoTo ExitTheFunction
            End If
GotV:
            ' With V = 3 and CSNdx = 7 this is Mid(UCaseEnv, 4, 4), which gives "1-05". The loop
            ' below turns it into "1.05".
            SelectedSensorFwVer = (Mid(UCaseEnv, V + 1, CSNdx - V))
            Dim i As Int32
            'replaces all dashes with periods.
            For i = 1 To Len(SelectedSensorFwVer)
                If Mid(SelectedSensorFwVer, i, 1) = "-" Then
                    Mid(SelectedSensorFwVer, i, 1) = "."
                End If
            Next


            'a new part number has been selected.
            GetInfoForPartNumber = True
        Catch ex As Exception
            ' Any exception while parsing ends up here and calls AppExit(3). The function then
            ' returns False.
            MsgBox("Notify Engineering(cbPartNumbers_SelectedIndexChanged).", MsgBoxStyle.OkCancel, "Problem Interpreting Selected Part Number")
            AppExit(3)
        End Try
' Only the checksum-failure path pumps messages before returning.
ExitTheFunction2:
        DoEvents()
ExitTheFunction:
        Return GetInfoForPartNumber
    End Function

    Public NoProMate As Boolean
    Public NoLabels As Boolean
    Friend LastLabelSensorMac As String = ""
    Friend LastLabelModelForLabel As String = ""
    Friend OriginalSerialNumberValid As Boolean = False
    ''' <summary>
    ''' Writes a one-line batch file that runs the label print program, then starts it unless
    ''' NoLabels is set. The arguments are saved first so that the L key in ProcessKey can reprint
    ''' the last label. An empty SensorMac prints nothing, but it still replaces the saved values.
    ''' </summary>
    Friend Sub PrintLabels(ByVal SensorMac As String, _
                           ByVal ModelForLabel As String, _
                           Optional ByVal Quantity As Int32 = 3)

        LastLabelSensorMac = SensorMac
        LastLabelModelForLabel = ModelForLabel
        If SensorMac = "" Then GoTo 25
        Dim LabelNumber As String
        ' DateTimeNow is taken before the retry label, so every retry stamps the same date.
        Dim DateTimeNow As Date = Date.Now
LabelTryAgain:
        Try

            ' Keeps the two hex digits of each of eight colon-separated groups, so
            ' "AA:BB:CC:DD:EE:FF:11:22" becomes "AABBCCDDEEFF1122".
            Dim MAC As String = Mid(SensorMac, 1, 2) & Mid(SensorMac, 4, 2) & _
                                Mid(SensorMac, 7, 2) & Mid(SensorMac, 10, 2) & _
                                Mid(SensorMac, 13, 2) & Mid(SensorMac, 16, 2) & _
                                Mid(SensorMac, 19, 2) & Mid(SensorMac, 22, 2)
            Dim Year As String = Mid(DateTimeNow.Year.ToString, 3, 2)
            ' Integer week number where days 1 to 7 give week 1 and day 10 gives Int(9/7)+1 = 2.
            ' Day 366 gives 53.
            Dim WeekOfYear As Int32 = Int((DateTimeNow.DayOfYear - 1) / 7) + 1
            LabelNumber = "0000" & WeekOfYear.ToString & Year
            ' Keeps the last four characters, which are the week padded to two digits followed by
            ' the two-digit year. Week 5 gives "00005YY" and then "05YY"; week 12 gives "12YY".
            LabelNumber = Mid(LabelNumber, Len(LabelNumber) - 3, 4)

            ' False means the batch file is overwritten on each call instead of appended to.
            Dim SW As New StreamWriter(LabelBatchFilePath, False)
            SW.WriteLine("REM " & LabelBatchFilePath & _
                         "; Batch file for printing M3 Labels. This is generated by and executed by the M3 Production Program")
            SW.WriteLine("title Print M3 Labels")
            Dim LabelPathToUse As String
            If NoServer Then
                If ModelForLabel.Length < 20 Then
                    LabelPathToUse = LabelPassTemplatePathLocal
                Else
                    LabelPathToUse = LabelPassTemplateSmallFontPathLocal
                End If
            Else
                If ModelForLabel.Length < 20 Then
                    LabelPathToUse = LabelPassTemplatePathServer
                Else
                    LabelPathToUse = LabelPassTemplateSmallFontPathServer
                End If
            End If
            'Syntax is "fully quoted path to bartenderprint.exe"[ ]MACxxxxxxxxxxxx [ ]MODELSOMEMODEL [ ]DATExxxx [ ]LABELTEMPLATEPATH"fully quoted path to m3label.btl" [ ]QUANTITYxx
            Dim PrintCommand As String = """" & BartenderPrintPathLocal & """ MAC" & MAC & " ""MODEL" & ModelForLabel & """ DATE" & LabelNumber & " ""LABELTEMPLATEPATH" & LabelPathToUse & """ QUANTITY" & Quantity.ToString
            SW.WriteLine(PrintCommand)
            SW.Flush()
            SW.Dispose()
        Catch ex As Exception
            ' Yes rebuilds the batch file from the start. No abandons printing for this unit.
            Select Case MsgBox("Label cannot be printed, Notify engineering (PrintLabels)." & vbCrLf & Err.Description & vbCrLf & "Try Again?", MsgBoxStyle.YesNo, "Label Problem")
                Case vbYes
                    GoTo LabelTryAgain
                Case vbNo
                    GoTo 25
            End Select
        End Try
        ' With NoLabels the batch file is still written but is not run.
        If NoLabels Then GoTo 25
        ' Shell with Wait False returns at once, so the caller does not wait for printing to
        ' finish.
        Shell(LabelBatchFilePath, , False)
25:
    End Sub



    ''' <summary>
    ''' Builds a fail-label command from the start time and the reason, picking the fail template by
    ''' NoServer. It passes the command to DataBase.WriteAndExecuteBatchFile instead of writing its
    ''' own batch file. NoLabels returns before anything is built.
    ''' </summary>
    Friend Sub PrintLabelFail(ByVal StartDateTime As String, _
                           ByVal FailReason As String, _
                           Optional ByVal Quantity As Int32 = 1)

PrintLabelTryAgain2:
        Try
            If NoLabels Then GoTo 25
            Dim LabelPathToUse As String
            If NoServer Then
                LabelPathToUse = LabelFailTemplatePathLocal
            Else
                LabelPathToUse = LabelFailTemplatePathServer
            End If
            'Syntax is "fully quoted path to bartenderprint.exe"[ ]"FAILREASON"xxxxxxxxxxxx [ ]"STARTDATEANDTIME"xxxxxx"[ ]LABELTEMPLATEPATH"fully quoted path to templatebtl" [ ]QUANTITYxx
            Dim PrintCommand As String = """" & BartenderPrintPathLocal & """ ""FAILREASON" & FailReason & """ ""STARTDATEANDTIME" & StartDateTime & """ ""LABELTEMPLATEPATH" & LabelPathToUse & """ QUANTITY" & Quantity.ToString
            DataBase.WriteAndExecuteBatchFile(PrintCommand, False)
        Catch ex As Exception
            ' Only Yes retries. No, or any other result, gives up without printing.
            Select Case MsgBox("Label cannot be printed, Notify engineering (PrintLabels)." & vbCrLf & Err.Description & vbCrLf & "Try Again?", MsgBoxStyle.YesNo, "Label Problem")
                Case vbYes
                    GoTo PrintLabelTryAgain2
                Case vbNo
                Case Else
            End Select
            GoTo 25
        End Try
25:
    End Sub


    ''' <summary>
    ''' The Font(Font, FontStyle) constructor replaces the whole style instead of adding to it, so
    ''' an italic or underlined label loses that style here and in RegularFont.
    ''' </summary>
    Friend Sub BoldFont(ByVal L As Label)
        L.Font = New Font(L.Font, FontStyle.Bold)
    End Sub

    Friend Sub RegularFont(ByVal L As Label)
        L.Font = New Font(L.Font, FontStyle.Regular)
    End Sub


    ''' <summary>
    ''' Blocks the caller for 2 × NumberOfFlashes × Duration ms, which is 1200 ms with the defaults.
    ''' The control is left visible at the end, even when NumberOfFlashes is 0.
    ''' </summary>
    Public Sub FlashControl(ByVal Control As Control, _
                     Optional ByVal NumberOfFlashes As Integer = 3, _
                     Optional ByVal Duration As Integer = 200)
        Dim I As Integer
        For I = 1 To NumberOfFlashes
            Control.Visible = True
            WaitMSecs(Duration)
            Control.Visible = False
            WaitMSecs(Duration)
        Next
        Control.Visible = True
    End Sub


    ''' <summary>
    ''' A modeless replacement for MsgBox that keeps the message pump running. Each letter in
    ''' Buttons, in any case, shows one button, so "yn" shows Yes and No. The result is the first
    ''' flag found set, checked in the order Yes, No, Ok, Cancel. Finally disposes the form after
    ''' that value has been chosen.
    ''' </summary>
    Public Function MsgBox2(Optional ByVal Prompt As String = "", _
                            Optional ByVal Buttons As String = "o", _
                            Optional ByVal Title As String = "") _
                            As MsgBoxResult
        Dim frmMB2 As New frmMsgBox2
        frmMB2.Text = Title
        frmMB2.Prompt.Text = Prompt
        Buttons = UCase(Buttons)
        frmMB2.btnCancel.Visible = False
        frmMB2.btnNo.Visible = False
        frmMB2.btnYes.Visible = False
        frmMB2.btnOk.Visible = False
        If Buttons.Contains("O") Then frmMB2.btnOk.Visible = True
        If Buttons.Contains("Y") Then frmMB2.btnYes.Visible = True
        If Buttons.Contains("N") Then frmMB2.btnNo.Visible = True
        If Buttons.Contains("C") Then frmMB2.btnCancel.Visible = True
        frmMB2.Show()
        frmMB2.Visible = True
        frmMB2.Refresh()
        DoEvents()
        ' No timeout: the loop exits only when the form sets one of its four flags.
        While frmMB2.Yes = False And frmMB2.No = False And _
                frmMB2.Ok = False And frmMB2.Cancel = False
            DoEvents()
        End While
        frmMB2.Visible = False
        Try
            If frmMB2.Yes Then Return MsgBoxResult.Yes
            If frmMB2.No Then Return MsgBoxResult.No
            If frmMB2.Ok Then Return MsgBoxResult.Ok
            If frmMB2.Cancel Then Return MsgBoxResult.Cancel
        Finally
            frmMB2.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Unlike MsgBox2, this shows the form modally with ShowDialog, so the caller is blocked until
    ''' OK is chosen. The OK button is focused so Enter confirms it.
    ''' </summary>
    Public Sub MouseOkOnlyMsgBox(Optional ByVal Prompt As String = "",
                            Optional ByVal Title As String = "")
        Dim frmMB2 As New frmMsgBox2
        frmMB2.Text = Title
        frmMB2.Prompt.Text = Prompt
        frmMB2.btnCancel.Visible = False
        frmMB2.btnNo.Visible = False
        frmMB2.btnYes.Visible = False
        frmMB2.btnOk.Visible = True
        frmMB2.ActiveControl = frmMB2.btnOk
        frmMB2.OkOnly = True
        frmMB2.ShowDialog()
        frmMB2.Dispose()
    End Sub

    ''' <summary>
    ''' Turns a key event into the shared flags read by the wait loops, and runs a few actions
    ''' directly. Every key except those dropped by IgnoreKey sets KeyPressed. Any key without a
    ''' case clears KeyboardResult.
    ''' </summary>
    Public Sub ProcessKey(e As System.Windows.Forms.KeyEventArgs)
        ' With IgnoreKey set, keys are dropped entirely, including from the KeysPressed sequence
        ' below.
        If IgnoreKey Then GoTo 25
        KeyPressed = True
        Select Case e.KeyCode
            Case Keys.Space
                KeyboardResult = "space"
            Case Keys.Enter
                KeyboardResult = "enter"
            ' Escape only raises UnFreezeMousePointer and leaves KeyboardResult unchanged.
            Case Keys.Escape
                UnFreezeMousePointer = True
            Case Keys.L
                ' Reprints a single copy using the arguments saved by the last PrintLabels call.
                PrintLabels(LastLabelSensorMac, LastLabelModelForLabel, 1)
            Case Keys.N
                KeyboardResult = "no"
            Case Keys.Y
                KeyboardResult = "yes"
            Case Keys.Left
                KeyboardResult = "left"
            Case Keys.Right
                KeyboardResult = "right"
            Case Keys.S
                SpeedUpActiveProgressBar()
            Case Else
                KeyboardResult = ""
        End Select

        ' Static keeps the typed sequence across calls. Only the last 10 characters are kept.
        Static KeysPressed As String

        Try
            ' Top-row digit keys D0 to D9 have codes 48 to 57, so Chr turns them into "0" to "9".
            ' Letter keys have codes 65 to 90, which give uppercase letters.
            KeysPressed &= Chr(e.KeyCode).ToString()
            ' An 11-character sequence keeps characters 2 to 11. For example "ABCDEFGHIJK" becomes
            ' "BCDEFGHIJK".
            If Len(KeysPressed) > 10 Then KeysPressed = Mid(KeysPressed, Len(KeysPressed) - 9, 10)
            If Len(KeysPressed) >= 3 Then

                ' Typing 2, 8, 0 on the top-row digit keys shows frmMain.
                If Mid(KeysPressed, Len(KeysPressed) - 2, 3) = "280" Then 'display the frmMain from wherever, Alt 280 - turns on debugging info.
                    frmMain.Show()
                End If
                ' Typing E then S also passes through the S case above, so it both speeds up the
                ' progress bar and opens frmExistingSensorChoices modally.
                If Mid(KeysPressed, Len(KeysPressed) - 1, 2).ToUpper = "ES" Then
                    frmExistingSensorChoices.ShowDialog()
                End If

            End If
        Catch
        End Try
25:
    End Sub

    ''' <summary>
    ''' Does nothing unless SpeedUpProgressBar is set. It only looks at controls placed directly on
    ''' frmProductionStartUp, skips disabled bars, and sets each enabled bar to two short of full.
    ''' Any exception is swallowed, for example setting Value below Minimum when Maximum is under
    ''' Minimum + 2.
    ''' </summary>
    Public Sub SpeedUpActiveProgressBar()
        Try
            If Not SpeedUpProgressBar Then Exit Sub
            For Each c As Control In frmProductionStartUp.Controls
                If TypeOf c Is ProgressBar Then
                    If Not c.Enabled Then Continue For
                    Dim P As ProgressBar = c
                    P.Value = P.Maximum - 2
                End If
            Next
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Blocks until UserClickedMouse becomes True. Escape stops the cursor from being pinned, but
    ''' the routine still waits for a click. LeaveRoutine is only checked after UnFreezeMousePointer
    ''' is raised, and EndProductionProgram raises both together.
    ''' </summary>
    Public Sub WaitForMouseFrmProduction()
        UserClickedMouse = False
        UnFreezeMousePointer = False
        LeaveRoutine = False
        While Not UserClickedMouse
            Try
                'Constantly locate the mouse pointer back to the lower right hand corner of the screen.
                'Don't show the mouse pointer.
                frmProduction.Cursor = New Cursor(Cursor.Current.Handle)
                ' The cursor is pinned at the form's origin plus the difference between the outer
                ' and client sizes. For a form at (0,0), 1024×768, with a 1008×730 client area,
                ' that is (16, 39).
                Cursor.Position = New Point(frmProduction.Left + frmProduction.Width - frmProduction.ClientRectangle.Width, _
                                            frmProduction.Top + frmProduction.Height - frmProduction.ClientRectangle.Height + 1)
            Catch ex As Exception
            End Try
            DoEvents()
            If UnFreezeMousePointer Then GoTo HaveMouseClickORPressedESC
        End While
        GoTo ExitWaitForMouse
TryAgain:
        DoEvents()
        If LeaveRoutine Then GoTo ExitWaitForMouse
HaveMouseClickORPressedESC:
        If Not UserClickedMouse Then GoTo TryAgain
ExitWaitForMouse:
    End Sub

    ''' <summary>
    ''' Returns True for a mouse click and False when the space bar or LeaveRoutine ended the wait.
    ''' KeyboardResult is cleared at entry, so a space pressed before the call does not end it.
    ''' </summary>
    Public Function WaitForMouseClickOrSpaceBarfrmProduction() As Boolean
        KeyPressed = False
        MouseClicked = False
        UnFreezeMousePointer = False
        LeaveRoutine = False
        KeyboardResult = ""
Again:
        DoEvents()
        While KeyboardResult <> "space" And Not MouseClicked
            frmProduction.Cursor = New Cursor(Cursor.Current.Handle)
            Cursor.Position = New Point(frmProduction.Left + frmProduction.Width - frmProduction.ClientRectangle.Width, _
                                        frmProduction.Top + frmProduction.Height - frmProduction.ClientRectangle.Height + 1)
            ' Activating the form on every pass keeps frmProduction active while the wait lasts.
            frmProduction.Activate()
            DoEvents()
            If UnFreezeMousePointer Then GoTo ESCHit
        End While
        GoTo ExitWaitForMouse
TryAgain:
        DoEvents()
        If LeaveRoutine Then GoTo ExitWaitForMouse
ESCHit:
        If KeyboardResult <> "space" And Not MouseClicked Then GoTo TryAgain
ExitWaitForMouse:
        WaitForMouseClickOrSpaceBarfrmProduction = MouseClicked
        'No need to re-initialize the MouseClicked variable. This variable is REinitialized at the start when we come back here.
        DoEvents()
    End Function


    ''' <summary>
    ''' The same wait as WaitForMouseFrmProduction, but it pins the cursor relative to
    ''' frmProductionStartUp.
    ''' </summary>
    Public Sub WaitForMouseFrmProductionStartUp()
        UserClickedMouse = False
        UnFreezeMousePointer = False
        LeaveRoutine = False
        While Not UserClickedMouse
            Try
                'Constantly locate the mouse pointer back to the lower right hand corner of the screen.
                'Don't show the mouse pointer.
                'Monitoring the mouse insures that WaitForMouse was called AFTER mouse was clicked.
                frmProductionStartUp.Cursor = New Cursor(Cursor.Current.Handle)
                Cursor.Position = New Point(frmProductionStartUp.Left + frmProductionStartUp.Width - frmProductionStartUp.ClientRectangle.Width, _
                                            frmProductionStartUp.Top + frmProductionStartUp.Height - frmProductionStartUp.ClientRectangle.Height + 1)
            Catch ex As Exception
            End Try
            DoEvents()
            If UnFreezeMousePointer Then GoTo HaveMouseClickORPressedESC
        End While
        GoTo ExitWaitForMouse
TryAgain:
        DoEvents()
        If LeaveRoutine Then GoTo ExitWaitForMouse
HaveMouseClickORPressedESC:
        If Not UserClickedMouse Then GoTo TryAgain
ExitWaitForMouse:
    End Sub

    ''' <summary>
    ''' Reads the main control file (server or local), then LocalControlFilePath, then at most one
    ''' of the online or offline files. A scalar key in a later file replaces the earlier value.
    ''' Each file writes its SensorTypeInfo rows from row 0, so a later file with fewer rows leaves
    ''' the earlier file's extra rows in PartNumbersEtc.
    ''' </summary>
    Public Sub ReadControlFiles()

        ReadControlFile()

        ReadControlFileLocal(LocalControlFilePath)
        If DCOnLine Then
            ReadControlFileLocal(LocalControlFilePathOnLine)
        ElseIf DCOffline Then
            ReadControlFileLocal(LocalControlFilePathOffLine)
        End If


    End Sub

    Private SRCF As StreamReader
    ''' <summary>
    ''' Parses key=value lines from the main control file into PM3CmdFullPath, ReferenceSensorMAC,
    ''' PartNumbersEtc and M3ProductionControlVersion. It then requires a well-formed
    ''' ReferenceSensorMAC and calls AppExit(6) when there is none.
    ''' </summary>
    Public Sub ReadControlFile()
        Dim L, LU As Int32
        Dim ControlFileFullPath As String
ReadControlFileTryAgainConnErr:
        'Please NOTE: If enabled or disabled, the local control files for DC offline or DC online 
        '             are used should any of the following fail crticially, not neccessarily due to
        '             need.
        '             Failures includes, but not limited to, failure to create directory, missing 
        '             files, data corruption.
        Dim Part As String
        ' The path is chosen again on every retry, after the retry label.
        If NoServer Then
            ControlFileFullPath = ControlFilePathLocal
        Else
            ControlFileFullPath = ControlFilePathServer
        End If
        Try
            ' SRCF is shared with ReadControlFileLocal. Each reader disposes it after reading to
            ' end of stream.
            SRCF = New StreamReader(ControlFileFullPath)
        Catch ex As Exception
            Select Case MsgBox("Control File " & ControlFileFullPath & " is inaccessible. Try Again?(No terminates program)", MsgBoxStyle.YesNo, "Required File Unavailable")
                Case vbYes
                    GoTo ReadControlFileTryAgainConnErr
                Case vbNo
                    AppExit(4)
                    GoTo Exit4
                Case Else
            End Select
        End Try
        ' DrillDown counts SensorTypeInfo lines in this file only, starting from row 0.
        Dim DrillDown As Int32 = 0

        Dim Response As MsgBoxResult
        While Not SRCF.EndOfStream
            Part = SRCF.ReadLine
            ' Cuts the line at the first '#'. Once the line is shortened, Mid past its end returns
            ' "" and nothing further matches. "GatewayCommPort = 4 # gw" becomes "GatewayCommPort
            ' = 4 ".
            For L = 1 To Len(Part)
                If Mid(Part, L, 1) = "#" Then
                    Part = Mid(Part, 1, L - 1)
                End If
            Next
            Try
                ' This key is handled before spaces are stripped, so a program path with spaces
                ' keeps them and is only trimmed at the ends. A line without '=' makes Lines(1)
                ' throw, and the Catch treats that as fatal.
                If Part.StartsWith("PM3CmdFullPath") Then
                    Dim Words() As Char = {"="c}
                    Dim Lines() As String
                    Dim Some As String
                    Lines = Part.Split(Words)
                    Some = Lines(1) 'Some holds the PM3CmdFullPath.
                    PM3CmdFullPath = Some
                    'Remove leading and trailing spaces
                    PM3CmdFullPath = Trim(PM3CmdFullPath)
                End If
            Catch ex As Exception
                MsgBox("Problem reading PM3CmdFullPath. Notify Engineering (ReadControlFile).",
                        MsgBoxStyle.SystemModal, "Fatal Error")
                AppExit(5)
                Exit Sub
            End Try
            Dim Hold As String = Part
            ' Removes every space and tab. Stepping L back rechecks the same position after the
            ' shift, so "M3ProductionControlVersion = 7" becomes "M3ProductionControlVersion=7".
            For L = 1 To Len(Part)
                If Mid(Part, L, 1) = " " Or Mid(Part, L, 1) = vbTab Then
                    Part = Mid(Part, 1, L - 1) & Mid(Part, L + 1, Len(Part) - L)
                    L -= 1
                End If
            Next
            If Part.StartsWith("ReferenceSensorMAC") Then
                Dim Words() As Char = {"="c}
                Dim Lines() As String
                Dim Some As String
                Lines = Part.Split(Words)
                Some = Lines(1) 'Some holds the ReferenceSensorMAC.
                ReferenceSensorMAC = Some.ToUpper
            End If
            If Part.StartsWith("SensorTypeInfo") Then
                Dim Words() As Char = {"="c, ","c}
                Dim Lines() As String
                ' Splits Hold, the comment-stripped line with its spaces kept, on both '=' and
                ' ','. Each field is trimmed, so label text keeps its inner spaces. Field 1 goes
                ' to column 0, field 2 to column 1, and so on.
                Lines = Hold.Split(Words)
                For LU = 1 To Lines.GetUpperBound(0)
                    Lines(LU) = Trim(Lines(LU))
                    PartNumbersEtc(DrillDown, LU - 1) = Lines(LU)
                Next
                PneTopIndex = DrillDown
                DrillDown += 1
            End If
            If Part.StartsWith("M3ProductionControlVersion") Then
                Dim Words() As Char = {"="c}
                Dim Lines() As String
                Lines = Part.Split(Words)
                ' The text after '=' is converted to Integer implicitly.
                M3ProductionControlVersion = Lines(1)
            End If
        End While
        SRCF.Dispose()
        ' An empty or malformed MAC ends at label 1, which shows a message and calls AppExit(6).
        If ReferenceSensorMAC <> "" Then
            Try
                ' Checks positions 3, 6, 9, 12, 15, 18 and 21 for ':'. Mid past the end returns
                ' "", so a MAC shorter than 21 characters fails.
                For L = 3 To 21 Step 3
                    If Mid(ReferenceSensorMAC, L, 1) <> ":" Then
                        Response = MsgBox("Reference Sensor MAC missing or invalid in control file. Notify Engineering. Program will terminate", _
                                MsgBoxStyle.OkOnly, "Reference Sensor MAC Problem")
                        AppExit(6)
                        Exit Sub
                    End If
                Next
            Catch
                GoTo 1
            End Try
        Else
            GoTo 1
        End If
        Exit Sub
1:
        Response = MsgBox("Reference Sensor MAC missing or invalid in control file. Notify Engineering. Program will terminate", _
                          MsgBoxStyle.OkOnly, "Reference Sensor MAC Problem")
        AppExit(6)
Exit4:
    End Sub

    ''' <summary>
    ''' Parses one local control file the same way as ReadControlFile. It also reads
    ''' GatewayCommPort, RadioProgrammerCommPort and XbeeProgrammerPath, but not
    ''' M3ProductionControlVersion. Failures end in AppExit(7), (8) or (9).
    ''' </summary>
    Public Sub ReadControlFileLocal(ByVal Local_Control_File_Path As String)
        Dim L, LU As Int32
        Dim ControlFileFullPath As String
ReadControlFileTryAgainConnErr:
        'Please NOTE: If enabled or disabled, the local control files for DC offline or DC online 
        '             are used should any of the following fail crticially, not neccessarily due to
        '             need.
        '             Failures includes, but not limited to, failure to create directory, missing 
        '             files, data corruption.
        Dim Part As String
        ControlFileFullPath = Local_Control_File_Path
        Try
            SRCF = New StreamReader(ControlFileFullPath)
        Catch ex As Exception
            Select Case MsgBox("Local Control File " & ControlFileFullPath & " is inaccessible. Try Again?(No terminates program)", MsgBoxStyle.YesNo, "Required File Unavailable")
                Case vbYes
                    GoTo ReadControlFileTryAgainConnErr
                Case vbNo
                    AppExit(7)
                    GoTo Exit4
                Case Else
            End Select
        End Try
        Dim DrillDown As Int32 = 0

        Dim Response As MsgBoxResult
        While Not SRCF.EndOfStream
            Part = SRCF.ReadLine
            For L = 1 To Len(Part)
                If Mid(Part, L, 1) = "#" Then
                    Part = Mid(Part, 1, L - 1)
                End If
            Next
            Try
                If Part.StartsWith("PM3CmdFullPath") Then
                    Dim Words() As Char = {"="c}
                    Dim Lines() As String
                    Dim Some As String
                    Lines = Part.Split(Words)
                    Some = Lines(1) 'Some holds the PM3CmdFullPath.
                    PM3CmdFullPath = Some
                    'Remove leading and trailing spaces
                    PM3CmdFullPath = Trim(PM3CmdFullPath)
                End If
            Catch ex As Exception
                MsgBox("Problem reading PM3CmdFullPath. Notify Engineering (ReadControlFile).", MsgBoxStyle.SystemModal, "Fatal Error")
                AppExit(8)
                Exit Sub
            End Try
            Dim Hold As String = Part
            For L = 1 To Len(Part)
                If Mid(Part, L, 1) = " " Or Mid(Part, L, 1) = vbTab Then
                    Part = Mid(Part, 1, L - 1) & Mid(Part, L + 1, Len(Part) - L)
                    L -= 1
                End If
            Next
            If Part.StartsWith("ReferenceSensorMAC") Then
                Dim Words() As Char = {"="c}
                Dim Lines() As String
                Dim Some As String
                Lines = Part.Split(Words)
                Some = Lines(1) 'Some holds the ReferenceSensorMAC.
                ReferenceSensorMAC = Some.ToUpper
            End If
            If Part.StartsWith("SensorTypeInfo") Then
                Dim Words() As Char = {"="c, ","c}
                Dim Lines() As String
                Lines = Hold.Split(Words)
                For LU = 1 To Lines.GetUpperBound(0)
                    Lines(LU) = Trim(Lines(LU))
                    PartNumbersEtc(DrillDown, LU - 1) = Lines(LU)
                Next
                PneTopIndex = DrillDown
                DrillDown += 1
            End If
            If Part.StartsWith("GatewayCommPort") Then
                Dim Words() As Char = {"="c}
                Dim Lines() As String
                Lines = Part.Split(Words)
                ' The value is uppercased and prefixed, so "4" becomes "COM4" and "com4" becomes
                ' "COMCOM4".
                GatewayCommPort = "COM" & Lines(1).ToUpper
            End If
            If Part.StartsWith("RadioProgrammerCommPort") Then
                Dim Words() As Char = {"="c}
                Dim Lines() As String
                Lines = Part.Split(Words)
                RadioProgrammerCommPort = "COM" & Lines(1).ToUpper
            End If
            If Part.StartsWith("XbeeProgrammerPath") Then
                Dim Words() As Char = {"="c}
                Dim Lines() As String
                Lines = Part.Split(Words)
                ' Taken from the space-stripped line, so the configured path must not contain
                ' spaces.
                XbeeProgrammerPath = Lines(1)
            End If
        End While
        SRCF.Dispose()
        ' ReferenceSensorMAC holds the value from every file read so far, so a local file may
        ' leave it out if an earlier file set it.
        If ReferenceSensorMAC <> "" Then
            Try
                For L = 3 To 21 Step 3
                    If Mid(ReferenceSensorMAC, L, 1) <> ":" Then
                        Response = MsgBox("Reference Sensor MAC missing or invalid in control file. Notify Engineering. Program will terminate", _
                                MsgBoxStyle.OkOnly, "Reference Sensor MAC Problem")
                        AppExit(9)
                        Exit Sub
                    End If
                Next
            Catch
                GoTo 1
            End Try
        Else
            GoTo 1
        End If
        Exit Sub
1:
        Response = MsgBox("Reference Sensor MAC missing or invalid in control file. Notify Engineering. Program will terminate", _
                          MsgBoxStyle.OkOnly, "Reference Sensor MAC Problem")
        AppExit(9)
Exit4:
    End Sub

    Public LastUsedSerialNumber95 As Int32
    Public LastUsedSerialNumber95is As Int32
    Public LastUsedSerialNumber150 As Int32
    Public LastUsedSerialNumber150is As Int32
    Public LastUsedSerialNumber50 As Int32
    Public LastUsedSerialNumber50is As Int32
    ''' <summary>
    ''' The valid range is inclusive: a counter from 2000 up to 1000000 passes.
    ''' </summary>
    Public Const LowestValidSerialNumber As Int32 = 2000
    Public Const HighestValidSerialNumber As Int32 = 1000000
    Private SRSNF As StreamReader
    ''' <summary>
    ''' Loads the six last-used serial counters from the server or the local file. Each must fall
    ''' within LowestValidSerialNumber to HighestValidSerialNumber, otherwise AppExit is called with
    ''' a code specific to that counter.
    ''' </summary>
    Public Sub ReadSerialNumbersFile()
        Dim SerialNumberFileFullPath As String
ReadSerialNumbersFileErrorTryAgain:
        Dim L As Int32
        If NoServer Then
            ' This is the same file as "c" & SnFilePathLocal.
            SerialNumberFileFullPath = "c:\M3\ProductionFilesRequired\LastUsedSerialNumbers.txt"
        Else
            SerialNumberFileFullPath = SnFilePathServer
        End If
        Try
            SRSNF = New StreamReader(SerialNumberFileFullPath)
        Catch ex As Exception
            Select Case MsgBox("Serial Number File " & SerialNumberFileFullPath & " is inaccessible. Try Again?(No terminates program)", MsgBoxStyle.YesNo, "Required File Unavailable")
                Case vbYes
                    GoTo ReadSerialNumbersFileErrorTryAgain
                Case vbNo
                    AppExit(10)
                    Exit Sub
                Case Else
            End Select
        End Try
        Try
            Dim SerialNumber As String
            While Not SRSNF.EndOfStream
                SerialNumber = SRSNF.ReadLine
                For L = 1 To Len(SerialNumber)
                    If Mid(SerialNumber, L, 1) = " " Or Mid(SerialNumber, L, 1) = vbTab Then
                        SerialNumber = Mid(SerialNumber, 1, L - 1) & Mid(SerialNumber, L + 1, Len(SerialNumber) - L)
                        L -= 1
                    End If
                Next

                ' The '=' is part of each prefix because "LastUsedSerialNumber150" alone would
                ' also match the "LastUsedSerialNumber150is=" line.
                If SerialNumber.StartsWith("LastUsedSerialNumber150=") Then
                    Dim Words() As Char = {"="c}
                    Dim Lines() As String
                    Lines = SerialNumber.Split(Words)
                    ' The conversion to Int32 is implicit. Non-numeric text throws, and the Catch
                    ' below calls AppExit(11).
                    LastUsedSerialNumber150 = Lines(1)
                End If
                If SerialNumber.StartsWith("LastUsedSerialNumber150is=") Then
                    Dim Words() As Char = {"="c}
                    Dim Lines() As String
                    Lines = SerialNumber.Split(Words)
                    LastUsedSerialNumber150is = Lines(1)
                End If

                If SerialNumber.StartsWith("LastUsedSerialNumber95=") Then
                    Dim Words() As Char = {"="c}
                    Dim Lines() As String
                    Lines = SerialNumber.Split(Words)
                    LastUsedSerialNumber95 = Lines(1)
                End If
                If SerialNumber.StartsWith("LastUsedSerialNumber95is=") Then
                    Dim Words() As Char = {"="c}
                    Dim Lines() As String
                    Lines = SerialNumber.Split(Words)
                    LastUsedSerialNumber95is = Lines(1)
                End If

                If SerialNumber.StartsWith("LastUsedSerialNumber50=") Then
                    Dim Words() As Char = {"="c}
                    Dim Lines() As String
                    Lines = SerialNumber.Split(Words)
                    LastUsedSerialNumber50 = Lines(1)
                End If
                If SerialNumber.StartsWith("LastUsedSerialNumber50is=") Then
                    Dim Words() As Char = {"="c}
                    Dim Lines() As String
                    Lines = SerialNumber.Split(Words)
                    LastUsedSerialNumber50is = Lines(1)
                End If
            End While
        Catch
            GenericErrorMessage("Notify Engineering (ReadSerialNumbersFile).")
            AppExit(11)
            Exit Sub
        End Try
        SRSNF.Dispose()


        ' A key missing from the file leaves its counter unchanged, which is 0 on the first read,
        ' so it fails this check.
        If LastUsedSerialNumber95 < LowestValidSerialNumber Or LastUsedSerialNumber95 > HighestValidSerialNumber Then
            MsgBox("Invalid 'Last Serial Number' (M-3/95: " & LastUsedSerialNumber95.ToString & ") read from disk - Notify Engineering", MsgBoxStyle.OkOnly, "Serial Number Problem")
            AppExit(12)
            Exit Sub
        End If
        If LastUsedSerialNumber95is < LowestValidSerialNumber Or LastUsedSerialNumber95is > HighestValidSerialNumber Then
            MsgBox("Invalid 'Last Serial Number' (M-3/95is: " & LastUsedSerialNumber95is.ToString & ") read from disk - Notify Engineering", MsgBoxStyle.OkOnly, "Serial Number Problem")
            AppExit(13)
            Exit Sub
        End If
        If LastUsedSerialNumber150 < LowestValidSerialNumber Or LastUsedSerialNumber150 > HighestValidSerialNumber Then
            MsgBox("Invalid 'Last Serial Number' (M-3/150: " & LastUsedSerialNumber150.ToString & ") read from disk - Notify Engineering", MsgBoxStyle.OkOnly, "Serial Number Problem")
            AppExit(15)
            Exit Sub
        End If
        If LastUsedSerialNumber150is < LowestValidSerialNumber Or LastUsedSerialNumber150is > HighestValidSerialNumber Then
            MsgBox("Invalid 'Last Serial Number' (M-3/150is: " & LastUsedSerialNumber150is.ToString & ") read from disk - Notify Engineering", MsgBoxStyle.OkOnly, "Serial Number Problem")
            AppExit(14)
            Exit Sub
        End If
        If LastUsedSerialNumber50 < LowestValidSerialNumber Or LastUsedSerialNumber50 > HighestValidSerialNumber Then
            MsgBox("Invalid 'Last Serial Number' (M-3/50: " & LastUsedSerialNumber50.ToString & ") read from disk - Notify Engineering", MsgBoxStyle.OkOnly, "Serial Number Problem")
            AppExit(16)
            Exit Sub
        End If
        If LastUsedSerialNumber50is < LowestValidSerialNumber Or LastUsedSerialNumber50is > HighestValidSerialNumber Then
            MsgBox("Invalid 'Last Serial Number' (M-3/50is: " & LastUsedSerialNumber50is.ToString & ") read from disk - Notify Engineering", MsgBoxStyle.OkOnly, "Serial Number Problem")
            AppExit(17)
            Exit Sub
        End If
    End Sub

    Private SerialNumberSW As StreamWriter

    ''' <summary>
    ''' Writes the six counters to the server file when DriveLetter is "S" or "s", otherwise to
    ''' DriveLetter &amp; SnFilePathLocal. The folder is created if needed. The first save on a day
    ''' that differs from the file's last-write date first rotates the numbered backups.
    ''' </summary>
    Public Sub SaveSerialNumbersToFile(ByVal DriveLetter As String)
        Dim FilePath As String

        ' For example, "C" gives "C:\M3\ProductionFilesRequired\LastUsedSerialNumbers.txt", and
        ' DirPath below is "C:\M3\ProductionFilesRequired".
        If UCase(DriveLetter) = "S" Then
            FilePath = SnFilePathServer
        Else
            FilePath = DriveLetter & SnFilePathLocal
        End If

        ' The folder is the text before the last "\" (Path.GetDirectoryName gives "" for a Windows path
        ' under Mono).
        Dim DirPath As String = Mid(FilePath, 1, InStrRev(FilePath, "\") - 1)
        Dim DateNow As Date
        Dim FileDate As String
TryToCreateFolder:
        Try
            If Not My.Computer.FileSystem.DirectoryExists(DirPath) Then
                My.Computer.FileSystem.CreateDirectory(DirPath)
            End If
        Catch ex As Exception
            GenericErrorMessage("Notify Engineering.")
            Select Case MsgBox("Retry accessing s/n backup path? ('No' terminates program)", MsgBoxStyle.YesNo, "Drive or Folder not Accessible")
                Case vbYes
                    GoTo TryToCreateFolder
                Case vbNo
                    AppExit(18)
                    Exit Sub
                Case Else
            End Select
        End Try

        If My.Computer.FileSystem.FileExists(FilePath) Then
            'Copying current Serial number to previous file.
            DateNow = System.IO.File.GetLastWriteTime(FilePath)
            FileDate = DateNow.ToString
            ' The date is the text before the first space of Date.ToString, so the comparison
            ' follows the current culture's date format.
            Dim Words As String() = FileDate.Split(New Char() {" "c})
            Dim CopyDate As String = Words(0)

            DateNow = Now
            FileDate = DateNow.ToString
            Words = FileDate.Split(New Char() {" "c})
            Dim PresentDate As String = Words(0)
            DateNow = Nothing

            If CopyDate <> PresentDate Then
                Dim CopyPath As String = System.IO.Path.GetDirectoryName(FilePath) & "\LastUsedSerialNumbersPrevious-"
                Dim C As Int32
                ' Shifts the backups up by one, from Previous-8 into Previous-9 down to Previous-1
                ' into Previous-2, deleting the target first. The current file then becomes
                ' Previous-1. At most nine backups exist. Failed copies, such as a missing source,
                ' are ignored.
                For C = 8 To 1 Step -1
                    If System.IO.File.Exists(CopyPath & (C + 1).ToString & ".txt") Then
                        System.IO.File.Delete(CopyPath & (C + 1).ToString & ".txt")
                    End If
                    Try
                        System.IO.File.Copy(CopyPath & C.ToString & ".txt", CopyPath & (C + 1).ToString & ".txt")
                    Catch ex As Exception
                    End Try
                Next
                Try
                    System.IO.File.Delete(CopyPath & "1.txt")
                Catch ex As Exception
                End Try
                Try
                    System.IO.File.Copy(FilePath, CopyPath & "1.txt")
                Catch ex As Exception
                End Try
            End If
        End If

SaveSerialNumbersToFileErrorAgain:
        Try
            'Delete any previous SWF stream writer object
            'set to nothing so the pointer is not pointing 
            'to anything and then we can re-create the SerialNumber StreamWriter.
            Try
                ' SerialNumberSW is Nothing on the first call and after every successful save, so
                ' Dispose throws there. The Catch only pumps messages.
                SerialNumberSW.Dispose()
            Catch ex As Exception
                Application.DoEvents()
            End Try
            ' The file is overwritten. Lines are written as "Key = value". ReadSerialNumbersFile
            ' strips the spaces before matching, so the two round-trip.
            SerialNumberSW = New StreamWriter(FilePath)
            SerialNumberSW.WriteLine("LastUsedSerialNumber150 = " & LastUsedSerialNumber150.ToString)
            SerialNumberSW.WriteLine("LastUsedSerialNumber150is = " & LastUsedSerialNumber150is.ToString)
            SerialNumberSW.WriteLine("LastUsedSerialNumber95 = " & LastUsedSerialNumber95.ToString)
            SerialNumberSW.WriteLine("LastUsedSerialNumber95is = " & LastUsedSerialNumber95is.ToString)
            SerialNumberSW.WriteLine("LastUsedSerialNumber50 = " & LastUsedSerialNumber50.ToString)
            SerialNumberSW.WriteLine("LastUsedSerialNumber50is = " & LastUsedSerialNumber50is.ToString)
            SerialNumberSW.Flush()
            SerialNumberSW.Dispose()
            SerialNumberSW = Nothing
        Catch ex As Exception
            Dim E As String = Err.Description
            ' Yes retries only the write; the folder and backup steps are not repeated.
            Select Case MsgBox("Failure saving last used serial numbers to " & FilePath & ". Retry?", MsgBoxStyle.YesNo, "Save File Problem")
                Case vbYes
                    GoTo SaveSerialNumbersToFileErrorAgain
                Case vbNo
                    MsgBox("Failure saving last used serial numbers to the C drive. Notify Engineering (SaveSerialNumbersToFile). Program will terminate", _
                           MsgBoxStyle.OkOnly, "Save Serial Number to File Problem")
                    AppExit(19)
                    Exit Sub
                Case Else
            End Select
        End Try
    End Sub


    ''' <summary>
    ''' Copies GatewayCommPort and fixed timeout values into the user settings, saves them, then
    ''' pushes the port and discovery timeout into M3Communication. It must run after
    ''' ReadControlFileLocal has set GatewayCommPort.
    ''' </summary>
    Public Sub SetUserSettings()
        'make sure that we are targeting the correct comm port
        My.Settings.CommPort = GatewayCommPort
        My.Settings.Discovery1TO = 12
        My.Settings.TimeOut = 3000
        My.Settings.MaxTries = 5
        My.Settings.Save()

        ' set the static class properties for M3Communication
        M3Communication.Port = My.Settings.CommPort
        ' Discovery1TO is multiplied by 1000, so 12 becomes 12000.
        M3Communication.Discovery1stByteTimeout = My.Settings.Discovery1TO * 1000
    End Sub


    '------------------------------------------------------------------------------------------------
    'Useful general Sub to disable a Timer object. It actually is usefule to any Object whose "Enabled"
    'property is set when it fires - ie a Timer. By its nature, a timer will stay fired unless 
    'and until disabled by the user. Using a DisableTimer sub allows a Timer to be treated as if
    'it were a TImeOut object *(as in you can test if it is enabled to determine if it Timed Out "or" it
    'ran its course normally). We can use timer, but encapsulating its disablement minimizes code needed to
    'implement the two possible TimeOut outcomes.
    Public Sub DisableTimer(ByVal X As Object, ByVal e As System.EventArgs)
        ' X is the sender of a Tick event, cast to Timer.
        Dim T As Timer
        T = X
        T.Enabled = False
    End Sub
    ''' <summary>
    ''' Each call adds another Tick handler to T. Extra handlers only repeat the disable. The
    ''' handler is attached before the timer is enabled, so the first tick already switches it off.
    ''' </summary>
    Public Sub TimeOut(ByVal T As Timer, ByVal Interval_mSec As Int32)
        AddHandler T.Tick, AddressOf DisableTimer
        T.Interval = Interval_mSec
        T.Enabled = True
    End Sub
    '------------------------------------------------------------------------------------------------

    Public LoadEnvironmentTries As Int32
    Public Const LoadEnvironmentMaxTries As Int32 = 3
    ''' <summary>
    ''' Loads the selected environment into the programmer, allowing up to LoadEnvironmentMaxTries
    ''' attempts. Each attempt starts PM3LoadEnvironment and polls the result file once a second
    ''' while tmrTimeOutPM3 stays enabled. Success returns. A failure verdict, or a timeout with no
    ''' verdict, starts the next attempt. The fourth pass shows a fatal message and ends the
    ''' program.
    ''' </summary>
    Public Sub LoadPM3Environment_WaitForResult_AnalyzeResult()
        If NoProMate Then Exit Sub
        Dim ErrString As String = ""

        LoadEnvironmentTries = 0
TryAgain:
        LoadEnvironmentTries += 1
        ' With a maximum of 3, the fourth pass through TryAgain sets LoadEnvironmentFailure and
        ' shuts down.
        If LoadEnvironmentTries > LoadEnvironmentMaxTries Then
            LoadEnvironmentFailure = True
            MouseOkOnlyMsgBox("Maximum tries at loading the MPLAB PM3 environment have failed. Notify Engineering (LoadPM3Environment_WaitForResult, see " & PM3_Environ_Path & ")." & _
                        vbCrLf & "Clicking the mouse button ends the program.", "MPLAB PM3 Environment Failure")
            EndProductionProgram()
            AppExit(20)
            Exit Sub
        End If
        ' The first attempt shows no prompt. A retry prompts the operator only when the last
        ' analysis returned error text; a plain timeout whose analysis returned "" retries
        ' silently.
        If LoadEnvironmentTries = 1 Then
        ElseIf ErrString = "" Then
        Else
            MouseOkOnlyMsgBox("Problem loading MPLAB PM3 Environment." & vbCrLf & ErrString & vbCrLf & "Click the mouse when ready to try again.", "MPLAB PM3 Environment Load Failure")
        End If

        PM3LoadEnvironment()
        While frmProduction.tmrTimeOutPM3.Enabled
            WaitMSecs(1000)
            ' A result file that holds no verdict yet sets neither flag, so the loop keeps polling
            ' until the timer ends it.
            If System.IO.File.Exists(PM3_Environ_Path) Then
                ErrString = AnalyzePM3LoadEnvironmentResult()
                If LoadEnvironmentSuccess Then
                    frmProduction.tmrTimeOutPM3.Enabled = False
                    GoTo done
                ElseIf LoadEnvironmentFailure Then
                    frmProduction.tmrTimeOutPM3.Enabled = False
                    GoTo TryAgain
                End If
            End If
        End While
        If LoadEnvironmentSuccess = False And LoadEnvironmentFailure = False Then
            GoTo TryAgain
        End If
done:
    End Sub


    ''' <summary>
    ''' Starts the environment-load timeout, writes LoadEnvironment.bat and launches it. It clears
    ''' both result flags first, so a verdict from an earlier attempt cannot leak into this one.
    ''' </summary>
    Public Sub PM3LoadEnvironment()
        Try
            LoadEnvironmentSuccess = False
            LoadEnvironmentFailure = False
            ' LoadEnvironmentTimeOutSec of 35 gives an interval of 35000 ms.
            frmProduction.tmrTimeOutPM3.Interval = LoadEnvironmentTimeOutSec * 1000
            frmProduction.tmrTimeOutPM3.Enabled = True

            Dim CommandString As String
            Dim Environment As String = SelectedPM3Environment
            Dim SW As StreamWriter = New StreamWriter("C:\M3\ProductionFilesRequired\LoadEnvironment.bat")
            SW.WriteLine("REM LoadEnvironment.bat. This is generated by and executed by the M3 Production Program")
            SW.WriteLine("title M3 Load Environment")
            ' For environment "E1" this writes "<PM3CmdFullPath>" /5 /blpE1\E1.pm3 >
            ' PM3_Environ_Path. The environment folder and file share the environment's name.
            CommandString = """" & PM3CmdFullPath & """ /5 /blp" & Environment & "\" & Environment & ".pm3" & " >" & PM3_Environ_Path
            SW.WriteLine(CommandString)
            SW.Flush()
            SW.Dispose()

            Try
                ' The old result file is removed before the launch so the polling loop cannot read
                ' a stale verdict. The loop below waits until it is really gone, or until the
                ' timeout expires, in which case the batch file is never run.
                System.IO.File.Delete(PM3_Environ_Path)
            Catch ex As Exception
            End Try
            While System.IO.File.Exists(PM3_Environ_Path)
                DoEvents()
                If Not frmProduction.tmrTimeOutPM3.Enabled Then
                    GoTo TimedOut
                End If
            End While
            Shell("C:\M3\ProductionFilesRequired\LoadEnvironment.bat", , False)

        Catch ex As Exception
            GenericErrorMessage("Notify Engineering (PM3LoadEnvironment).")
            AppExit(21)
        End Try
TimedOut:
    End Sub


    Public PFSR As StreamReader
    ''' <summary>
    ''' Reads the environment-load result through a copy, so the reader never holds the redirected
    ''' output file open. The first known line decides the verdict: success sets
    ''' LoadEnvironmentSuccess and returns "", and the two known errors set LoadEnvironmentFailure
    ''' and return advice text. No match, or any exception such as a locked file, returns "" with
    ''' neither flag set.
    ''' </summary>
    Public Function AnalyzePM3LoadEnvironmentResult() As String
        Dim ErrDescription As String = ""
        Dim L As String = ""
        Try
            Try
                ' PFSR is shared with PM3ResultFileAnalysis. It is Nothing until first use, so
                ' this Dispose can throw, which is ignored.
                PFSR.Dispose()
            Catch etry As Exception
            End Try
            Dim ResultFilePath As String = "C:\M3\ProductionFilesRequired\ProMate3ResultCopy.txt"
            If System.IO.File.Exists(ResultFilePath) Then
                System.IO.File.Delete(ResultFilePath)
            End If
            System.IO.File.Copy(PM3_Environ_Path, ResultFilePath, True)
            PFSR = New StreamReader(ResultFilePath)
            While Not PFSR.EndOfStream
                L = PFSR.ReadLine
                If L.Contains("Operation Succeeded") Then
                    LoadEnvironmentSuccess = True
                    GoTo LoadOK
                End If
                If L.Contains("Could not establish communications using USB") Then
                    LoadEnvironmentFailure = True
                    ErrDescription = "MPLAB PM3 may not be powered, or it may not have a USB connection to the computer."
                    GoTo LoadOK
                End If
                If L.Contains("Could not read environment file from PM3") Then
                    LoadEnvironmentFailure = True
                    ErrDescription = "Check that the card in the PM3 is 'All M3 & M3is Production FW files'."
                    GoTo LoadOK
                End If
            End While
        Catch ex As Exception
        End Try
LoadOK:
        Try
            PFSR.Dispose()
        Catch
        End Try
        Return ErrDescription
    End Function

    Public ProgramRadioTries As Int32
    Public Const ProgramRadioMaxTries As Int32 = 2
    Public ProgramSensorTries As Int32
    Public ProgramSensorSucceeded As Boolean
    Public Const ProgramSensorMaxTries As Int32 = 2
    Public OldUnitProgramRadio As Boolean
    Public OldUnitProgramWithProMate As Boolean
    Public Old_Unit As Boolean
    Public OldUnitSerialNumber As Long
    Public OldUnitProgrammingChoices As String = ""
    ''' <summary>
    ''' Runs the radio and sensor-firmware programming side by side and polls both until each is
    ''' done. The radio gets two attempts per part before the operator is told to replace it. The
    ''' firmware gets two attempts in total before the unit is failed. The routine ends with alert
    ''' beeps once both branches are done.
    ''' </summary>
    Public Sub ProgramPM3FWandRadio_ProcessResults()
        ProgramRadioTries = 0
        ProgramSensorTries = 0
        Dim ErrString As String = ""
        ' Both branches start as done, so a branch that is not launched, such as the radio on an
        ' old unit not chosen for radio programming, never holds up the loop.
        ProgramFirmwareDone = True
        ProgRadio.Done = True
        DoEvents()
        If frmProduction.IntrinsicallySafeFinalTest Then Exit Sub
        ' The radio is programmed for every new unit, and for an old unit only when
        ' OldUnitProgramRadio is set.
        If Not Old_Unit Or (Old_Unit And OldUnitProgramRadio) = True Then ProgramXBeeRadio()
TryAgain:
        Dim Programming_Choices As String
        ' An empty choice string programs all four memories with a full erase. An old unit
        ' programs only the memories named in OldUnitProgrammingChoices.
        If Not Old_Unit Then
            Programming_Choices = ""
        Else
            Programming_Choices = OldUnitProgrammingChoices
        End If
        Log("Program Sensor Attempt Starting -----------------------------")
        PM3ProgramSensorFirmware(Programming_Choices)

        While ProgRadio.Done = False Or ProgramFirmwareDone = False
            DoEvents()
            'Test if the Radio Programmer Function (and the associated processing that follows in this routine) is done:
            If ProgRadio.Done = False Then
                ' A disabled radio timer means the timeout has elapsed. Otherwise the result file
                ' is read again on every pass of the loop.
                If Not frmProduction.tmrTimeOutRadioProgrammer.Enabled Then
                    GoTo WasTimedOut
                Else
                    If NoProgRadio Then
                        ProgRadio.Passed = True
                    Else
                        ErrString = AnalyzeProgramXBeeRadioResult()
                    End If
                End If
GotRadioResult:
                If ProgRadio.Passed Then
                    frmProduction.tmrTimeOutRadioProgrammer.Enabled = False
                    frmProduction.PassMessage(frmProduction.Label3PF)
                    ProgRadio.Done = True
                    GoTo ProgRadioDone
                ElseIf ProgRadio.Failed Then
                    frmProduction.tmrTimeOutRadioProgrammer.Enabled = False
                    frmProduction.DoBeeps(frmProduction.NumberOfBeepsAlert)
                    ' ProgramXBeeRadio increments ProgramRadioTries. The first attempt makes it 1,
                    ' a failure retries (1 < 2) and makes it 2, and a second failure reaches the
                    ' replace-radio prompt, which resets it to 0 before programming the new radio.
                    If ProgramRadioTries < ProgramRadioMaxTries Then
                        ' Only return code 5 produces "(code 5)" in ErrString, so only that case
                        ' gets the cable instructions.
                        If ErrString.Contains("(code 5)") Then
                            MsgBox("Programming the XBee failed." & vbCrLf & ErrString & vbCrLf & "1) Unplug the cable on the XBee Programmer." & vbCrLf & _
                                   "2) Wait a few seconds and plug the cable back into the XBee Programmer." & vbCrLf & _
                                   "3) Press the reset button on the XBee Programmer." & vbCrLf & _
                                   "4) Press the Enter Key when done.", MsgBoxStyle.SystemModal, "XBee Programming Failure")
                        Else
                            MsgBox("Programming the XBee failed." & vbCrLf & ErrString & vbCrLf & "1) Remove and re-insert the XBee radio." & vbCrLf & _
                                   "2) Press the reset button on the XBee Programmer." & vbCrLf & _
                                   "3) Press the Enter Key when done.", MsgBoxStyle.SystemModal, "XBee Programming Failure")
                        End If
                        ProgramXBeeRadio()
                    Else
                        ' IgnoreKey is raised so that the Enter key confirming the message is not
                        ' taken by ProcessKey.
                        IgnoreKey = True
                        Dim Response As MsgBoxResult = MsgBox("The XBee has failed." & vbCrLf & _
                                                        ErrString & vbCrLf & "1) Unplug it and tag it as failed." & vbCrLf & _
                                                        "2) Insert a new Xbee into the XBee programmer. 3) Press the reset button on the XBee Programmer." & vbCrLf & _
                                                        "4) Press the Enter key when done.", _
                                                        MsgBoxStyle.OkOnly, "XBee programming failure")
                        If Response = vbOK Then
                            IgnoreKey = False
                            ProgramRadioTries = 0
                            Try
                                frmProduction.Show()
                            Catch

                            End Try
                            ProgramXBeeRadio()
                        End If
                        IgnoreKey = False
                    End If
                End If
                GoTo ProgRadioDone
' On timeout the file is read one last time. If it still gives no verdict, the attempt is treated
' as failed with "Timed Out" and goes through the same retry path.
WasTimedOut:
                ErrString = AnalyzeProgramXBeeRadioResult()
                If Not ProgRadio.Passed And Not ProgRadio.Failed Then
                    ErrString = "Timed Out"
                    ProgRadio.Failed = True
                    GoTo GotRadioResult
                End If
            End If
ProgRadioDone:


            'Test if the sensor firmware programmer is done.
            If Not ProgramFirmwareDone Then
                ' With NoProMate, firmware programming counts as passed immediately.
                If Not frmProduction.tmrTimeOutPM3.Enabled Then GoTo WasTimedOut2
                If NoProMate Then
                    ProgramSensorSucceeded = True
                    GotFirmwareResult = True
                Else
                    AnalyzePM3ProgramSensor()
                End If
GotFirmwareResult2:
                If ProgramSensorSucceeded Then
                    Log("Program Sensor Succeeded.")
                    frmProduction.tmrTimeOutPM3.Enabled = False
                    frmProduction.PassMessage(frmProduction.Label5PF)
                    ProgramFirmwareDone = True
                ElseIf GotFirmwareResult Then
                    frmProduction.tmrTimeOutPM3.Enabled = False
                    ' PM3ProgramSensorFirmware increments ProgramSensorTries and nothing resets it
                    ' here. One failure retries from TryAgain, and a second failure marks the unit
                    ' failed and ends the firmware branch.
                    If ProgramSensorTries < ProgramSensorMaxTries Then
                        Log("Program Sensor Failed. " & ProgramSensorTries.ToString & " Tries.")
                        frmProduction.DoBeeps(frmProduction.NumberOfBeepsAlert)
                        MsgBox("Programming the sensor firmware failed. Re-seat the programming pins. Press Enter Key when done.", MsgBoxStyle.SystemModal, "Sensor Programming Failure")
                        GoTo TryAgain
                    Else
                        frmProduction.FailMessage(frmProduction.Label5PF, "Programming the sensor failed", False)
                        frmProduction.StopBlinking2()
                        frmProduction.Label3.Visible = False
                        ProgramFirmwareDone = True
                    End If
                End If
                GoTo GotResultOrTimeOut
' A firmware timeout analyses the files once more and then forces GotFirmwareResult, so anything
' short of success is handled as a failure.
WasTimedOut2:
                Log("Program Sensor Timed Out," & ProgramFirmwareTimeOutSec.ToString & " sec.")
                AnalyzePM3ProgramSensor()
                GotFirmwareResult = True
                GoTo GotFirmwareResult2
            End If
GotResultOrTimeOut:
            frmProduction.Refresh()
            WaitMSecs(1)
            DoEvents()
        End While
        frmProduction.DoBeeps(frmProduction.NumberOfBeepsAlert)
    End Sub


    ''' <summary>
    ''' Reads the first line of the radio programmer's return-code file and sets ProgRadio.Passed or
    ''' ProgRadio.Failed from it, returning a description. A missing file or an unknown code sets
    ''' neither flag, so the caller keeps polling until its timeout.
    ''' </summary>
    Public Function AnalyzeProgramXBeeRadioResult() As String
        Dim L As String = ""
        Dim ErrString As String
        If Not System.IO.File.Exists(XbeeReturnCodePath) Then
            ErrString = XbeeReturnCodePath & " does not exist."
            GoTo Exit4
        End If
        Dim A As Int32 = 0
Read:
        Try
            Dim SR As StreamReader = New StreamReader(XbeeReturnCodePath)
            L = SR.ReadLine
            SR.Dispose()
        Catch ex As Exception
            ' Error 57 (device I/O error) is retried with waits of 2, 4, 8 and 16 seconds, 30
            ' seconds in all. Any other error, or a fifth failure, is fatal.
            If Err.Number = 57 Then
                A += 1
                If A < 5 Then
                    WaitMSecs((2 ^ A) * 1000)
                    GoTo Read
                End If
            End If
            GenericErrorMessage("Fatal error encountered. Notify Engineering (AnalyzeProgramXBeeRadioResult)." & vbCrLf & _
                                "Program will terminate.")
            AppExit(22)
            ErrString = "Fatal Error."
            GoTo Exit4
        End Try


        '2/23/2012 As of this writing, It was found that the XBee Programmer does produce a 
        'return file in the same fasion as the old 2003 programmer except that it has only 
        'one line in it. It contains the return code (0 for success). Also, the old Xbee programmer
        'created second "product" file that contained the 32 numbers of the new firmware that 
        'supposedly couldn't be read in any other way. I'm not sure if the XBee progarmmer does this
        'too, or not. If it does, there would be an additional product file to read in order to ensure
        'that it agrees with the .bts file created with X-CTU.

        'So, in any case....

        'Read 1 line of programmer results file.
        'Analyze the one line.
        '1st non-comment item on the line is a return code.

        Select Case L
            ' Only an exact match of the whole line counts. An empty file leaves L as Nothing,
            ' which falls to Case Else.
            Case "0"
                ProgRadio.Passed = True
                ErrString = "Success (code 0)."
            Case "5"
                ErrString = "Unable to open comm port (code 5)."
                ProgRadio.Failed = True
            Case "10"
                ErrString = "Unable to read XCite non AT settable params."
                ProgRadio.Failed = True
            Case "20"
                ErrString = "Invalid parameter file selected for current module."
                ProgRadio.Failed = True
            Case "30"
                ErrString = "Unable to locate firmware file."
                ProgRadio.Failed = True
            Case "40"
                ErrString = "Can not enter command mode."
                ProgRadio.Failed = True
            Case "200"
                ErrString = "Radio error code 200. Unknown problem."
                ProgRadio.Failed = True
            Case "210"
                ErrString = "Flash checksum error failed. Radio or USB connector may have been untimely unplugged."
                ProgRadio.Failed = True
            Case "230"
                ErrString = "Unable to enter AT command mode."
                ProgRadio.Failed = True
            Case "240"
                ErrString = "Unable to enter programming mode."
                ProgRadio.Failed = True
            Case "250"
                ErrString = "Incompatible module selected for programming."
                ProgRadio.Failed = True
            Case "270"
                ErrString = "Unable to open comm port (code 270)."
                ProgRadio.Failed = True
            Case Else
                'It is possible that X-CTU has a version number or other text in the first line 
                'of the return code file.
                ErrString = "Unknown result."
        End Select
Exit4:
        Return ErrString
    End Function


    ''' <summary>
    ''' Starts one radio programming attempt. It counts the try, clears the ProgRadio flags, deletes
    ''' any old return-code file, writes ProgramRadio.bat and launches it under a 60-second timeout.
    ''' The timer is enabled before Shell, so the timeout also covers the launch.
    ''' </summary>
    Public Sub ProgramXBeeRadio()
        ProgramRadioTries += 1
        ProgRadio.Done = False
        ProgRadio.Passed = False
        ProgRadio.Failed = False
        frmProduction.Label5.Visible = True
        frmProduction.Label3.Visible = True
        If NoProgRadio Then
            frmProduction.tmrTimeOutRadioProgrammer.Interval = ProgramRadioTimeOutSec * 1000
            frmProduction.tmrTimeOutRadioProgrammer.Enabled = True
            Exit Sub
        End If
        Dim DirPart As String = ""
        DirPart = System.IO.Path.GetDirectoryName(XbeeProgrammerPath) 'Returns the folder that holds the radio programmer.
        ' With the default programmer path and RadioProgrammerCommPort "COM7", this is
        ' C:\M3\ProductionFilesRequired\xctu_rtcode-COM7.txt.
        XbeeReturnCodePath = DirPart & "\xctu_rtcode-" & RadioProgrammerCommPort & ".txt" 'Returns the path that the program is supposed to generate as the results.

        Try
            ' The stale file is removed before the launch so the previous radio's return code
            ' cannot be read for this one.
            System.IO.File.Delete(XbeeReturnCodePath)
            WaitMSecs(1000)
        Catch ex As Exception
        End Try

        Try
            Dim SW As StreamWriter
            SW = New StreamWriter("C:\M3\ProductionFilesRequired\ProgramRadio.bat")
            SW.WriteLine("REM ProgramRadio.bat. This is generated by and executed by the M3 Production Program")
            SW.WriteLine("title M3 Radio Programmer")
            SW.WriteLine("cd " & System.IO.Path.GetDirectoryName(SelectedRadioFwPath))
            ' The programmer path is not quoted in the batch line, so it must not contain spaces.
            SW.WriteLine(XbeeProgrammerPath & " /F" & SelectedRadioFwPath & " /P" & RadioProgrammerCommPort & " /BS9600 /Z")
            SW.Flush()
            SW.Dispose()

            frmProduction.tmrTimeOutRadioProgrammer.Interval = ProgramRadioTimeOutSec * 1000
            frmProduction.tmrTimeOutRadioProgrammer.Enabled = True
            Shell("C:\M3\ProductionFilesRequired\ProgramRadio.bat", , False)
            DoEvents()
        Catch ex As Exception
            GenericErrorMessage("Notify Engineering (ProgramXBeeRadio). ")
            AppExit(23)
        End Try
    End Sub


    ''' <summary>
    ''' Writes PM3ProgramFirmware.bat with one command per selected memory, each redirected to its
    ''' own result file. It clears the old results, starts the 120-second timeout and runs the batch
    ''' file. Memories not selected are pre-marked as passed, so AnalyzePM3ProgramSensor only waits
    ''' for the ones actually programmed.
    ''' </summary>
    Public Sub PM3ProgramSensorFirmware(Optional ByVal ProgrammingChoices As String = "")
        '/5 - use port 5 (requires a D-port switch setting of 550) 
        '>C:\temp\test.txt - this re-directs the output from std out into a file at the give location.
        ProgramSensorTries += 1
        Dim A, B, C, D As Boolean
        ' "MP" selects D (P memory), "MI" selects C (I), "ME" selects B (E) and "MC" selects A
        ' (C). So "MPMC" programs P and C and pre-passes E and I.
        If ProgrammingChoices = "" Then
            D = True
            C = True
            B = True
            A = True
        Else
            If ProgrammingChoices.Contains("MP") Then D = True
            If ProgrammingChoices.Contains("MI") Then C = True
            If ProgrammingChoices.Contains("ME") Then B = True
            If ProgrammingChoices.Contains("MC") Then A = True
        End If
        DoEvents()
        ProgramResultP.HaveResult = False
        ProgramResultE.HaveResult = False
        ProgramResultI.HaveResult = False
        ProgramResultC.HaveResult = False
        ProgramSensorSucceeded = False
        GotFirmwareResult = False
        ProgramFirmwareDone = False
        Dim Part As String
        Try
            Dim SW As StreamWriter
            SW = New StreamWriter("C:\M3\ProductionFilesRequired\PM3ProgramFirmware.bat")
            SW.WriteLine("REM PM3ProgramFirmware.bat. This is generated by and executed by the M3 Production Program")
            SW.WriteLine("title M3 Program Firmware")
            Part = ""
            If D Then
                ' The /e option is added only when every memory is programmed. A partial reprogram
                ' writes P without it.
                If ProgrammingChoices = "" Then
                    Part = """" & PM3CmdFullPath & """" & " /5 /p18f4525 /t3.0 /v12.5 /n2.5 /x3.5 /e /mp /yp >" & PM3_P_Path
                Else
                    Part = """" & PM3CmdFullPath & """" & " /5 /p18f4525 /t3.0 /v12.5 /n2.5 /x3.5 /mp /yp >" & PM3_P_Path
                End If
                SW.WriteLine(Part)
            Else
                ProgramResultP.HaveResult = True
                ProgramResultP.Passed = True
            End If
            If B Then
                Part = """" & PM3CmdFullPath & """" & " /5 /p18f4525 /t3.0 /v12.5 /n2.5 /x3.5 /me /ye >" & PM3_E_Path
                SW.WriteLine(Part)
            Else
                ProgramResultE.HaveResult = True
                ProgramResultE.Passed = True
            End If
            If C Then
                Part = """" & PM3CmdFullPath & """" & " /5 /p18f4525 /t3.0 /v12.5 /n2.5 /x3.5 /mi /yi >" & PM3_I_Path
                SW.WriteLine(Part)
            Else
                ProgramResultI.HaveResult = True
                ProgramResultI.Passed = True
            End If
            If A Then
                Part = """" & PM3CmdFullPath & """" & " /5 /p18f4525 /t3.0 /v12.5 /n2.5 /x3.5 /mc /yc >" & PM3_C_Path
                SW.WriteLine(Part)
            Else
                ProgramResultC.HaveResult = True
                ProgramResultC.Passed = True
            End If
            SW.Flush()
            SW.Dispose()
            DoEvents()

            ' The old result files must be gone before the timer starts and the batch runs,
            ' otherwise the analysis could read the previous unit's results.
            DeleteResultsFiles()

            frmProduction.tmrTimeOutPM3.Interval = ProgramFirmwareTimeOutSec * 1000
            frmProduction.tmrTimeOutPM3.Enabled = True
            frmProduction.Label3.Visible = True
            frmProduction.Label5.Visible = True
            ' With NoProMate the batch file is written but not run (ProgramPM3FWandRadio_ProcessResults
            ' then counts the programming as passed).
            If Not NoProMate Then Shell("C:\M3\ProductionFilesRequired\PM3ProgramFirmware.bat")
            DoEvents()
        Catch ex As Exception
            GenericErrorMessage("Notify Engineering (PM3ProgramSensorFirmware).")
            AppExit(24)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the four firmware result files, then loops on each until it no longer exists,
    ''' retrying the delete and pumping messages. The loops have no time limit.
    ''' </summary>
    Private Sub DeleteResultsFiles()
        Try
            System.IO.File.Delete(PM3_P_Path)
        Catch ex As Exception
        End Try
        Try
            System.IO.File.Delete(PM3_E_Path)
        Catch ex As Exception
        End Try
        Try
            System.IO.File.Delete(PM3_I_Path)
        Catch ex As Exception
        End Try
        Try
            System.IO.File.Delete(PM3_C_Path)
        Catch ex As Exception
        End Try
        While System.IO.File.Exists(PM3_P_Path)
            DoEvents()
            Try
                System.IO.File.Delete(PM3_P_Path)
            Catch ex As Exception
            End Try
        End While
        While System.IO.File.Exists(PM3_E_Path)
            DoEvents()
            Try
                System.IO.File.Delete(PM3_E_Path)
            Catch ex As Exception
            End Try
        End While
        While System.IO.File.Exists(PM3_I_Path)
            DoEvents()
            Try
                System.IO.File.Delete(PM3_I_Path)
            Catch ex As Exception
            End Try
        End While
        While System.IO.File.Exists(PM3_C_Path)
            DoEvents()
            Try
                System.IO.File.Delete(PM3_C_Path)
            Catch ex As Exception
            End Try
        End While
    End Sub
    Public Sub AnalyzePM3ProgramSensor()
        Dim Response As String = ""
        ProgramSensorSucceeded = False
        Try

            ' A memory is analysed only until it has a verdict. An "UNKNOWN" answer leaves
            ' HaveResult False, so the next poll reads its file again.
            If Not ProgramResultP.HaveResult Then
                If System.IO.File.Exists(PM3_P_Path) Then
                    Response = PM3ResultFileAnalysis(PM3_P_Path)
                    If Response = "PASSED" Then
                        ProgramResultP.Passed = True
                        ProgramResultP.HaveResult = True
                    ElseIf Response = "FAILED" Then
                        Log(PM3_P_Path & " Failure.")
                        ProgramResultP.Passed = False
                        ProgramResultP.HaveResult = True
                    End If
                End If
            End If
            If Not ProgramResultE.HaveResult Then
                If System.IO.File.Exists(PM3_E_Path) Then
                    Response = PM3ResultFileAnalysis(PM3_E_Path)
                    If Response = "PASSED" Then
                        ProgramResultE.Passed = True
                        ProgramResultE.HaveResult = True
                    ElseIf Response = "FAILED" Then
                        Log(PM3_E_Path & " Failure.")
                        ProgramResultE.Passed = False
                        ProgramResultE.HaveResult = True
                    End If
                End If
            End If
            If Not ProgramResultI.HaveResult Then
                If System.IO.File.Exists(PM3_I_Path) Then
                    Response = PM3ResultFileAnalysis(PM3_I_Path)
                    If Response = "PASSED" Then
                        ProgramResultI.Passed = True
                        ProgramResultI.HaveResult = True
                    End If
                    If Response = "FAILED" Then
                        Log(PM3_I_Path & " Failure.")
                        ProgramResultI.Passed = False
                        ProgramResultI.HaveResult = True
                    End If
                End If
            End If
            If Not ProgramResultC.HaveResult Then
                If System.IO.File.Exists(PM3_C_Path) Then
                    Response = PM3ResultFileAnalysis(PM3_C_Path)
                    If Response = "PASSED" Then
                        ProgramResultC.Passed = True
                        ProgramResultC.HaveResult = True
                    End If
                    If Response = "FAILED" Then
                        Log(PM3_C_Path & " Failure.")
                        ProgramResultC.Passed = False
                        ProgramResultC.HaveResult = True
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(Err.Description & vbCrLf & _
                   "Notify engineering (AnalyzePM3ProgramSensor).", _
                MsgBoxStyle.SystemModal, "Program Exception")
            AppExit(25)
            Exit Sub
        End Try
        ' While any memory is still unknown, GotFirmwareResult keeps the False set by
        ' PM3ProgramSensorFirmware and the caller keeps polling.
        If ProgramResultP.HaveResult = True And ProgramResultE.HaveResult = True And ProgramResultI.HaveResult = True And ProgramResultC.HaveResult = True Then
            GotFirmwareResult = True
            If ProgramResultP.Passed And ProgramResultE.Passed And ProgramResultI.Passed And ProgramResultC.Passed Then
                ProgramSensorSucceeded = True
            Else
                ProgramSensorSucceeded = False
            End If
        End If
    End Sub


    ''' <summary>
    ''' Classifies one firmware result file as "PASSED", "FAILED" or "UNKNOWN" by reading a copy of
    ''' it. It uses the same copy file and the same PFSR as AnalyzePM3LoadEnvironmentResult, which
    ''' is why PFSR is disposed first. Every call includes two WaitMSecs(1000) pauses.
    ''' </summary>
    Friend Function PM3ResultFileAnalysis(ByVal FilePath As String) As String
        Dim P As String
        Dim Failed As Boolean
        Dim EraseSuccess, VerifySuccess As Boolean
        Dim CopyPath As String = "C:\M3\ProductionFilesRequired\ProMate3ResultCopy.txt"
        Log("-----------------------------")
        Log("PM3ResultFileAnalysis(" & FilePath & ") Routine")
        If Not System.IO.File.Exists(FilePath) Then
            PM3ResultFileAnalysis = "UNKNOWN"
            Log(FilePath & " Does not exist.")
            GoTo ExitPM3ResultFileAnalysisFunction
        End If

        Try
            PFSR.Dispose()
        Catch ex As Exception
            Log("Exception(3): " & Err.Description)
        End Try
        Try
            If System.IO.File.Exists(CopyPath) Then
                System.IO.File.Delete(CopyPath)
            End If
        Catch ex As Exception
            PM3ResultFileAnalysis = "UNKNOWN"
            Log("Exception(4): " & Err.Description)
            GoTo ExitPM3ResultFileAnalysisFunction
        End Try

        ' WaitMSecs is called once before the copy and once after it.
        WaitMSecs(1000)
        Try
            System.IO.File.Copy(FilePath, CopyPath, True)
            WaitMSecs(1000)
            Log("System.IO.File.Exists(CopyPath) = " & System.IO.File.Exists(CopyPath).ToString)
        Catch ex As Exception
            Log("Exception(1): " & Err.Description)
            PM3ResultFileAnalysis = "UNKNOWN"
            GoTo ExitPM3ResultFileAnalysisFunction
        End Try
        Try
            PFSR = New StreamReader(CopyPath)
        Catch ex As Exception
            Log("Exception(2): " & Err.Description)
            PM3ResultFileAnalysis = "UNKNOWN"
            GoTo ExitPM3ResultFileAnalysisFunction
        End Try


        ' The whole file is scanned, so the markers may appear in any order and on any lines.
        While Not PFSR.EndOfStream
            P = PFSR.ReadLine
            If P.Contains("Operation Succeeded") Then
                EraseSuccess = True
            End If
            If P.Contains("Verify Succeeded") Then
                VerifySuccess = True
            End If
            If P.Contains("Current operation is aborted") Then
                Failed = True
            End If
        End While
        PFSR.Dispose()
        ' An abort line wins even when both success lines are present. PASSED needs both
        ' "Operation Succeeded" and "Verify Succeeded". Anything else, such as a file still being
        ' written, is UNKNOWN.
        If Failed Then
            PM3ResultFileAnalysis = "FAILED"
            Log("PM3ResultFileAnalysis for " & FilePath & " = " & PM3ResultFileAnalysis)
        ElseIf EraseSuccess And VerifySuccess Then
            PM3ResultFileAnalysis = "PASSED"
            Log("PM3ResultFileAnalysis for " & FilePath & " = " & PM3ResultFileAnalysis)
        Else
            PM3ResultFileAnalysis = "UNKNOWN"
        End If
ExitPM3ResultFileAnalysisFunction:
    End Function

End Module
