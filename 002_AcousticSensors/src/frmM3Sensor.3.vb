Option Explicit On

Imports System
Imports System.Math
Imports System.IO.StringReader
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Collections.ObjectModel




Partial Public Class frmM3Sensor
    Inherits System.Windows.Forms.Form


    Private Sub frmM3Sensor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim PreviousFrmParameters As String
        Dim APFL As New Collection
        Dim rtrvdSettings As New Collection
        Dim rtrvdFormInfo As Collection
        Dim thisFormInfo As SensorFormInfo
        Dim nullFormInfo As New SensorFormInfo
        Dim WakeInterval As UInt32


        Dim i As Integer

        'SENSOR/ACCELEROMETER TAB STUFF
        '
        chkCustomWaveform.Checked = False
        cboCustomWaveformGain.Items.Clear()
        cboCustomWaveformGain.Items.Add("Low")
        cboCustomWaveformGain.Items.Add("High")

        lblProgrammingMessage.Text = ""
        lblProgrammingMessage.Visible = False

        lblKeepAwakeInstructions.Text = "Click on button below and wait for acknowledge to the right before you click the OTA firmware update button on the Digi web interface."

        lblCommandResult.Text = ""


        'Preload Waveform Form Frequency Zoomfactor
        '
        For i = 1 To 10
            cboZoom.Items.Add(i.ToString)
        Next i
        cboZoom.SelectedIndex = 0
        ' Read before the factory code below can set txtFrequency to "50000", so this holds the
        ' value the form was designed with.
        UserTestFreq = txtFrequency.Text


        'Be sure the search for programming firmware is not visible
        '
        btnDataPicker.Visible = False
        lblNoFirmware.Visible = False


        'Load previously saved form states
        '
        If My.Settings.frmM3SensorStates Is Nothing Then
            ' Created and saved once so the keyed lookup below always has a collection to search.
            My.Settings.frmM3SensorStates = New Collection
            My.Settings.Save()
        End If
        rtrvdFormInfo = New Collection
        rtrvdFormInfo = My.Settings.frmM3SensorStates
        thisFormInfo = nullFormInfo

        'Load form with default Top/Left/Height/Width - in case it wasn't loaded before
        Me.Top = 50
        Me.Left = 50
        Me.Height = 800
        Me.Width = 1350

        Try
            ' Looking up a Collection key that is not present throws, and the Catch then keeps the
            ' default geometry set above. Entries are keyed by MAC, so each sensor keeps its own
            ' layout.
            thisFormInfo = rtrvdFormInfo(Sensor.MACstring)
            Me.WindowState = thisFormInfo.WindowState
            Me.Top = thisFormInfo.Top
            Me.Left = thisFormInfo.Left
            Me.Height = thisFormInfo.Height
            Me.Width = thisFormInfo.Width
            ' The restored tab stays only when firmware is missing. Otherwise the load later
            ' switches to tabData.
            TabControl1.SelectedTab = thisFormInfo.SelectedTab

        Catch ex As Exception
            PreviousFrmParameters = Err.Description
            Application.DoEvents()
        End Try

        cboGain.Items.Add("Low")
        cboGain.Items.Add("High")
        ' Index 1 is "High". The factory tab's cbGain starts at Low instead.
        cboGain.SelectedIndex = 1               'Full Gain
        cboGain.Refresh()


        Try
            If Sensor.FirmwareExists Then
                If Sensor.ModelFreq = 50 Then
                    cboWaveformCycles.Items.Add("1")
                    cboWaveformCycles.Items.Add("4")
                    cboWaveformCycles.Items.Add("10")

                ElseIf Sensor.ModelFreq = 95 Then
                    cboWaveformCycles.Items.Add("1")
                    cboWaveformCycles.Items.Add("10")
                    cboWaveformCycles.Items.Add("20")

                ElseIf Sensor.ModelFreq = 150 Then
                    cboWaveformCycles.Items.Add("1")
                    cboWaveformCycles.Items.Add("10")
                End If
            End If

        Catch ex As Exception
            'User probably doing a OTA firmware download

        End Try
        '
        If Sensor.FirmwareExists AndAlso cboWaveformCycles.Items.Count > 1 Then
            ' Index 1 is the second entry: 4 for the 50 model, and 10 for the 95 and 150 models.
            ' Any other ModelFreq, or a failed read above, leaves the list empty and nothing chosen.
            cboWaveformCycles.SelectedIndex = 1    'Typically display 4 cycles
            cboWaveformCycles.Refresh()
        End If

        '
        progbarWaveform.Visible = False

        '
        ' END SENSOR/ACCELEROMETER TAB STUFF


        '
        ' HISTORY VIEWER PANEL STUFF
        '
        TabSizePosition()
        ' Called after TabSizePosition so the tab height is current. A tab 700 high gives a list
        ' 630 high, placed 7 from the top.
        lvHistoryViewer.Height = 0.9 * TabControl1.Height
        lvHistoryViewer.Top = 0.01 * TabControl1.Height

        ' The buttons sit right of the list with a gap equal to its left margin. A width of 900
        ' and a left of 10 put them at 920.
        btnGetHistory.Left = lvHistoryViewer.Width + (2 * lvHistoryViewer.Left)
        btnClearHistory.Left = lvHistoryViewer.Width + (2 * lvHistoryViewer.Left)
        btnResetEventCounter.Left = lvHistoryViewer.Width + (2 * lvHistoryViewer.Left)
        btnAcquireDataDontStore.Left = lvHistoryViewer.Width + (2 * lvHistoryViewer.Left)
        btnAcquireDataStore.Left = lvHistoryViewer.Width + (2 * lvHistoryViewer.Left)
        btnClearTable.Left = lvHistoryViewer.Width + (2 * lvHistoryViewer.Left)

        lblRecordsRetrieved.Left = lvHistoryViewer.Width + (2 * lvHistoryViewer.Left)
        txtRecordsRetrieved.Left = lvHistoryViewer.Width + (2 * lvHistoryViewer.Left)

        lblRecordsRetrieved.Visible = False
        txtRecordsRetrieved.Visible = False

        'Initialize column headings
        '
        InitHistoryViewer()
        'Create a mirror image of lvHistoryViewer so the sort order can be reversed on the
        '  second click of a column header.
        '
        lvHistoryViewerMirror = lvHistoryViewer
        '' END HISTORY TAB STUFF


        ''
        ' DATA READOUT STUFF
        '
        If GeneralData.FactoryVersion Then
        End If

        ' Without firmware the load stops here, before the title, firmware list, settings panel
        ' and factory tab are set up.
        If Sensor.FirmwareExists = False Then
            AdjustFormForNoFirmware("")
            TabControl1.Visible = True
            lblSuccessOrFailure.Visible = False
            Exit Sub
        End If

        Try
            Me.Text = Sensor.Model & " Sensor     " & Trim(Sensor.UserDescription) & "    MAC: " & Sensor.MACstring
        Catch ex As Exception
            ' Returns only for the two COM errors. Any other failure leaves the title unchanged
            ' and loading continues.
            If ProcessCommError() Then
                Exit Sub
            End If

        End Try

        PopulateFirmwareComboBox()      'Put up current fimware codes
        ' DATA READOUT STUFF

        '
        ' NOW LOAD SETTINGS STUFF
        '
        ' Start on the Accelerometer / Waveform Tab
        TabControl1.SelectedTab = tabData
        TabControl1.Visible = True
        lblSuccessOrFailure.Visible = False


        CreateAndPopulateSettingsPanel()            ' Set up all the GUI form stuff


        ' FETCH SETTING IN SENSOR
        If GeneralData.FactoryVersion Then
            Dim ErrSection As String    'String value to identify what failed
            ErrSection = "Watchdog Calibration"
            Try
                ' Cleared first so a failed read leaves the box empty rather than showing an
                ' earlier value.
                txtDataCollectionIntervalCal.Text = ""
                txtDataCollectionIntervalCal.Text = Sensor.DataCollectionCal      'Retreive the Watchdog Time
            Catch ex As Exception       'Retrieve failed, notify user, ask them if wish to retry or abandon effort
                If ProcessCommError() Then
                    Exit Sub
                Else
                    Dim ErrMsg As String
                    ErrMsg = Err.Description
                    Select Case MsgBox(ErrMsg, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
                        Case MsgBoxResult.Abort
                            Exit Sub        'Leave program immediately
                        Case MsgBoxResult.Retry
                            'Try to read again
                        Case MsgBoxResult.Ignore
                            'Continue readng settings file

                    End Select
                End If

            End Try
            txtDataCollectionIntervalCal.Refresh()

            'Note sensor frequency should be a sensor spec not a Accelerometer programming spec
            cbFrequency.Visible = False

            ' Follows cbFrequency, so it is hidden too.
            lblTemperatures.Visible = cbFrequency.Visible
            Label8.Visible = False


            cbFrequency.Items.Clear()
            Try
                If Sensor.ModelFreq = 150 Then
                    FreqVsTemperature = FreqVsTemperature150
                    For i = 0 To FreqList150.GetUpperBound(0)
                        cbFrequency.Items.Add(FreqList150(i))
                    Next i
                    ' FreqList150 must have at least six entries. A shorter list throws into the
                    ' Catch below, which stops the load only for a COM error.
                    cbFrequency.SelectedIndex = 5       'Freq = 150000 at PWM = 0b101
                    chk50PctDC.Visible = True
                ElseIf Sensor.ModelFreq = 95 Then
                    FreqVsTemperature = FreqVsTemperature95
                    For i = 0 To FreqList95.GetUpperBound(0)
                        cbFrequency.Items.Add(FreqList95(i))
                    Next i
                    cbFrequency.SelectedIndex = 6       'Freq = 95000 at PWM = 0b110
                    chk50PctDC.Visible = True
                ElseIf Sensor.ModelFreq = 50 Then
                    cbFrequency.Items.Add(50000)      'Waveform at half PWM
                    cbFrequency.Items.Add(111111)     '100% PWM
                    ' A failure to select is ignored so the rest of the 50 model setup still runs.
                    Try
                        cbFrequency.SelectedIndex = 0       'Freq = 50000 with 50% PWM
                    Catch ex As Exception

                    End Try
                    lblFreqRange.Text = "50000 or 111111"
                    chk50PctDC.Visible = False
                    txtFrequency.Text = "50000"

                    lblPkDetWindowUnitsStart.Text = "2 uSec Units"
                    lblPkDetWindowUnitsEnd.Text = "2 uSec Units"

                End If

            Catch ex As Exception
                If ProcessCommError() Then
                    Exit Sub
                End If
            End Try

            cbGain.Items.Clear()
            cbGain.Items.Add("Low")
            cbGain.Items.Add("High")
            cbGain.SelectedIndex = 0                'Low Gain on startup
            '
            'Boot and pgm firmware
            lblFailMessage.Visible = False
            btnBoot.Visible = True
            gbRange.Enabled = False
            gbTemperature.Enabled = False
        Else
            ' Non-factory builds drop the factory tab altogether.
            TabControl1.TabPages.Remove(TabFactory)
        End If

        btnAbort1.Visible = False
        btnAbort.Visible = False

    End Sub


    'Supply list of firmware strings to the combo box used for selecting firmware to download

    Private Sub PopulateFirmwareComboBox()

        ' Stays 0 when the code cannot be read, which falls into Case Else and lists every file.
        Dim Fcode As Integer = 0
        Dim CurFirmware As String
        cbFirmware.Items.Clear()

        'find current firmware
        Try
            Fcode = Sensor.SensorCode
        Catch ex As Exception

        End Try
        lblPickCorrectFirmware.Visible = False

        Select Case Fcode
            Case 50
                cbFirmware.Items.Add(FwFilename150)
            Case 51
                cbFirmware.Items.Add(FwFilename95)
            Case 52
                cbFirmware.Items.Add(FwFilename150is)       'Intrinsically safe!
            Case 53
                cbFirmware.Items.Add(FwFilename95is)        'Intrinsically safe!
            Case 54
                cbFirmware.Items.Add(FwFilename50)
            Case Else
                cbFirmware.Items.Add(FwFilename150)
                cbFirmware.Items.Add(FwFilename95)
                cbFirmware.Items.Add(FwFilename150is)       'Intrinsically safe!
                cbFirmware.Items.Add(FwFilename95is)        'Intrinsically safe!
                cbFirmware.Items.Add(FwFilename50)
                lblPickCorrectFirmware.Visible = True
        End Select

        CurFirmware = "Browse . . ."
        ' BrowseIndex is 1 when one firmware file is listed and 5 when all five are.
        cbFirmware.Items.Add(CurFirmware)      'Add this last so it can never be the current firmware
        BrowseIndex = cbFirmware.Items.IndexOf(CurFirmware)

        ' Index 0 is always a firmware file, since at least one is added before Browse.
        cbFirmware.SelectedIndex = 0     'Autoselect if only one choice

    End Sub








    Friend Sub CreateAndPopulateSettingsPanel()

        Dim CurrentControl As Control
        Dim AnyControl As Control
        'Remove current settings panel from the tab page if present
        '
        Try
            ' Both this step and the Dispose below ignore errors, so the first call, when no panel
            ' exists yet, goes straight on to building one. The old panel is taken off the tab
            ' before its form is disposed.
            tabSettings.Controls.Remove(SettingsForm.panelSettings)
        Catch ex As Exception

        End Try

        'release current settings panel
        Try
            SettingsForm.Dispose()
        Catch ex As Exception

        End Try

        'Refresh the settings panel
        Try
            ' On failure the tab is left with no settings panel.
            SettingsForm = New frmM3SensorSettings(Sensor)
        Catch ex As Exception
            MsgBox(Err.Description, MsgBoxStyle.OkOnly, "Exception Encountered")
            Exit Sub
        End Try

        'Initially, controls are not enabled.
        '   1. They stay locked until 'Edit Settings' button is clicked.
        '   2. z-data collection option is used for factory monitoring sensor only

        For Each CurrentControl In SettingsForm.panelSettings.Controls
            If TypeOf CurrentControl Is TextBox Or TypeOf CurrentControl Is ComboBox Then
                CurrentControl.Enabled = False
            End If
        Next

        For Each CurrentControl In SettingsForm.gbMpThresholds.Controls
            If TypeOf CurrentControl Is TextBox _
             Or TypeOf CurrentControl Is ComboBox _
             Or TypeOf CurrentControl Is RadioButton Then
                CurrentControl.Enabled = False
            End If
        Next

        For Each CurrentControl In SettingsForm.gbSpThresholds.Controls
            If TypeOf CurrentControl Is TextBox _
             Or TypeOf CurrentControl Is ComboBox _
             Or TypeOf CurrentControl Is RadioButton Then
                CurrentControl.Enabled = False
            End If
        Next

        For Each CurrentControl In SettingsForm.gbLpThresholds.Controls
            If TypeOf CurrentControl Is TextBox _
             Or TypeOf CurrentControl Is ComboBox Then
                CurrentControl.Enabled = False
            End If
        Next

        For Each CurrentControl In SettingsForm.gbM150only.Controls
            If TypeOf CurrentControl Is TextBox Then
                CurrentControl.Enabled = False
            End If
        Next

        Try
            If Sensor.ModelFreq <> 150 Then
                SettingsForm.gbM150only.Visible = False         'ONLY M150 has these programming paramneters
            End If
        Catch ex As Exception
            If ProcessCommError() Then
                Exit Sub
            End If
        End Try

        ' The panel is shown on the tab, so the settings form's own Apply, Cancel and OK buttons
        ' are hidden.
        SettingsForm.btnApply.Visible = False
        SettingsForm.btnCancel.Visible = False
        SettingsForm.btnOK.Visible = False

        'Add the current settings panel to the tab page if present
        tabSettings.Controls.Add(SettingsForm.panelSettings)

        For Each AnyControl In tabSettings.Controls
            If TypeOf AnyControl Is Panel Then
                ' Every Panel on the tab is moved to 25 from the top, not only the one just added.
                AnyControl.Top = 25
            End If
        Next

    End Sub


    Private Sub tabWaveform_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabWaveform.Enter


        'Do any screen modification before the screen is visible
        Application.DoEvents()      'allow any cleanup before the display appears

    End Sub


    Private Sub btnGetHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetHistory.Click
        Dim bDataTable() As Byte = Nothing
        ' Indices run 0 to 7, so the table holds 8 rows of 8 fields.
        Dim Atable(7, 7) As Byte
        Dim i, j As Integer
        Dim RowIndex As Integer
        Dim HistoryEndReached As Boolean
        Dim byteCursor As Integer
        Dim NumBytesToReturn As Byte    'No = historical records to return
        Dim RecordsRetrieved As Integer

        AllButtonsEnabled(False)            'Or it gets confusing

        'Clear listView screen
        '
        ClearHistoryInPC()          'the history to be saved too; column headers are rebuilt

        ' History restarts as one zeroed column. RecordsRetrieved is 0, so the first kept record
        ' overwrites that column.
        History = New Byte(7, 0) {}    'Erase History


        RecordsRetrieved = 0

        lblRecordsRetrieved.Visible = True
        lblRecordsRetrieved.Refresh()
        txtRecordsRetrieved.Text = ""
        txtRecordsRetrieved.Visible = True
        txtRecordsRetrieved.Refresh()


        HistoryEndReached = False   'No 0xFF's which identify end of history
        ' i takes the values 1, 9, 17 ... 105, which makes fourteen requests. The first thirteen
        ' ask for 8 records and the last asks for 7, covering records 1 to 111.
        For i = 1 To &H69 Step 8    'The history starts at record 105
            ' Lets the records count repaint between pages.
            Application.DoEvents()
            If i <> 105 Then
                NumBytesToReturn = 8            'except for last page which is only one byte
            Else
                NumBytesToReturn = 7
            End If
            Try
                'Retrieve next range
                bDataTable = Sensor.DataHistoryRecord(i, NumBytesToReturn)
            Catch ex As Exception
                ' Other errors fall through with bDataTable unchanged. On the first page it is
                ' still Nothing, so the reads below land in the inner Catch and report that the
                ' sensor did not answer.
                If ProcessCommError() Then
                    GoTo OddManOut
                End If

            End Try


            ' Reply bytes are read one after another after a six-byte lead, so row r, field j
            ' comes from byte 6 + 8*r + j. Row 2, field 5 is byte 27. A full page of 8 rows needs
            ' at least 70 bytes, and the 7-row last page needs 62.
            byteCursor = 6      'Pointer to first byte of values other than SN
            'Fill an 8 LDC row of history values at a time
            For RowIndex = 0 To NumBytesToReturn - 1
                'Fill table with 8 history results (if possible)
                For j = 0 To 7
                    Try
                        Atable(RowIndex, j) = bDataTable(byteCursor)       'skip serial number (6 bytes)

                        ' A field 5 equal to 255 marks the end of the history. The rest of this
                        ' page is still read, and the page loop stops after it.
                        If j = 5 And bDataTable(byteCursor) = 255 Then
                            HistoryEndReached = True    'Most of the 8 values displayed on this row will be bogus
                        End If

                        byteCursor += 1
                    Catch ex As Exception       'Data retrieved is less than expected. If the first test is I = 1, I would get here
                        'Sensor may have gone to sleep on us - it has happened that a valid byteCursor value went to 255 during this range
                        MsgBox("No answer from the Sensor. The sensor may be asleep.", MsgBoxStyle.OkOnly, "No Reply")
                        GoTo OddManOut
                    End Try
                Next j
            Next RowIndex

            'FILL LISTBOXVIEWER WITH THIS PAGE OF VALUES
            'Realize that the valid data can be mixed with invalid data (255) ~half way thru th page
            'Only that portion of the page with valid data should be filled
            '
            For RowIndex = NumBytesToReturn - 1 To 0 Step -1
                If Atable(RowIndex, 5) <> 255 Then
                    'Good data so far check for fill condition:
                    ReDim Preserve History(7, RecordsRetrieved)
                    For j = 0 To 7
                        History(j, RecordsRetrieved) = Atable(RowIndex, j)
                    Next j

                    RecordsRetrieved += 1
                End If

            Next RowIndex

            txtRecordsRetrieved.Text = Str(RecordsRetrieved)
            txtRecordsRetrieved.Refresh()


            ' RecordsRetrieved only grows, so this can trigger only when the first page held no
            ' valid row.
            If RecordsRetrieved = 0 Then                ' NO VALID DATA RETRIEVED
                GoTo NoDataRetrievedVoidTheTableGBM     'Leave program immediately
            End If
            If HistoryEndReached Then                   'NOw quit retrieving pages of data (Optional, but I dislike useless activity)
                Exit For
            End If
        Next i

        lblRecordsRetrieved.Visible = False
        txtRecordsRetrieved.Visible = False
        PopulateHistoryViewer()


        GoTo OddManOut
NoDataRetrievedVoidTheTableGBM: 'GoTo here if not communication problem but just no data was retrieved
        lblRecordsRetrieved.Visible = False
        txtRecordsRetrieved.Visible = False
        MsgBox("No Data Available in the History", MsgBoxStyle.OkOnly, "Empty Data History")
OddManOut:

        AllButtonsEnabled(True)

    End Sub

    Private Sub btnClearHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearHistory.Click

        AllButtonsEnabled(False)        'Sensor% commands cannot be issued with certainty during wakeup

        Select Case MsgBox("""Clear History in Sensor"" will permanently delete all the data history stored in the sensor and clear this table." _
            & vbCrLf & vbCrLf & "Are you sure you want to Clear History in Sensor?", MsgBoxStyle.YesNo, "User Action Verification")
            Case MsgBoxResult.Yes
                'First erase the history viewer on the local PC
                ClearHistoryInPC()      'remove rows and close list

                'Second erase the history in the Sensor
                Try
                    Sensor.ClearDataHistory()       'Requires a response from Sensor
                Catch ex As Exception
                    ' Errors other than the two COM errors are ignored here.
                    If ProcessCommError() Then
                        GoTo PosDeal
                    End If
                End Try


            Case MsgBoxResult.No

        End Select
PosDeal:
        AllButtonsEnabled(True)        'Sensor% commands cannot be issued with certainty during wakeup

    End Sub

    ''' <summary>
    ''' Reads the global Err object, so it must be called inside the Catch of the failing call,
    ''' before another error replaces Err. It returns True only for the two COM error numbers, after
    ''' raising the event with this sensor's MAC. Any other error returns False and the caller
    ''' decides what to do.
    ''' </summary>
    Friend Function ProcessCommError() As Boolean
        'Code to copy when exceptions (Err.number -2147215948 or -2147215945) occur on COM port (Sensor unresponsive)
        'Also add this line listed below to all subroutine that utilize a Comm port command
        ProcessCommError = False      'Assume COMM port is good
        If Err.Number = -2147215948 Or Err.Number = -2147215945 Then
            EventSource.CauseEvent(Sensor.MACstring, Err.Number)
            'ProductISO or DefaultsXMLFile have been renamed - but sensor parameters have not been retrieved.
            'Can this be solved by continuing? No. Do not continue
            ProcessCommError = True
        End If

    End Function

    Private Sub btnAcquireDataDontStore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAcquireDataDontStore.Click     'ACQUIRE 8 SECONDS DATA (DONT STORE)
        Dim bDataTable() As Byte = Nothing
        Dim bCurrentData(7) As Byte    '8 bytes which update the current field below the history viewer
        Dim ByteCursor As Integer    '8 Accelerometer acquisitions)


        AllButtonsEnabled(False)
        btnAcquireDataDontStore.Enabled = False


        '8)	Request Data: <WyeLoadDir>Acquire8sBasicData            vs Actually acquires 8 seconds
        Try
            bDataTable = Sensor.AcquireNewData(False)       ' Send acquire command but data is not stored
        Catch ex As Exception
            If ProcessCommError() Then
                GoTo PosDeal
            End If
            MsgBox(Err.Description, MsgBoxStyle.OkOnly, "Exception Encountered")
            GoTo PosDeal

        End Try
        'Command: {76 C3 B2 A1 71 00 0A 00 07 00 11 6B 09}
        'Example Response: {76 C3 B2 A1 61 00 0A 00 07 00 02 00 08 0A C3 4E 01 43}

        For ByteCursor = 4 To 11                    ' Prepare parameter thru press PD
            bCurrentData(ByteCursor - 4) = bDataTable(ByteCursor)
        Next
        lvHistoryViewer.Items.Add(DataToListViewItem(bCurrentData))     ' Record the interaction thru press PD

        btnAcquireDataDontStore.Enabled = True
PosDeal:

        AllButtonsEnabled(True)

    End Sub

    Private Sub btnAcquireDataStore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAcquireDataStore.Click     'ACQUIRE 8 SECONDS DATA (STORE)
        Dim bDataTable() As Byte = Nothing
        Dim bCurrentData(7) As Byte    '8 bytes which update the current field below the history viewer
        Dim ByteCursor As Integer    '8 Accelerometer acquisitions)

        AllButtonsEnabled(False)
        btnAcquireDataStore.Enabled = False


        '8)	Request Data: <WyeLoadDir>Acquire8sBasicData            vs Actually acquires 8 seconds
        Try
            ' Differs from the non-storing acquire only in this argument.
            bDataTable = Sensor.AcquireNewData(True)        ' Send acquire command. Data is stored
        Catch ex As Exception
            If ProcessCommError() Then
                GoTo PosDeal
            End If
            MsgBox(Err.Description, MsgBoxStyle.OkOnly, "Exception Encountered")
            GoTo PosDeal
        End Try

        ' Same mapping as the non-storing acquire: reply bytes 4 to 11 become record fields 0 to
        ' 7.
        For ByteCursor = 4 To 11                    ' Prepare parameter thru press PD
            bCurrentData(ByteCursor - 4) = bDataTable(ByteCursor)
        Next
        lvHistoryViewer.Items.Add(DataToListViewItem(bCurrentData))     ' Record the interaction thru press PD

        btnAcquireDataStore.Enabled = True
PosDeal:

        AllButtonsEnabled(True)

    End Sub

    Private Sub btnResetEventCounter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetEventCounter.Click     'RESET EVENT COUNTER

        AllButtonsEnabled(False)            'Commands issued only when STA='Sleep'

        Try
            Sensor.ResetEventCounter()      'Event counter False will force a storage of the current acquired data into the history
        Catch ex As Exception
            ' Errors other than the two COM errors are ignored, and the buttons are re-enabled
            ' either way.
            If ProcessCommError() Then
                GoTo PosDeal
            End If
        End Try
        '9)	Request Data: <WyeLoadDir>EventCounterClear            SENSOR COMMAND
        '			Command: Sensor% ClearEventCounters	             rc=34{}
        '			Example Response: S/N=9836 Sleeping...
PosDeal:

        AllButtonsEnabled(True)

    End Sub





    ''' <summary>
    ''' Runs on every resize of the form.
    ''' </summary>
    Private Sub ResizeTab(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        TabSizePosition()
        Try
            Sensor.WaveformChart.Refresh()
        Catch ex As Exception
            If ProcessCommError() Then
                Exit Sub
            End If
        End Try

    End Sub


    Private Sub ClearWaveform()
        Dim i As Integer


        'Clear waveform buffer and force waveform chart clear
        '
        ReDim Sensor.mbyteWaveformData(1663)  '=1664
        For i = 0 To 1663
            Sensor.mbyteWaveformData(i) = 0 'this causes the data display to go blank, the axes remain
        Next i
        Try
            Sensor.WaveformChart.Refresh()
        Catch ex As Exception
            If ProcessCommError() Then
                Exit Sub
            End If
        End Try

    End Sub

    Private Sub btnRefreshChart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshChart.Click
        RefreshWaveformChart(True)      'Obtain a newwaveform from the Sensor and dispaly it.
    End Sub

    Public Sub RefreshWaveformChart(ByVal OnLine As Boolean)

        ' With OnLine False nothing is cleared or acquired. The buffer already held is written out
        ' (factory version only) and redrawn.
        If OnLine Then
            ClearWaveform()     'Blank the display
        End If
        Try

            btnAbort1.Visible = OnLine


            ' The value 1 must lie between the progress bar's Minimum and Maximum.
            progbarWaveform.Value = 1
            progbarWaveform.Visible = OnLine
            btnRefreshChart.Enabled = False


            'Aquire waveform data from Sensor
            '
            Try
                If OnLine Then
                    If chkCustomWaveform.Checked = False Then
                        ' CInt throws on non-numeric text. That lands in the inner Catch, which
                        ' exits only for a COM error and otherwise goes on to draw the current
                        ' buffer.
                        Sensor.WaveformAcquisition(CInt(cboWaveformCycles.Text), cboGain.SelectedIndex, progbarWaveform, 28)
                    Else
                        Sensor.WaveformAcquisition(CInt(txtCustomWaveformCycles.Text), cboCustomWaveformGain.SelectedIndex, progbarWaveform, 28)
                    End If

                End If

            Catch ex As Exception
                If ProcessCommError() Then
                    Exit Sub
                End If
            End Try

            'Collect the end of the waveform if any
            If OnLine Then
                Try
                    ' The high EEPROM read is done only when the cycles box shows 1 or 4, and not
                    ' after an abort.
                    If (CInt(cboWaveformCycles.Text) = 1 Or CInt(cboWaveformCycles.Text) = 4) And Not M3Communication.AbortComm Then
                        Sensor.HighEepromToArray()
                    End If

                Catch ex As Exception
                    If ProcessCommError() Then
                        Exit Sub
                    End If
                End Try
            End If

            'Write waveformData to file if factory version - This is the only GUI process that provides quick exit capability.
            '
            If GeneralData.FactoryVersion Then
                WriteWaveformDataToFile()
            End If

            'Draw waveform in chart
            '
            DrawWaveform()

        Catch ex As Exception
            ' This error number hides the chart without a message box. Every other error hides it
            ' and reports the error.
            If Err.Number = -2147215944 Then
                Sensor.WaveformChart.Visible = False

            Else
                Sensor.WaveformChart.Visible = False
                MsgBox("btnRefreshChart_Click problem." & vbCrLf & "Waveform not obtained." & vbCrLf & Err.Description, MsgBoxStyle.OkOnly, "Exception Encountered")

            End If
        Finally
            ' Finally also runs after the Exit Sub in the inner Catch blocks, so the refresh
            ' button, progress bar and abort button are restored on every path.
            btnRefreshChart.Enabled = True
            progbarWaveform.Visible = False
            btnAbort1.Visible = False
            ' The flag is cleared here so the next acquisition is not cut short, and the partly
            ' read waveform is blanked.
            If M3Communication.AbortComm Then
                M3Communication.AbortComm = False
                ClearWaveform()     'Blank the display
            End If
        End Try

    End Sub


End Class
