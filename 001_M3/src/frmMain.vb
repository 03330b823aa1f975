' Runs the main MDI window that finds sensors on the serial link, builds a sensor object with a
' child form for each one that answers, and reopens saved sensors from files. Reachable sensors
' are kept in colSensors and unreachable MACs in colSensorsUnavailable, both keyed by MAC string.
' A search runs SearchForSensorsExec, then SearchForSensors (communication setup, discovery,
' optional deep sleep clearing), then CreateSensorObjects, with tmrDiscoveryProgress and
' swDiscovery driving the progress bar. Handlers wired in frmMain_Load move a failing sensor to
' the unavailable list (CommErrorAction) or rebuild a reprogrammed one (ReInitSensor). Files from
' the menu or the command line open as off line sensors through InitOffLineSensor.
Imports AcousticSensors
Imports System.Drawing.Printing

Public Class frmMain


    ''' <summary>
    ''' Elapsed time read by tmrDiscoveryProgress_Tick to move the progress bar; restarted for each
    ''' MAC in CreateSensorObjects, and its discovery-phase reading is saved as DiscoveryTime.
    ''' </summary>
    Private swDiscovery As New AcousticSensors.Stopwatch
    ''' <summary>
    ''' Created anew on each CreateSensorObjects run; its elapsed time is written to
    ''' ReadSensorDataTime after each MAC.
    ''' </summary>
    Private swReadSensorData As AcousticSensors.Stopwatch

    ''' <summary>
    ''' Handler for EventSource.CommError, also called by ProcessCommErrorIfSo. The hide, mark and
    ''' remove steps share one Try, so a MAC not in colSensors still reaches the unavailable-list
    ''' step below. ErrorNumber is not read here.
    ''' </summary>
    Private Sub CommErrorAction(ByVal MAC As String, ByVal ErrorNumber As Integer)
        Try
            MsgBox("Communication with the sensor (MAC = " & MAC & _
                   ") has been lost. This sensor will now be listed as unavailable. Try ""Search for " & _
                   "Sensors"" to try to re-establish communications.", _
                   MsgBoxStyle.OkOnly, "Lost Communications")
            CType(colSensors(MAC), M3Sensor).SensorForm.Visible = False
            CType(colSensors(MAC), M3Sensor).Available = False
            colSensors.Remove(MAC)
        Catch ex As Exception
        End Try
        ' Collection keys must be unique, so the Contains check keeps a repeated error for the
        ' same MAC from throwing on Add.
        If Not colSensorsUnavailable.Contains(MAC) Then
            colSensorsUnavailable.Add(MAC, MAC)
        End If
        ' Reading the VB default form instance after Dispose gives a new instance, so Show opens a
        ' freshly built list form, not the old one.
        frmSensorListOnLine.Dispose()
        frmSensorListOnLine.Show()
    End Sub

    ''' <summary>
    ''' Returns True only for these two error numbers, after CommErrorAction has moved the sensor to
    ''' the unavailable list; any other number does nothing and returns False.
    ''' </summary>
    Private Function ProcessCommErrorIfSo(ByVal MAC As String, ByVal ErrorNumber As Integer) As Boolean
        Dim rv As Boolean = False
        If ErrorNumber = -2147215948 Or ErrorNumber = -2147215945 Then
            CommErrorAction(MAC, ErrorNumber)
            rv = True
        End If
        Return rv
    End Function

    Private Sub frmMain_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Set first, before any exit path, so the shared communication object is flagged as
        ' closing.
        M3Communication.AbortComm = True

        ' UCase makes the assembly-name test case-insensitive; AppExit(0) runs only for a
        ' non-production assembly closed by the user, and other close reasons fall through.
        If UCase(My.Application.Info.AssemblyName) <> "M3-PRODUCTION" Then
            Select Case e.CloseReason.ToString
                Case "UserClosing"
                    AppExit(0)
                Case Else
            End Select
        End If


        Dim st As String = My.Application.Info.StackTrace
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim frmM3 As Form
        Dim colSensorSettingsToSave As Collection
        Dim colChildren As Collection
        Dim ch As String

        Try
            ' Window state is stored only when Normal or Maximized, so closing while minimized
            ' keeps the last stored layout.
            If Me.WindowState = FormWindowState.Normal Then
                My.Settings.frmMainState = WindowStates(Me)
            End If
            If Me.WindowState = FormWindowState.Maximized Then
                My.Settings.frmMainState = WindowStates(Me)
            End If
        Catch ex As Exception
        End Try

        colSensorSettingsToSave = New Collection
        colChildren = New Collection

        ' Each sensor child becomes a comma string of name, state number, top, left, height and
        ' width, e.g. "frmM3Sensor,2,0,0,400,600" for a maximized form; other children add only
        ' their name.
        For Each frmM3 In Me.MdiChildren
            If frmM3.Name = "frmM3Sensor" Then
                Try
                    ch = frmM3.Name & "," & _
                            CInt(frmM3.WindowState).ToString & "," & _
                            frmM3.Top.ToString & "," & _
                            frmM3.Left.ToString & "," & _
                            frmM3.Height.ToString & "," & _
                            frmM3.Width.ToString
                    colSensorSettingsToSave.Add(ch)
                Catch ex As Exception
                End Try
            Else
                Try
                    colChildren.Add(frmM3.Name)
                Catch ex As Exception
                End Try
            End If
        Next
        Try
            ' Save failures are swallowed so the form can still close.
            My.Settings.Save()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Handler for EventSource.ReProgrammedSensor. The MAC is removed from both collections first,
    ''' with errors ignored when absent, so the later Add under the same key cannot collide.
    ''' </summary>
    Private Sub ReInitSensor(ByVal MAC As String)
        ' Construction is attempted up to mxwtms + 1 = 3 times. If all attempts fail, NewSensor
        ' stays Nothing and the MAC is listed as unavailable.
        Dim wtms As Integer = 0
        Dim mxwtms As Integer = 2
        Dim NewSensor As M3Sensor

        ' Lets pending UI messages run before the blocking sensor construction.
        System.Windows.Forms.Application.DoEvents()
        Try
            colSensors.Remove(MAC)
        Catch ex As Exception
        End Try
        Try
            colSensorsUnavailable.Remove(MAC)
        Catch ex As Exception
        End Try

        Do
            Try
                NewSensor = New M3Sensor(MAC, My.Settings.HostID, "")
                System.Windows.Forms.Application.DoEvents()
            Catch ex As Exception
                NewSensor = Nothing
                wtms += 1
                ' Continue Do retries after a failure; Exit Do is reached after a success or after
                ' the third failed attempt, when wtms is 3.
                If wtms <= mxwtms Then Continue Do
            End Try
            Exit Do
        Loop


        ' Or and OrElse have equal precedence and bind left to right, so Available is read only
        ' when NewSensor is not Nothing.
        If NewSensor Is Nothing OrElse Not NewSensor.Available Or wtms > mxwtms Then
            'Sensor can not be contacted, so add it to the unavailable sensor collection
            colSensorsUnavailable.Add(MAC, MAC, , )
            NewSensor = Nothing
        Else
            'Sensor is available
            IsMdiContainer = True
            ' Makes the sensor's form a child of this MDI window, which is why IsMdiContainer is
            ' set first.
            CType(NewSensor.SensorForm, Form).MdiParent = Me
            colSensors.Add(NewSensor, MAC, , )
            If My.Settings.DisableDeepSleepOnStartUp Then
                Try
                    Dim errs As Integer = NewSensor.Errors
                    ' Masking with 254 clears bit 0 and also drops every bit above 7, e.g. errs =
                    ' 5 gives 4 and errs = 261 also gives 4; the write happens only when bit 0 is
                    ' set.
                    If (errs And 1) = 1 Then
                        NewSensor.Errors = errs And 254
                    End If
                    NewSensor.DeepSleepTimer = 0
                Catch ex As Exception
                    ' A communication failure on these writes goes through ProcessCommErrorIfSo,
                    ' which may move the new sensor to the unavailable list.
                    ProcessCommErrorIfSo(NewSensor.MACstring, Err.Number)
                End Try
            End If
            frmSensorListOnLine.InitSensorOnLineList()
        End If
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Communication settings are copied into M3Communication before any search can run;
        ' Discovery1TO is multiplied by 1000, e.g. a stored 3 becomes 3000.
        M3Communication.Port = My.Settings.CommPort
        M3Communication.Discovery1stByteTimeout = My.Settings.Discovery1TO * 1000
        M3Communication.TimeOut = My.Settings.TimeOut
        M3Communication.MaxTries = My.Settings.MaxTries
        M3Communication.CommTimerInterval = My.Settings.CommTimerInterval

        If FactoryVersion Then
            Me.ToolStripMenuItemFactory.Visible = True
        Else
            Me.ToolStripMenuItemFactory.Visible = False
        End If

        System.Windows.Forms.Application.DoEvents()
        Me.SearchAgainForAllSensorsToolStripMenuItem.Visible = False
        Me.SearchForUnavailableSensorsOnlyToolStripMenuItem.Visible = False

        ' When monitoring, the log is opened and its first line is its own path; an open failure
        ' is ignored, and every later log write has its own Try.
        If M3Communication.MonitorComm Then
            Try
                M3Communication.M3CommSW = New System.IO.StreamWriter(M3Communication.CommLogFilePath)
                M3Communication.M3CommSW.WriteLine(M3Communication.CommLogFilePath)
                M3Communication.M3CommSW.Flush()
            Catch ex As Exception
            End Try
        End If


        ' Handlers are attached once here; their signatures must match the EventSource events,
        ' (MAC, error number) for CommError and (MAC) for the other two.
        AddHandler EventSource.CommError, AddressOf CommErrorAction
        AddHandler EventSource.ReProgrammedSensor, AddressOf ReInitSensor
        AddHandler EventSource.FormDeselected, AddressOf FormDeselected
        IsMdiContainer = True


        ' Each settings StringCollection that is Nothing is created and saved, so later Clear, Add
        ' and assignment calls need no null checks; a new OpenNonSensorChildForms starts with only
        ' the sensor list form.
        If My.Settings.OpenNonSensorChildForms Is Nothing Then
            My.Settings.OpenNonSensorChildForms = New System.Collections.Specialized.StringCollection
            My.Settings.OpenNonSensorChildForms.Add("frmSensorListOnLine")
            My.Settings.Save()
        End If
        If My.Settings.OnLineMACs Is Nothing Then
            My.Settings.OnLineMACs = New System.Collections.Specialized.StringCollection
            My.Settings.Save()
        End If
        If My.Settings.OffLineFilePaths Is Nothing Then
            My.Settings.OffLineFilePaths = New System.Collections.Specialized.StringCollection
            My.Settings.Save()
        End If
        If My.Settings.DisplayedOnLineMACs Is Nothing Then
            My.Settings.DisplayedOnLineMACs = New System.Collections.Specialized.StringCollection
            My.Settings.Save()
        End If
        If My.Settings.DisplayedOffLineFilePaths Is Nothing Then
            My.Settings.DisplayedOffLineFilePaths = New System.Collections.Specialized.StringCollection
            My.Settings.Save()
        End If
        Me.WindowState = FormWindowState.Maximized

        Me.SensorListOffLineToolStripMenuItem.Visible = False 'not implemented yet!

        ' Lets the Window menu list the open MDI children.
        Me.MenuStrip1.MdiWindowListItem = Me.WindowToolStripMenuItem

        M3Communication.CommTimerInterval = My.Settings.CommTimerInterval
        If FactoryVersion Then
            Me.Text = Me.Text & " - Factory Version"
        End If

        Me.lblSearchingForSensors.Visible = False
        Me.pbDiscovery.Visible = False

        ' Command-line files are opened after the startup search, so the search's hiding and
        ' disposing of child forms does not touch them.
        If My.Settings.DiscoverOnStartUp Then SearchForSensorsExec()

        ProcessCommandLineOptions()
    End Sub

    ''' <summary>
    ''' Arguments are indexed from 0 while the loop runs from 1 to Count, hence cnt - 1; with two
    ''' arguments, indexes 0 and 1 are checked. Paths that are not existing files are skipped
    ''' without a message.
    ''' </summary>
    Public Sub ProcessCommandLineOptions()
        Dim cnt As Integer
        Dim oldcnt As Integer

        oldcnt = 1
        For cnt = oldcnt To My.Application.CommandLineArgs.Count
            With My.Computer.FileSystem
                If .FileExists(My.Application.CommandLineArgs(cnt - 1)) Then
                    InitOffLineSensor(My.Application.CommandLineArgs(cnt - 1))
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Handler for EventSource.FormDeselected; unchecks the MAC's entry in the sensor list.
    ''' </summary>
    Private Sub FormDeselected(ByVal MAC As String)
        frmSensorListOnLine.UnCheckSensor(MAC)
    End Sub

    ''' <summary>
    ''' Executes the code that searches for M3 sensors
    ''' </summary>
    ''' <param name="Unavailable">
    ''' Boolean value, if True, searches for unavailable sensors only
    ''' </param>
    Friend Sub SearchForSensorsExec(Optional ByVal Unavailable As Boolean = False)
        Dim frm As Form
        Dim msg As String
        Dim colSensorOffLine As Collection
        Dim lft, tp As Integer

        ' Before searching, every sensor child form is hidden; off line ones are kept to show
        ' again, and on line ones are disposed on a full search but only hidden on an
        ' unavailable-only search.
        colSensorOffLine = New Collection
        For Each frm In Me.MdiChildren
            If TypeOf frm Is frmM3Sensor Then
                If CType(frm, frmM3Sensor).Sensor.OffLine Then
                    colSensorOffLine.Add(frm)
                End If
                frm.Visible = False
                If Not Unavailable AndAlso Not CType(frm, frmM3Sensor).Sensor.OffLine Then frm.Dispose()
            End If
        Next

' On an exception the user chooses: Yes reruns SearchForSensors from the top, No clears
' DiscoveredSensorMACs and colSensors and turns the menu items back on.
TryAgain:
        Try
            SearchForSensors(Unavailable)
        Catch ex As Exception
            tmrDiscoveryProgress.Enabled = False
            msg = Err.Description & vbNewLine & vbNewLine & "There was a problem finding sensors." & vbNewLine & "Try Again?"

            Select Case MsgBox(msg, MsgBoxStyle.YesNo, "No Sensors Found")
                Case MsgBoxResult.Yes
                    GoTo TryAgain
                Case MsgBoxResult.No
                    Dim sens As M3Sensor
                    If DiscoveredSensorMACs IsNot Nothing Then
                        DiscoveredSensorMACs = Nothing
                    End If
                    If colSensors.Count > 0 Then
                        For Each sens In colSensors
                            sens = Nothing
                        Next
                    End If
                    colSensors.Clear()
                    Me.SearchForSensorsToolStripMenuItem.Enabled = True
                    Me.AutoSendMonitorToolStripMenuItem.Enabled = True
            End Select
        End Try
        ' Reached after success or a No answer; hides the progress UI, stops the timer and stops
        ' swDiscovery.
        frmM3SensorSettings.ClearDeepSleepTimerOnDiscover = My.Settings.DisableDeepSleepOnStartUp
        Me.lblSearchingForSensors.Visible = False
        Me.pbDiscovery.Visible = False
        Me.tmrDiscoveryProgress.Enabled = False
        swDiscovery.StopTimer()

        ' OnLineMACs is cleared when discovery produced nothing, otherwise it is set to the
        ' discovered collection, then saved.
        If DiscoveredSensorMACs Is Nothing Then
            My.Settings.OnLineMACs.Clear()
        Else
            My.Settings.OnLineMACs = DiscoveredSensorMACs
        End If
        My.Settings.Save()

        ' Top and Left are read before Visible = True and written back after, so showing the off
        ' line form again keeps its place.
        For Each frm In colSensorOffLine
            With CType(frm, frmM3Sensor)
                tp = .Top
                lft = .Left
                .Visible = True
                .Top = tp
                .Left = lft
            End With
        Next

        frmSensorListOnLine.Show()

        If M3Communication.MonitorComm Then
            Try
                M3Communication.M3CommSW.WriteLine(vbNewLine & vbNewLine & Date.Now.ToString & " Updated sensor list shown.")
                M3Communication.M3CommSW.Flush()
            Catch ex As Exception
            End Try
        End If

        ' Matches the menu check mark to the list form just shown.
        Me.SensorListOnLineToolStripMenuItem.Checked = True

        ' Search-again items depend on colSensorsUnavailable, which the search has just rebuilt.
        SearchMenuVisibility()

        'Adds the sensor MAC addresses to the factory MAC list
        Dim mac As String
        If FactoryVersion Then
            Try
                frmFactory.lstMacs.Items.Clear()
                ' If DiscoveredSensorMACs is Nothing, only the unavailable MACs are listed.
                If DiscoveredSensorMACs IsNot Nothing Then
                    For Each mac In DiscoveredSensorMACs
                        frmFactory.lstMacs.Items.Add(mac)
                    Next
                End If

                For Each mac In colSensorsUnavailable
                    frmFactory.lstMacs.Items.Add(mac)
                Next

            Catch ex As Exception
            End Try
        End If


    End Sub

    ''' <summary>
    ''' The two search-again items show only when at least one MAC is unavailable; e.g. one
    ''' unavailable MAC shows both.
    ''' </summary>
    Friend Sub SearchMenuVisibility()
        If colSensorsUnavailable.Count = 0 Then
            SearchAgainForAllSensorsToolStripMenuItem.Visible = False
            SearchForUnavailableSensorsOnlyToolStripMenuItem.Visible = False
        Else
            SearchAgainForAllSensorsToolStripMenuItem.Visible = True
            SearchForUnavailableSensorsOnlyToolStripMenuItem.Visible = True
        End If
    End Sub

    Friend Sub SearchForSensors(Optional ByVal Unavailable As Boolean = False)
        Dim failuremsg As String

        If CeTestVersion Then
            frmCeTest.Message("Attempting communication with sensor, please wait (10 - 25 sec. typ.)")
        End If

        ' Disposing the list form now makes the next Show build a new one after the search.
        Try : frmSensorListOnLine.Dispose() : Catch ex As Exception : End Try


        ' A full search clears both collections; an unavailable-only search keeps them so
        ' CreateSensorObjects can walk colSensorsUnavailable.
        If Not Unavailable Then
            Try
                colSensors.Clear()
            Catch ex As Exception
            End Try
            Try
                colSensorsUnavailable.Clear()
            Catch ex As Exception
            End Try
        End If

        Me.AutoSendMonitorToolStripMenuItem.Enabled = False
        ' Both menu items stay off until the SensorDiscoveryFailure label, which is reached by
        ' normal fall-through and by the GoTo on failure.
        Me.SearchForSensorsToolStripMenuItem.Enabled = False
        M3Communication.Port = My.Settings.CommPort
        M3Communication.Discovery1stByteTimeout = My.Settings.Discovery1TO * 1000
        M3Communication.TimeOut = My.Settings.TimeOut
        M3Communication.MaxTries = My.Settings.MaxTries
        Try
            ' The previous discovery duration sets the bar's length; if the stored value is
            ' rejected, 25000 is used, and the tick handler wraps the bar with Mod.
            pbDiscovery.Maximum = My.Settings.DiscoveryTime
        Catch ex As Exception
            pbDiscovery.Maximum = 25000
        End Try
        Try
            lblSearchingForSensors.Text = "Searching for Sensors on " & M3Communication.Port & ":"
        Catch ex As Exception
            failuremsg = Err.Description
            lblSearchingForSensors.Text = "Searching for Sensors"
        End Try
        pbDiscovery.Value = pbDiscovery.Minimum
        pbDiscovery.Visible = True

        Try
            ' Centers the label over the bar with integer division, e.g. bar left 10, bar width
            ' 400, label width 200 gives 10 + 100 = 110.
            lblSearchingForSensors.Left = pbDiscovery.Left + (pbDiscovery.Width - lblSearchingForSensors.Width) \ 2
        Catch ex As Exception
            lblSearchingForSensors.Left = pbDiscovery.Left
        End Try
        lblSearchingForSensors.Visible = True

        Me.tmrDiscoveryProgress.Interval = 250
        Me.tmrDiscoveryProgress.Enabled = True

        'Start sensor discovery process
        swDiscovery.StartTimer()

        If Not Unavailable Then
            Try
                ' Only a full search runs discovery; an unavailable-only search keeps the previous
                ' DiscoveredSensorMACs. On failure, the deep sleep and creation steps are skipped.
                DiscoveredSensorMACs = M3Communication.MacStringCollection(True)

            Catch ex As Exception   '     Discover sensors from message routine
                pbDiscovery.Visible = False
                tmrDiscoveryProgress.Enabled = False
                GenericErrorMessage("")
                GoTo SensorDiscoveryFailure
            End Try
        End If

        If CeTestVersion Then
            If DiscoveredSensorMACs.Count = 1 Then
                frmCeTest.Message("Reading Sensor Data, please wait (15-20 sec. typ.)")
            End If

        End If

        ' Stored only after a full discovery; the next search uses it as the progress bar maximum.
        If Not Unavailable Then My.Settings.DiscoveryTime = swDiscovery.ElapsedTime

        ' When enabled, two messages are sent to each discovered MAC without waiting for replies,
        ' skipping the reference sensor in the production version; send errors are ignored.
        If My.Settings.DisableDeepSleepOnStartUp Then
            'clear deep sleep timer to keep awake for rest of program.
            Dim ClearErrorsCmd As Byte() = {9, 25, 65, 0, 1, 0}
            Dim WriteDeepSleepTimer As Byte() = {10, 25, 4, 0, 2, 0, 0}
            Dim x As Integer
            Dim mac As String
            Dim SensorMAC(7) As Byte

            x = 0
            Do
                For Each mac In DiscoveredSensorMACs
                    If ProductionVersion Then
                        If mac = ReferenceSensorMAC Then Continue For
                    End If

                    SensorMAC = M3Sensor.strMACtoByteArray(mac)
                    Try
                        M3Communication.SendMessageAndDontGetResponse(SensorMAC, 1, 251, ClearErrorsCmd, "frmMain.SearchForSensors.1")
                    Catch ex As Exception
                    End Try
                    Try
                        M3Communication.SendMessageAndDontGetResponse(SensorMAC, 1, 251, WriteDeepSleepTimer, "frmMain.SearchForSensors.2")
                    Catch ex As Exception
                    End Try
                Next
                ' The pass runs twice: x = 1 waits 2100 ms and repeats, x = 2 exits, so there is
                ' no wait after the second pass.
                x += 1
                If x > 1 Then
                    Exit Do
                Else
                    WaitMSecs(2100)
                End If
            Loop
            Dim wt As Integer = My.Settings.WaitAfterDeepSleepDisable
            If M3Communication.MonitorComm Then
                Try
                    M3Communication.M3CommSW.WriteLine(vbNewLine & vbNewLine & Date.Now.ToString & " Start " & wt.ToString & " mSec Wait after Clearing Deep Sleep Timer(s)")
                    M3Communication.M3CommSW.Flush()
                Catch ex As Exception
                End Try
            End If
            ' A further wait of WaitAfterDeepSleepDisable ms follows both passes, logged first
            ' when monitoring.
            WaitMSecs(wt)

        End If

        ' In the CE test version sensor objects are built only when exactly one MAC was
        ' discovered; otherwise always.
        If Not CeTestVersion OrElse DiscoveredSensorMACs.Count = 1 Then
            CreateSensorObjects(Unavailable)
        End If

SensorDiscoveryFailure:
        Me.SearchForSensorsToolStripMenuItem.Enabled = True
        Me.AutoSendMonitorToolStripMenuItem.Enabled = True
    End Sub

    ''' <summary>
    ''' For an unavailable-only search the list is copied out of colSensorsUnavailable, because the
    ''' loop removes MACs from that collection while walking the list. MaxTries is forced to 1
    ''' during that run and restored at the end; the empty-list exit happens before the change, so
    ''' it needs no restore.
    ''' </summary>
    Private Sub CreateSensorObjects(Optional ByVal Unavailable As Boolean = False)
        Dim lst As System.Collections.Specialized.StringCollection
        Dim mac As String
        Dim msg As String
        Dim newsensor As M3Sensor
        Dim SensorCount As Integer
        Dim oldmaxtries As Integer

        If Unavailable Then
            lst = ConvertToStringCollection(colSensorsUnavailable)
            If lst.Count = 0 Then Exit Sub
            oldmaxtries = M3Communication.MaxTries
            M3Communication.MaxTries = 1
        Else
            lst = DiscoveredSensorMACs
            Try
                ' A full run rebuilds colSensors from DiscoveredSensorMACs and stops early if
                ' there are none.
                colSensors.Clear()
            Catch ex As Exception
                System.Windows.Forms.Application.DoEvents()
            End Try
            If DiscoveredSensorMACs Is Nothing Then
                Exit Sub
            ElseIf DiscoveredSensorMACs.Count = 0 Then
                Exit Sub
            End If
        End If
        IsMdiContainer = True

        swReadSensorData = New AcousticSensors.Stopwatch

        ' For each MAC the bar is reset to a 6500 maximum and both stopwatches restart.
        ' SensorCount counts only MACs not skipped while lst.Count includes skipped ones, so with
        ' a reference sensor first in a list of 4 the label shows "(1 of 4)" for the second MAC.
        For Each mac In lst
            If Not (ProductionVersion AndAlso mac = ReferenceSensorMAC) Then
                tmrDiscoveryProgress.Enabled = False
                pbDiscovery.Value = pbDiscovery.Minimum
                pbDiscovery.Maximum = 6500
                pbDiscovery.Refresh()
                swDiscovery.StartTimer()
                swReadSensorData.StartTimer()
                tmrDiscoveryProgress.Enabled = True

                SensorCount += 1
                lblSearchingForSensors.Text = "Reading Data from Sensor (" & SensorCount.ToString & " of " & lst.Count.ToString & ") " & mac
                Try
                    lblSearchingForSensors.Left = pbDiscovery.Left + (pbDiscovery.Width - lblSearchingForSensors.Width) \ 2
                Catch ex As Exception
                    lblSearchingForSensors.Left = pbDiscovery.Left
                End Try
                lblSearchingForSensors.Visible = True

                ' On a full search a failed construction lists the MAC as unavailable; on an
                ' unavailable-only search it is already listed there.
                Try
                    newsensor = New M3Sensor(mac, My.Settings.HostID, "")
                    System.Windows.Forms.Application.DoEvents()
                Catch ex As Exception
                    msg = Err.Description
                    newsensor = Nothing
                    If Not Unavailable Then
                        colSensorsUnavailable.Add(mac, mac, , )
                    End If
                End Try

                If Not newsensor Is Nothing Then
                    If Not newsensor.Available Then
                        If Not Unavailable Then
                            colSensorsUnavailable.Add(mac, mac, , )
                        End If
                        newsensor = Nothing
                    Else 'Sensor is available
                        ' A sensor found on an unavailable-only search leaves the unavailable list
                        ' before it joins colSensors.
                        If Unavailable Then
                            colSensorsUnavailable.Remove(mac)
                        End If
                        CType(newsensor.SensorForm, Form).MdiParent = Me
                        colSensors.Add(newsensor, mac, , )
                        If Not newsensor.FirmwareExists Then
                        End If
                    End If
                End If
            End If
            ' Written after every MAC, skipped ones included; saved once after the loop.
            My.Settings.ReadSensorDataTime = swReadSensorData.ElapsedTime
        Next
        My.Settings.Save()
SensorDiscoveryFailure:
        ' Restores the MaxTries saved before the unavailable-only run.
        If Unavailable Then
            M3Communication.MaxTries = oldmaxtries
        End If
    End Sub

    ''' <summary>
    ''' Copies each item, in the Collection's order, into a new StringCollection; every item must be
    ''' a String, and an empty input gives an empty result.
    ''' </summary>
    Private Function ConvertToStringCollection(ByVal colInput As Collection) As System.Collections.Specialized.StringCollection
        Dim str As String
        Dim sc As New System.Collections.Specialized.StringCollection

        For Each str In colInput
            sc.Add(str)
        Next
        Return sc
    End Function

    ''' <summary>
    ''' Unchecks every list row whose third column (SubItems index 2) equals the MAC; any error,
    ''' such as a row with fewer columns, stops the loop silently.
    ''' </summary>
    Private Sub SensorFormDeselectingHandler(ByVal M As String)
        Dim i As Integer
        Dim MACinListview As String
        Try
            For i = 0 To frmSensorListOnLine.lvSensorListOnLine.Items.Count - 1
                MACinListview = frmSensorListOnLine.lvSensorListOnLine.Items(i).SubItems.Item(2).Text
                If M = MACinListview Then
                    frmSensorListOnLine.lvSensorListOnLine.Items(i).Checked = False
                End If
            Next

        Catch ex As Exception

        End Try
    End Sub

    Private Sub CascadeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CascadeToolStripMenuItem.Click
        LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub TileHorizontalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TileHorizontalToolStripMenuItem.Click
        LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub TileVerticalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TileVerticalToolStripMenuItem.Click
        LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub ArrangeIconsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ArrangeIconsToolStripMenuItem.Click
        LayoutMdi(MdiLayout.ArrangeIcons)
    End Sub

    Private Sub ExitToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem1.Click
        Dim fc As Form
        For Each fc In Me.MdiChildren
            fc = Nothing
        Next
        ' Close runs FormClosing and FormClosed before Dispose.
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub tmrDiscoveryProgress_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrDiscoveryProgress.Tick
        Try
            ' The bar wraps instead of overflowing, e.g. elapsed 30000 with a maximum of 25000
            ' shows 5000; a rejected value is ignored.
            pbDiscovery.Value = CInt(swDiscovery.ElapsedTime) Mod pbDiscovery.Maximum
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SensorListonlineToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SensorListOnLineToolStripMenuItem.Click
        ' Flips the check mark first, then shows or closes the list to match it.
        Me.SensorListOnLineToolStripMenuItem.Checked = Not Me.SensorListOnLineToolStripMenuItem.Checked
        If Me.SensorListOnLineToolStripMenuItem.Checked Then
            frmSensorListOnLine.Show()
        Else
            frmSensorListOnLine.Close()
        End If
    End Sub


    Private Sub ProgramSettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProgramSettingsToolStripMenuItem.Click

        frmProgramSettings.ShowDialog()

    End Sub

    Private Sub SearchForSensorsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchForSensorsToolStripMenuItem.Click
        SearchForSensorsExec()
    End Sub

    Private Sub SearchAgainForAllSensorsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchAgainForAllSensorsToolStripMenuItem.Click
        SearchForSensorsExec()
    End Sub

    Private Sub SearchForUnavailableSensorsOnlyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchForUnavailableSensorsOnlyToolStripMenuItem.Click
        If M3Communication.MonitorComm Then
            Try
                M3Communication.M3CommSW.WriteLine(vbNewLine & vbNewLine & Date.Now.ToString & " SearchForUnavailableSensorsOnly click.")
                M3Communication.M3CommSW.Flush()
            Catch ex As Exception
            End Try
        End If
        ' True selects the unavailable-only search.
        SearchForSensorsExec(True)
    End Sub

    ''' <summary>
    ''' Shows the version from Application.ProductVersion.
    ''' </summary>
    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        Dim msg As String
        msg = "Version " & Application.ProductVersion & vbNewLine & "Copyright (c) 2009-2012 Syrifen Products Corporation"
        MsgBox(msg, MsgBoxStyle.OkOnly, "Syrifen Products Corp. M3 Sensor Program")
    End Sub

    Private Sub AutoSendMonitorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoSendMonitorToolStripMenuItem.Click
        frmMonitorAutoSend.ShowDialog()
    End Sub

    Private Sub ToolStripMenuItemFactory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemFactory.Click
        frmFactory.Show()
    End Sub

    Private Sub RecallSensorFromFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RecallSensorFromFIleToolStripMenuItem.Click
        Dim OpenFileDialog1 As New OpenFileDialog()
        Dim st As String

        OpenFileDialog1.InitialDirectory = My.Settings.RecallSensorInitialDirectory
        OpenFileDialog1.Filter = "M3 Sensor files (*.M3)|*.M3|All files (*.*)|*.*"
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.RestoreDirectory = True
        OpenFileDialog1.Multiselect = True

        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' FileName is the first selected file, so its folder becomes the next starting
            ' directory; then every selected file is opened.
            My.Settings.RecallSensorInitialDirectory = IO.Path.GetDirectoryName(OpenFileDialog1.FileName)
            My.Settings.Save()
            For Each st In OpenFileDialog1.FileNames
                InitOffLineSensor(st)
            Next
        End If

    End Sub

    ''' <summary>
    ''' An empty MAC with a file path makes M3Sensor load from the file; on failure the error is
    ''' shown and nothing is added. Controls that would talk to a sensor are disabled and show the
    ''' saved values.
    ''' </summary>
    Private Sub InitOffLineSensor(ByVal FilePath As String)

        Dim newsensor As M3Sensor
        Dim msg As String

        Try
            newsensor = New M3Sensor("", My.Settings.HostID, FilePath)
        Catch ex As Exception
            msg = Err.Description
            newsensor = Nothing
            MsgBox(Err.Description, MsgBoxStyle.OkOnly, "Unable to Recall Sensor")
            Exit Sub
        End Try

        CType(newsensor.SensorForm, Form).MdiParent = Me
        newsensor.SensorForm.Show()
        newsensor.SensorForm.Text = newsensor.Model & " Sensor [Off Line]   " & Trim(newsensor.UserDescription) & "    MAC: " & newsensor.MACstring & "    File: " & FilePath & "  Saved: " & newsensor.DateAndTimeOfSave
        newsensor.SensorForm.cboGain.Enabled = False
        newsensor.SensorForm.cboGain.SelectedIndex = newsensor.WaveformLastGain
        newsensor.SensorForm.cboWaveformCycles.Enabled = False
        newsensor.SensorForm.cboWaveformCycles.SelectedItem = newsensor.WaveformLastCycles.ToString
        ' Saved temperature reading converted by DegC and shown with one decimal, e.g. 21.26 shows
        ' as "21.3".
        newsensor.SensorForm.lblTemperatureWF.Text = Format(M3Sensor.DegC(newsensor.WaveformTemperatureA2D), "##.#")
        ' The waveform chart and its export button are used only when waveform data was saved with
        ' the file.
        If newsensor.WaveformData Is Nothing Then
            newsensor.SensorForm.AdjustFormForOfflineUnit(0, 2, 1, 0, 1)
            newsensor.SensorForm.btnWaveformToFile.Enabled = False
        Else
            newsensor.SensorForm.AdjustFormForOfflineUnit(0, 1, 1, 2, 1)
            newsensor.SensorForm.RefreshWaveformChart(False)
            newsensor.SensorForm.btnWaveformToFile.Enabled = True
        End If

        Dim data As Byte()
        Dim i As Integer
        Dim j As Integer

        ' StatusData2D holds 8 values per history point in dimension 0 and one point per column in
        ' dimension 1; each column is copied into an 8-byte buffer and added as one row, e.g.
        ' upper bound 4 gives five rows.
        ReDim data(7)
        For j = 0 To newsensor.StatusData2D.GetUpperBound(1) 'through all history data points
            For i = 0 To 7
                data(i) = newsensor.StatusData2D(i, j)
            Next

            'displays all history data points available
            newsensor.SensorForm.lvHistoryViewerMirror.Items.Add(newsensor.SensorForm.DataToListViewItem(data))
        Next

    End Sub

    ''' <summary>
    ''' Opens the port if needed, writes the fixed 16-byte frame, waits 5000 ms, then stores
    ''' incoming bytes into msg in arrival order, calling DoEvents whenever none are waiting.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        M3Communication.OpenPortIf()
        Dim xbtWrite As Byte() = {0, &H13, &HA2, &H0, &H40, &H60, &H52, &H3A, &H7E, &H0, &H4, &H8, &H52, &H44, &H4C, &H15}
        M3Communication.SerialPort.Write(xbtWrite, 0, 16)
        M3Sensor.WaitMSecs(5000)


        Dim msg(32) As Byte
        Dim msg1 As Integer = 0

        Do
            If M3Communication.SerialPort.BytesToRead > 0 Then
                msg(msg1) = CByte(M3Communication.SerialPort.ReadByte)
                msg1 += 1
            Else
                System.Windows.Forms.Application.DoEvents()
            End If
        Loop

    End Sub

End Class
