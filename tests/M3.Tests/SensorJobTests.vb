''' <summary>
''' The sensor jobs of M3 (search, sensor list, settings, data and history, Auto-Send monitor)
''' through the program's own menus, windows and buttons, against the sensor stand-in (or a
''' scripted peer where a sensor must misbehave).
''' </summary>
<Collection("serial")>
Public Class SensorJobTests
    Private Const E6 As String = "0013A200404BAEE6"
    Private Const E7 As String = "0013A200404BAEE7"
    Private Const MacE6 As String = "00:13:A2:00:40:4B:AE:E6"
    Private Const MacE7 As String = "00:13:A2:00:40:4B:AE:E7"

    Private Shared ReadOnly Property Main As M3.frmMain
        Get
            Return M3.My.MyProject.Forms.frmMain
        End Get
    End Property

    Private Shared ReadOnly Property List As M3.frmSensorListOnLine
        Get
            Return M3.My.MyProject.Forms.frmSensorListOnLine
        End Get
    End Property

    ''' <summary>Program Settings as a user sets them: the port, short discovery and time-outs.</summary>
    Private Shared Sub UseSettings(ByVal Port As String, Optional ByVal TimeOut As Integer = 1000)
        With M3.My.MySettings.Default
            .CommPort = Port
            .Discovery1TO = 1
            .TimeOut = TimeOut
            .MaxTries = 2
            .DisableDeepSleepOnStartUp = False
        End With
    End Sub

    ''' <summary>List rows as "available|MAC", in MAC order.</summary>
    Private Shared Function Rows() As String()
        Return List.lvSensorListOnLine.Items.Cast(Of ListViewItem)().
            Select(Function(i) i.SubItems(1).Text & "|" & i.SubItems(2).Text).OrderBy(Function(s) s.Substring(s.IndexOf("|"c))).ToArray()
    End Function

    ''' <summary>A sensor on line as the program makes it (New M3Sensor), its window shown.</summary>
    Private Shared Function OpenSensor(ByVal MAC As String) As M3Sensor
        M3Communication.TimeOut = 1000 : M3Communication.MaxTries = 2
        Dim Sensor As New M3Sensor(MAC, 251, "")
        Sensor.SensorForm.Show()
        Application.DoEvents()
        Return Sensor
    End Function

    Private Shared Function SettingText(ByVal F As frmM3Sensor, ByVal Name As String) As String
        Return F.tabSettings.Controls.Find(Name, True)(0).Text
    End Function

    ''' <summary>
    ''' Runs Action, which shows modal windows, while a watcher hands every open window to Handler
    ''' on the window thread (every 150 ms) until Action returns. After 30 s every modal window is
    ''' closed so a stuck dialog fails the test instead of hanging it.
    ''' </summary>
    Private Shared Sub WithDialogs(ByVal Action As Action, ByVal Handler As Action(Of Form))
        Dim Done As Boolean
        Dim Started As DateTime = Now
        Dim Watcher As New Threading.Thread(
            Sub()
                Do Until Done
                    Threading.Thread.Sleep(150)
                    Try
                        For Each F As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                            If Not F.IsHandleCreated Then Continue For
                            If (Now - Started).TotalSeconds > 30 Then
                                F.BeginInvoke(Sub() If F.Modal Then F.Close())
                            Else
                                F.BeginInvoke(Sub() If F.Visible Then Handler(F))
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                Loop
            End Sub) With {.IsBackground = True}
        Watcher.Start()
        Try
            Action()
        Finally
            Done = True
            Watcher.Join()
        End Try
    End Sub

    ''' <summary>
    ''' The main window, shown as the program shows it. Its Load opens the files named on the
    ''' command line; the test runner's include the test assembly, which it refuses with a message.
    ''' </summary>
    Private Shared Sub ShowMain()
        If Main.Visible Then Exit Sub
        WithDialogs(Sub() Main.Show(), Sub(W) If IsMessageBox(W) Then W.Close())
    End Sub

    Private Shared Function IsMessageBox(ByVal F As Form) As Boolean
        Return F.GetType().Name = "MessageBoxForm"
    End Function

    <Fact>
    Public Sub SearchForSensorsMakesHiddenWindowsAndListsSensors()
        Using S As New SimulatedSensors(E6 & ":51", E7 & ":50")
            UseSettings(SimulatedSensors.HostTty)
            ShowMain()
            Main.SearchForSensorsToolStripMenuItem.PerformClick()

            Assert.Equal(2, M3.CodeModule.colSensors.Count)
            For Each Sensor As M3Sensor In M3.CodeModule.colSensors
                Assert.False(Sensor.SensorForm.Visible)
                Assert.Same(Main, Sensor.SensorForm.MdiParent)
            Next
            Assert.Equal({"yes|" & MacE6, "yes|" & MacE7}, Rows())
            Assert.Equal({MacE6, MacE7}, M3.My.MySettings.Default.OnLineMACs.Cast(Of String)().OrderBy(Function(m) m).ToArray())
            ' a second search replaces the first one's windows
            Main.SearchForSensorsToolStripMenuItem.PerformClick()
            Assert.Equal(2, Main.MdiChildren.OfType(Of frmM3Sensor)().Count())
        End Using
    End Sub

    <Fact>
    Public Sub SearchFindingNothingThenAnUnavailableSensorSearchedAgainAlone()
        Dim A() As Byte = M3Sensor.strMACtoByteArray(MacE6), B() As Byte = M3Sensor.strMACtoByteArray(MacE7)
        Using Peer As New ScriptedPeer
            UseSettings(ScriptedPeer.HostTty, 300)
            ShowMain()
            ' Nothing answers: an empty list, no sensor kept as on line.
            Main.SearchForSensorsToolStripMenuItem.PerformClick()
            Assert.Equal(0, M3.CodeModule.colSensors.Count)
            Assert.Empty(Rows())
            Assert.Equal(0, M3.My.MySettings.Default.OnLineMACs.Count)

            ' Both answer the broadcast (as bootloader-only sensors), B then not its own request.
            Dim BAnswers As Boolean = False
            Peer.Script = Function(f)
                              If f(6) = 255 AndAlso f(7) = 255 Then Return ScriptedPeer.Reply(A, 1, 251, 6, 250, 3).Concat(ScriptedPeer.Reply(B, 1, 251, 6, 250, 3)).ToArray()
                              If f(7) = A(7) OrElse BAnswers Then Return ScriptedPeer.Reply(f.Take(8).ToArray(), 1, 251, 6, 250, 3)
                              Return Nothing
                          End Function
            Main.SearchForSensorsToolStripMenuItem.PerformClick()
            Assert.Equal({"yes|" & MacE6, "NO|" & MacE7}, Rows())
            ' a row marked NO cannot stay checked
            Dim NoRow As ListViewItem = List.lvSensorListOnLine.Items.Cast(Of ListViewItem)().First(Function(i) i.SubItems(1).Text = "NO")
            NoRow.Checked = True
            Assert.False(NoRow.Checked)
            Assert.True(Main.SearchForUnavailableSensorsOnlyToolStripMenuItem.Available)
            Assert.True(Main.SearchAgainForAllSensorsToolStripMenuItem.Available)

            ' Search for Unavailable Only asks B again and moves it to the on-line sensors.
            BAnswers = True
            Peer.Frames.Clear()
            Main.SearchForUnavailableSensorsOnlyToolStripMenuItem.PerformClick()
            Assert.Equal({"yes|" & MacE6, "yes|" & MacE7}, Rows())
            ' no new discovery: B is asked first, and nothing is broadcast
            Assert.Equal(B, Peer.Frames(0).Take(8).ToArray())
            Assert.DoesNotContain(Peer.Frames, Function(f) f(7) = 255)
            Assert.Equal(0, M3.CodeModule.colSensorsUnavailable.Count)
            Assert.Equal(2, M3Communication.MaxTries)
            Assert.False(Main.SearchForUnavailableSensorsOnlyToolStripMenuItem.Available)

            ' B's misc-info reply too short to give its firmware versions: listed as not available
            Peer.Script = Function(f)
                              If f(6) = 255 AndAlso f(7) = 255 Then Return ScriptedPeer.Reply(A, 1, 251, 6, 250, 3).Concat(ScriptedPeer.Reply(B, 1, 251, 6, 250, 3)).ToArray()
                              If f(7) = A(7) Then Return ScriptedPeer.Reply(A, 1, 251, 6, 250, 3)
                              Return ScriptedPeer.Reply(B, 1, 251, 6, 100, 51)
                          End Function
            Main.SearchForSensorsToolStripMenuItem.PerformClick()
            Assert.Equal({"yes|" & MacE6, "NO|" & MacE7}, Rows())
        End Using
    End Sub

    <Fact>
    Public Sub SearchWorksAgainOnceAStoppedPortIsBack()
        Using S As New SimulatedSensors(E6 & ":51")
            UseSettings(SimulatedSensors.HostTty)
            ShowMain()
            Main.SearchForSensorsToolStripMenuItem.PerformClick()      ' the port is open from here on
            Dim Messages As New List(Of String)
            Dim Search = Sub() WithDialogs(Sub() Main.SearchForSensorsToolStripMenuItem.PerformClick(),
                                           Sub(W)
                                               If Not IsMessageBox(W) Then Exit Sub
                                               Messages.Add(CStr(W.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(W)))
                                               W.DialogResult = DialogResult.No      ' no retry
                                           End Sub)
            S.Stop()
            Search()
            Assert.StartsWith("Serial port " & SimulatedSensors.HostTty & " failed", Messages.Single())
            S.Start()
            Search()
            Assert.Single(Messages)
            Assert.Equal({"yes|" & MacE6}, Rows())
        End Using
    End Sub

    <Fact>
    Public Sub SensorListShowsAndHidesSensorWindows()
        Using S As New SimulatedSensors(E6 & ":51", E7 & ":50")
            UseSettings(SimulatedSensors.HostTty)
            ShowMain()
            Main.SearchForSensorsToolStripMenuItem.PerformClick()
            ' View > Sensor List closes the list the search showed, then shows it again.
            Main.SensorListOnLineToolStripMenuItem.PerformClick()
            Assert.False(Main.SensorListOnLineToolStripMenuItem.Checked)
            Main.SensorListOnLineToolStripMenuItem.PerformClick()
            Assert.True(List.Visible)
            Assert.Equal({"yes|" & MacE6, "yes|" & MacE7}, Rows())

            Dim Item As ListViewItem = List.lvSensorListOnLine.Items.Cast(Of ListViewItem)().First(Function(i) i.SubItems(2).Text = MacE7)
            Dim Window As frmM3Sensor = CType(M3.CodeModule.colSensors(MacE7), M3Sensor).SensorForm
            Item.Checked = True
            Assert.True(Window.Visible)
            Item.Checked = False
            Assert.False(Window.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub SettingsTabShowsSettingsAndRefreshReadsThemAgain()
        Using S As New SimulatedSensors(E6 & ":51")
            Dim Sensor As M3Sensor = OpenSensor(MacE6)
            Dim F As frmM3Sensor = Sensor.SensorForm
            F.TabControl1.SelectedTab = F.tabSettings
            Assert.Equal("0", SettingText(F, "txtDataInterval"))
            ' The interval changes in the sensor itself (EEPROM 1-3 = 30 s); Refresh Settings shows it.
            M3Communication.SendMessageAndGetResponse(M3Sensor.strMACtoByteArray(MacE6), 1, 251, New Byte() {11, 25, 1, 0, 3, 30, 0, 0}, "test")
            F.btnRefreshSettings.PerformClick()
            Assert.Equal("30", SettingText(F, "txtDataInterval"))
            F.Hide()
        End Using
    End Sub

    <Fact>
    Public Sub EditSettingsRefusesValueOutOfLimitsAndWritesAChangedValue()
        Using S As New SimulatedSensors(E6 & ":51")
            Dim Sensor As M3Sensor = OpenSensor(MacE6)
            Dim F As frmM3Sensor = Sensor.SensorForm
            F.TabControl1.SelectedTab = F.tabSettings
            Dim Captions As New List(Of String)
            Dim StoredAfterRefusal As Integer = -1
            Dim StepNo As Integer = 0
            WithDialogs(Sub() F.btnEditSettings.PerformClick(),
                        Sub(W)
                            If IsMessageBox(W) Then
                                Captions.Add(W.Text) : W.Close()
                            ElseIf TypeOf W Is frmM3SensorSettings Then
                                Dim SF As frmM3SensorSettings = CType(W, frmM3SensorSettings)
                                If StepNo = 0 Then
                                    ' 7 s is below the 10 s the interval allows
                                    StepNo = 1 : SF.txtDataInterval.Text = "7" : SF.btnOK.PerformClick() : StepNo = 2
                                ElseIf StepNo = 2 Then
                                    StepNo = 3
                                    StoredAfterRefusal = Sensor.ReadEeprom(1, 3)(7)
                                    SF.txtDataInterval.Text = "12" : SF.btnOK.PerformClick()
                                End If
                            End If
                        End Sub)
            Assert.Equal({"Setting value out of range"}, Captions)
            Assert.Equal(0, StoredAfterRefusal)
            Assert.Equal(New Byte() {12, 0, 0}, Sensor.ReadEeprom(1, 3).Skip(7).Take(3).ToArray())
            Assert.Equal("12", SettingText(F, "txtDataInterval"))
            F.Hide()
        End Using
    End Sub

    <Fact>
    Public Sub DataTabAcquiresReadsAndClearsHistoryAndResetsCounter()
        Using S As New SimulatedSensors(E6 & ":51")     ' the stand-in holds three records
            Dim F As frmM3Sensor = OpenSensor(MacE6).SensorForm
            F.TabControl1.SelectedTab = F.tabData
            F.btnResetEventCounter.PerformClick()
            F.btnAcquireDataStore.PerformClick()
            F.btnAcquireDataDontStore.PerformClick()
            Assert.Equal({"1", "unstored"}, F.lvHistoryViewer.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())

            F.btnGetHistory.PerformClick()
            Assert.Equal(4, F.lvHistoryViewer.Items.Count)

            Dim Captions As New List(Of String)
            WithDialogs(Sub() F.btnClearHistory.PerformClick(),
                        Sub(W)
                            If IsMessageBox(W) Then Captions.Add(W.Text) : W.DialogResult = DialogResult.Yes
                        End Sub)
            Assert.Equal(0, F.lvHistoryViewer.Items.Count)
            F.btnAcquireDataDontStore.PerformClick()        ' one unstored row, gone with the empty history
            WithDialogs(Sub() F.btnGetHistory.PerformClick(),
                        Sub(W)
                            If IsMessageBox(W) Then Captions.Add(W.Text) : W.Close()
                        End Sub)
            Assert.Equal({"User Action Verification", "Empty Data History"}, Captions)
            Assert.Empty(F.Sensor.StatusData1D)             ' what Save Sensor to File writes
            S.Stop()                                        ' the link lost while clearing: the buttons work again
            WithDialogs(Sub() F.btnClearHistory.PerformClick(),
                        Sub(W)
                            If IsMessageBox(W) Then W.DialogResult = DialogResult.Yes
                        End Sub)
            Assert.True(F.btnGetHistory.Enabled)
            F.Hide()
        End Using
    End Sub

    <Fact>
    Public Sub AutoSendMonitorWritesReceivedRecordsToTheChosenFile()
        Using S As New SimulatedSensors("--wake=1", E6 & ":51")
            ' The sensor sends on waking: Outgoing Message Mode 1 and a Deep Sleep Timer.
            Dim Sensor As New M3Sensor(MacE6, 251, "")
            Sensor.OutgoingMessageMode = 1
            Sensor.DeepSleepTimer = 5
            Dim Base As String = IO.Path.Combine(IO.Path.GetTempPath(), "m3autosend" & Guid.NewGuid.ToString("N"))
            Dim Monitor As M3.frmMonitorAutoSend = M3.My.MyProject.Forms.frmMonitorAutoSend
            Dim StepNo As Integer = 0, Receiving As DateTime
            Dim Problem As String = ""
            WithDialogs(Sub() Main.AutoSendMonitorToolStripMenuItem.PerformClick(),
                        Sub(W)
                            If TypeOf W Is M3.frmEditFilePath Then
                                Dim EF As M3.frmEditFilePath = CType(W, M3.frmEditFilePath)
                                If StepNo = 1 Then
                                    StepNo = 2 : EF.txtAutoSendFilePath.Text = Base : EF.bnOK.PerformClick()
                                ElseIf StepNo = 2 Then
                                    Problem = "OK left the file path dialog open" : EF.Close()
                                End If
                            ElseIf W Is Monitor AndAlso W.Enabled Then
                                If StepNo = 0 Then
                                    StepNo = 1 : Monitor.btnEditFilePath.PerformClick()
                                    If StepNo = 2 Then StepNo = 3
                                ElseIf StepNo = 3 Then
                                    StepNo = 4 : Monitor.rbOverwriteFile.Checked = True : Monitor.rbSaveAll.Checked = True
                                    Monitor.cbSaveData.Checked = True : Receiving = Now
                                ElseIf StepNo = 4 AndAlso (Now - Receiving).TotalSeconds > 3 Then
                                    StepNo = 5 : Monitor.btnClose.PerformClick()
                                End If
                            End If
                        End Sub)
            Assert.Equal("", Problem)
            Assert.Equal(Base, Monitor.lblAutoSendFilePath.Text)
            Assert.Equal(Base & ".csv", Monitor.lblUsedFilePath.Text)
            Dim Lines() As String = IO.File.ReadAllLines(Base & ".csv")
            IO.File.Delete(Base & ".csv")
            Assert.Equal("Date & Time, MAC,Event #,Status1,Status2,Range,Temperature,Battery Volts", Lines(0))
            ' each wake sends the three stored records, newest first
            Assert.True(Lines.Length >= 4)
            Assert.Equal({"3", "2", "1"}, Lines.Skip(1).Take(3).Select(Function(l) l.Split(","c)(2)).ToArray())
            Assert.All(Lines.Skip(1), Sub(l) Assert.Equal(MacE6, l.Split(","c)(1)))
        End Using
    End Sub
    <Fact>
    Public Sub AutoSendMonitorNewestRecordOnlyNumberedFileAndTimedDeepSleepDisable()
        Using S As New SimulatedSensors("--wake=1", E6 & ":51")
            Dim Sensor As New M3Sensor(MacE6, 251, "")
            Sensor.OutgoingMessageMode = 1
            Sensor.DeepSleepTimer = 5
            Dim Base As String = IO.Path.Combine(IO.Path.GetTempPath(), "m3autosend" & Guid.NewGuid.ToString("N"))
            IO.File.WriteAllText(Base & "1.csv", "")      ' number 1 is taken, so the monitor writes number 2
            M3.My.MySettings.Default.AutoSendFilePath = Base
            Dim Monitor As M3.frmMonitorAutoSend = M3.My.MyProject.Forms.frmMonitorAutoSend
            Dim StepNo As Integer = 0, Receiving As DateTime
            WithDialogs(Sub() Main.AutoSendMonitorToolStripMenuItem.PerformClick(),
                        Sub(W)
                            If TypeOf W Is M3.frmDateTimePicker AndAlso StepNo = 1 Then
                                StepNo = 2
                                CType(W, M3.frmDateTimePicker).dtpDstDateTime.Value = Now.AddMinutes(-1)
                                CType(W, M3.frmDateTimePicker).bnOK.PerformClick()
                            ElseIf W Is Monitor AndAlso W.Enabled Then
                                If StepNo = 0 Then
                                    StepNo = 1
                                    Monitor.rbAppendNumber.Checked = True
                                    Monitor.rbSaveRecent.Checked = True
                                    Monitor.btnEditDateAndTime.PerformClick()
                                    Monitor.rbTimedDisableDST.Checked = True
                                    Monitor.cbSaveData.Checked = True
                                    Receiving = Now : StepNo = 3
                                ElseIf StepNo = 3 AndAlso (Now - Receiving).TotalSeconds > 3.5 Then
                                    StepNo = 4 : Monitor.btnClose.PerformClick()
                                End If
                            End If
                        End Sub)
            Assert.Equal(M3.My.MySettings.Default.DstDateTime, Monitor.lblDateTime.Text)
            Assert.Equal(Base & "2.csv", Monitor.lblUsedFilePath.Text)
            Dim Lines() As String = IO.File.ReadAllLines(Base & "2.csv")
            IO.File.Delete(Base & "1.csv") : IO.File.Delete(Base & "2.csv")
            ' Each transmission holds records 3, 2, 1: only the newest is kept.
            Assert.True(Lines.Length >= 2)
            Assert.All(Lines.Skip(1), Sub(l) Assert.Equal("3", l.Split(","c)(2)))
            ' The sensor heard after the chosen time has its deep sleep timer cleared (EEPROM 4-5).
            Assert.Equal(New Byte() {0, 0}, Sensor.ReadEeprom(4, 2).Skip(7).Take(2).ToArray())
        End Using
    End Sub
End Class
