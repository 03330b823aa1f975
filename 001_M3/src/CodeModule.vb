' Holds the application-wide state and helper routines for the sensor program. The global state
' includes version flags, the collections of discovered and offline sensors, and the list of
' discovered MACs. The helpers strip colons from MACs, build timestamps, wait while pumping
' messages, and run the exit path, which logs nonzero codes in the factory build. Window geometry
' is stored as comma-separated strings in My.Settings. WindowStates writes that string,
' ParseFormSettings reads it back with fallback defaults, and the two Restore routines pick the
' setting by form name and apply the bounds. AppExit uses WaitMSecs so that pending events can run
' after the production flags are raised.
Option Explicit On
Imports AcousticSensors

Module CodeModule
    Public ProductionVersion As Boolean = False
    Public CeTestVersion As Boolean = False
    Public FactoryVersion As Boolean   'Flag for when Factory version running

    Public colSelectedSensors As ListView.SelectedListViewItemCollection
    ''' <summary>
    ''' Keyed by MAC string; DisplayOnlyCheckedSensors looks up M3Sensor instances here by the MAC
    ''' text in list view column 2.
    ''' </summary>
    Public colSensors As New Collection    'Contains instance of all discovered sensors
    Public colSensorsUnavailable As New Collection  'Instances of all sensors that have gone off line...will have to re-discover 
    Public DiscoveredSensorMACs As New System.Collections.Specialized.StringCollection 'List of all discovered sensor MACs.
    Public AllMACs() As Byte

    '*******************************************************************************************
    Public Sub main()
    End Sub

    '*******************************************************************************************
    Public Function MacNoColons(ByVal MacWithColons As String) As String

        ' The loop reads two characters starting at positions 1, 4, 7, …, 22, which gives eight
        ' pairs. For example, "11:22:33:44:55:66:77:88" becomes "1122334455667788". Mid returns an
        ' empty string past the end of the input, so a shorter input gives a shorter result.
        Dim status As Integer = 0
        Dim result As String = ""

        status = 1
        Do
            result = result & Mid(MacWithColons, status, 2)
            status = status + 3
        Loop While status <= 22
        Return (result)


    End Function
    Public Sub AppExit(ByVal X As Integer)

        Dim MyFileAccess As System.IO.StreamWriter
        Dim S As String

        ' Only the factory build logs, and only for a nonzero code. A zero code goes straight to
        ' shutdown.
        If FactoryVersion = True AndAlso X <> 0 Then

            If My.Computer.FileSystem.DirectoryExists("C:\M3") = False Then
                My.Computer.FileSystem.CreateDirectory("C:\M3")
            End If

            ' The True argument opens the log in append mode, so each exit adds one line.
            MyFileAccess = New System.IO.StreamWriter("c:\M3\M3ApplicationExitsViaAppExit.txt", True)
            ' Pads to at least five characters and keeps the last four, so 7 gives "0007" and
            ' 12345 gives "2345".
            S = "0000" & X.ToString
            S = Mid((S), Len(S) - 3, 4)
            S = S & " " & Now.ToString
            MyFileAccess.WriteLine(S)
            MyFileAccess.Flush()
            MyFileAccess.Dispose()
        End If


        ' These flags are raised before the DoEvents and wait calls, so any code polling them
        ' while messages are pumped sees the request to stop.
        CodeModuleProduction.UnFreezeMousePointer = True
        CodeModuleProduction.LeaveRoutine = True
        Application.DoEvents()
        WaitMSecs(500)
        Application.DoEvents()
        ' A failure while disposing the production form is ignored so that the shutdown continues.
        Try
            frmProduction.Dispose()
        Catch ex As Exception

        End Try
        Application.Exit()
        End
    End Sub
    '*******************************************************************************************
    Public Sub GenericErrorMessage(Optional ByVal ExtraMessage As String = "")

        Dim s As String = ""
        If ExtraMessage <> "" Then
            s = ExtraMessage & vbCrLf
        End If
        ' Err.Description holds the most recent error recorded by the VB Err object, so this is
        ' only meaningful when called from an error handler.
        s = s & Err.Description
        MsgBox(s, , "Exception Encountered")


    End Sub
    '*******************************************************************
    Public Function WindowStates(ByVal F As Form) As String

        Dim S As String = ""
        Dim FormWindowState As FormWindowState = F.WindowState
        ' A minimized form is saved as Normal so that it does not come back minimized on the next
        ' start.
        If FormWindowState = Windows.Forms.FormWindowState.Minimized Then FormWindowState = Windows.Forms.FormWindowState.Normal
        ' The window state is concatenated as its enum number, which ParseFormSettings reads back
        ' with CInt. The output looks like "name,state,top,left,height,width".
        S = F.Name & "," & FormWindowState & "," & F.Top & "," & F.Left & "," & F.Height & "," & F.Width
        Return S

    End Function
    '*******************************************************************
    Public Sub RestoreWindowStates(ByVal F As Form)

        ' If the form name matches no case, Info keeps its default zero bounds and the form is
        ' sized to zero.
        Dim Info As New FormInfo
        Select Case F.Name
            Case "frmSensorListOnLine"
                Info = ParseFormSettings(My.Settings.frmSensorListOnLineState)
            Case "frmSensorListOffLine"
                Info = ParseFormSettings(My.Settings.frmSensorListOffLineState)
            Case "frmMain"
                Info = ParseFormSettings(My.Settings.frmMainState)
        End Select


        ' The parsed WindowState is not applied; the form is always restored as Normal at the
        ' saved bounds.
        F.WindowState = FormWindowState.Normal
        F.Top = Info.Top
        F.Left = Info.Left
        F.Height = Info.Height
        F.Width = Info.Width


    End Sub

    '************************************************************************************************************
    Public Function ParseFormSettings(ByVal s As String) As FormInfo

        Dim Temp As String = s
        Dim retval As New FormInfo
        ' An empty string splits into a single empty field, so the read of SArray(1) throws and
        ' the catch branch supplies the defaults.
        Dim SArray() As String = Temp.Split(","c)
        retval.FormName = ""
        retval.WindowState = FormWindowState.Normal
        retval.Top = 0
        retval.Left = 0
        retval.Height = 0
        retval.Width = 0
        retval.MAC = ""
        retval.FilePath = ""
        Try
            retval.FormName = SArray(0)
            retval.WindowState = CType(CInt(SArray(1)), FormWindowState)
            retval.Top = CInt(SArray(2))
            retval.Left = CInt(SArray(3))
            retval.Height = CInt(SArray(4))
            retval.Width = CInt(SArray(5))
            ' An optional seventh field carries a tag in its second character: "M" means a MAC and
            ' "F" means a file path. The value starts at the third character, and the first
            ' character is skipped. A seventh field shorter than two characters throws and falls
            ' to the defaults.
            If SArray.GetUpperBound(0) > 5 Then
                If SArray(6).Substring(1, 1) = "M" Then retval.MAC = SArray(6).Substring(2)
                If SArray(6).Substring(1, 1) = "F" Then retval.FilePath = SArray(6).Substring(2)
            End If
        Catch ex As Exception
            ' FormName is assigned first, so it usually survives a later parse failure and selects
            ' which set of defaults to use. Any bounds parsed before the failure are overwritten.
            If retval.FormName = "frmProgramSettings" Then
                retval.WindowState = FormWindowState.Normal
                retval.Top = 5
                retval.Left = 5
                retval.Height = 172
                retval.Width = 468
                retval.MAC = ""
                retval.FilePath = ""
            Else
                retval.WindowState = FormWindowState.Normal
                retval.Top = 5
                retval.Left = 500
                retval.Height = 1000
                retval.Width = 1500
                retval.MAC = ""
                retval.FilePath = ""
            End If
        End Try
        ' Parsing can succeed but yield a zero size, for example from a saved "0" field. That case
        ' gets the same defaults as a failed parse.
        If retval.Height = 0 Or retval.Width = 0 Then
            If retval.FormName = "frmProgramSettings" Then
                retval.WindowState = FormWindowState.Normal
                retval.Top = 5
                retval.Left = 5
                retval.Height = 172
                retval.Width = 468
                retval.MAC = ""
                retval.FilePath = ""
            Else
                retval.WindowState = FormWindowState.Normal
                retval.Top = 5
                retval.Left = 500
                retval.Height = 1000
                retval.Width = 1500
                retval.MAC = ""
                retval.FilePath = ""
            End If
        End If

        Return retval


    End Function

    '************************************************************************************************
    Public Structure FormInfo

        ''' <summary>
        ''' The fields mirror the comma-separated layout read by ParseFormSettings. MAC and FilePath
        ''' are filled only from the optional seventh field.
        ''' </summary>
        Public FormName As String
        Public WindowState As FormWindowState
        Public Top As Integer
        Public Left As Integer
        Public Height As Integer
        Public Width As Integer
        Public MAC As String
        Public FilePath As String

    End Structure
    '*******************************************************************************************
    Friend Sub DisplayOnlyCheckedSensors()

        Dim Indx As Integer
        Dim MAC As String

        For Indx = 0 To frmSensorListOnLine.lvSensorListOnLine.Items.Count - 1
            ' Column 2 holds the MAC that is used as the key into colSensors. Column 1 is the
            ' availability text.
            MAC = frmSensorListOnLine.lvSensorListOnLine.Items.Item(Indx).SubItems(2).Text
            ' Checked rows marked "NO" are unchecked instead of shown. The comparisons are
            ' case-sensitive: "NO" in upper case and "yes" in lower case.
            If frmSensorListOnLine.lvSensorListOnLine.Items.Item(Indx).Checked Then
                If frmSensorListOnLine.lvSensorListOnLine.Items.Item(Indx).SubItems(1).Text = "NO" Then
                    frmSensorListOnLine.lvSensorListOnLine.Items.Item(Indx).Checked = False
                Else
                    Try
                        ' A MAC missing from colSensors makes the lookup throw, and the error is
                        ' ignored, so that row has no effect.
                        CType(colSensors(MAC), M3Sensor).SensorForm.Visible = True
                    Catch ex As Exception

                    End Try
                End If
            ElseIf frmSensorListOnLine.lvSensorListOnLine.Items.Item(Indx).SubItems(1).Text = "yes" Then
                Try
                    CType(colSensors(MAC), M3Sensor).SensorForm.Visible = False
                Catch ex As Exception

                End Try
            End If
        Next


    End Sub
    '************************************************************************************************
    Public Function TimeString() As String

        ' Now is read once so that all six parts come from the same instant.
        Dim Temp As Date = Now
        Dim Year As Integer
        Dim YearStr As String
        Dim Month As Integer
        Dim MonStr As String
        Dim Day As Integer
        Dim DayStr As String
        Dim Hour As Integer
        Dim HourStr As String
        Dim Minute As Integer
        Dim MinStr As String
        Dim Second As Integer
        Dim SecStr As String

        Dim Retval As String

        Year = DateAndTime.Year(Temp)
        Month = DateAndTime.Month(Temp)
        Day = DateAndTime.Day(Temp)
        Hour = DateAndTime.Hour(Temp)
        Minute = DateAndTime.Minute(Temp)
        Second = DateAndTime.Second(Temp)
        YearStr = Year.ToString
        MonStr = Month.ToString
        DayStr = Day.ToString
        HourStr = Hour.ToString
        MinStr = Minute.ToString
        SecStr = Second.ToString
        ' Keeps the last two digits of a four-digit year.
        YearStr = Mid(YearStr, 3, 2)
        ' Each one-digit part gets a leading zero, so the result is always twelve digits: yy, MM,
        ' dd, HH (24-hour), mm, ss.
        If Len(MonStr) <> 2 Then MonStr = "0" & MonStr
        If Len(DayStr) <> 2 Then DayStr = "0" & DayStr
        If Len(HourStr) <> 2 Then HourStr = "0" & HourStr
        If Len(MinStr) <> 2 Then MinStr = "0" & MinStr
        If Len(SecStr) <> 2 Then SecStr = "0" & SecStr
        Retval = YearStr & MonStr & DayStr & HourStr & MinStr & SecStr

        Return (Retval)
    End Function
    '*******************************************************************************
    Public Sub WaitMSecs(ByVal milliSecs As Long)

        Dim StWaitTimer As New AcousticSensors.Stopwatch

        With StWaitTimer
            .StartTimer()

            ' Spins until the timer's ElapsedTime reaches milliSecs and pumps messages on each
            ' pass, so event handlers, including re-entrant ones, can run during the wait. If
            ' milliSecs is zero or less, the loop can exit before any DoEvents call.
            Do Until .ElapsedTime >= milliSecs
                Application.DoEvents()
            Loop

        End With
        StWaitTimer = Nothing

    End Sub
    '************************************************************************************************
    Public Sub SaveSensorFormSettings()

    End Sub

    '*******************************************************************
    Public Sub RestoreSensorFormStates(ByVal F As Form)

        Dim Info As New FormInfo
        ' Uses the same lookup as RestoreWindowStates. An unmatched name leaves zero bounds.
        Select Case F.Name
            Case "frmSensorListOnLine"
                Info = ParseFormSettings(My.Settings.frmSensorListOnLineState)
            Case "frmSensorListOffLine"
                Info = ParseFormSettings(My.Settings.frmSensorListOffLineState)
            Case "frmMain"
                Info = ParseFormSettings(My.Settings.frmMainState)
        End Select


        ' The form is always set to Normal, whatever state was saved.
        F.WindowState = FormWindowState.Normal
        F.Top = Info.Top
        F.Left = Info.Left
        F.Height = Info.Height
        F.Width = Info.Width


    End Sub
    '*******************************************************************************************
    Public Class SettingsDefaults

        Public Shared ReadOnly Property CommPort() As String
            Get
                Return "COM1"
            End Get
        End Property
        Public Shared ReadOnly Property FileNumber() As Integer
            Get
                Return 1
            End Get
        End Property

        Public Shared ReadOnly Property DebugFile() As Boolean
            Get
                Return False
            End Get
        End Property

        Public Shared ReadOnly Property Discovery1TO() As Integer
            Get
                Return 12000
            End Get
        End Property
        Public Shared ReadOnly Property DiscoverySTO() As Integer
            Get
                Return 4000
            End Get
        End Property
        Public Shared ReadOnly Property TimeOut() As Integer
            Get
                Return 8000
            End Get
        End Property
        Public Shared ReadOnly Property MaxTries() As Integer
            Get
                Return 2
            End Get
        End Property
        Public Shared ReadOnly Property HostID() As Byte
            Get
                Return 251
            End Get
        End Property
        Public Shared ReadOnly Property frmMainState() As String
            Get
                ' Holds five numbers with no form-name field in front.
                Return "2,-4,-4,808,1288"
            End Get
        End Property
        Public Shared ReadOnly Property StartUp() As String
            Get
                Return "NoDiscover"
            End Get
        End Property
        Public Shared ReadOnly Property DiscoveryTime() As Integer
            Get
                Return 16000
            End Get
        End Property

        Public Shared ReadOnly Property CommPathAndBaseFilename() As String
            Get
                Return "c:\M3 Communications"
            End Get
        End Property
        Public Shared ReadOnly Property DisableDeepSleepOnStartUp() As Boolean
            Get
                Return False
            End Get
        End Property


    End Class


End Module
