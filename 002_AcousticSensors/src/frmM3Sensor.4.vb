' Shows a sensor's ultrasonic waveform and its stored event history on this form. DrawWaveform
' configures the sensor's waveform chart, adds it to the waveform tab, and resets the abort and
' progress controls. WriteWaveformDataToFile writes the waveform samples to a text file. The
' history viewer turns 8-byte records from History into ListView rows, and each decoded record is
' also appended to Sensor.StatusData1D. The clear routines empty that buffer and rebuild the
' columns, because FactoryVersion and ShowPingNumber choose both the headers and the sub-item
' order that DataToListViewItem produces.
Imports System.ComponentModel
Imports System.Collections.Specialized
Partial Public Class frmM3Sensor
    Inherits System.Windows.Forms.Form
#Region "Data Declarations"
    'Sensor data
    'Storage for data read from calibration file in the PC:
    ''' <summary>
    ''' FreqList150 and FreqVsTemperature150 are parallel by index, ten entries each, with
    ''' temperature ranges falling as frequency rises. Keep both lengths equal.
    ''' </summary>
    Dim FreqList150() As Integer = New Integer() {125000, 129032, 133333, 137931, 142857, 148148, 153846, 160000, 166667, 173913}
    Dim FreqVsTemperature150() As String = New String() {"64.8 to infinity", "55.0 to 64.3", "43.0 to 54.5", "32.6 to 42.4", "26.0 to 32.0", "15.1 to 25.5", "1.4 to 14.5", "-7.9 to 0.9", "-23.29 to -8.4", "-273.15 to -23.8"}   'deg. C
    'Storage for data read from the sensor:
    Dim FreqList95() As Integer = New Integer() {83333, 85106, 86957, 88889, 90909, 93023, 95238, 97561, 100000, 102564, 105263, 108108, 111111}
    ''' <summary>
    ''' Values fall as frequency rises in FreqList95, from 198 down to 0 at the last index.
    ''' </summary>
    Dim TempsForFreqs95() As Integer = New Integer() {198, 189, 169, 155, 149, 139, 119, 111, 105, 104, 87, 71, 0}
    ''' <summary>
    ''' Ranges are in deg C, like the 150 table, and run from warmest to coldest.
    ''' </summary>
    Dim FreqVsTemperature95() As String = New String() {"58.3 to infinity", "53.4 to 57.7", "42.4 to 52.8", "34.8 to 41.9", "31.5 to 34.2", "26.0 to 30.9", "15.1 to 25.5", "10.7 to 14.5", "7.4 to 10.2", "3.6 to 6.9", "-2.4 to 3.0", "-11.2 to -3.0", "-273.15 to -11.7"}
    ''' <summary>
    ''' Filled by btnDataPicker_Click and handed to frmDataPicker, together with colHidden.
    ''' </summary>
    Dim colShown As StringCollection = New StringCollection
    Dim colHidden As StringCollection = New StringCollection
    ''' <summary>
    ''' Indexed by bits 0-1 of record byte 2, so its four entries cover every possible value.
    ''' </summary>
    Dim TS() As String = New String() {"<25%", "50%", "75%", "100%"}
    ''' <summary>
    ''' Indexed by bit 7 of record byte 2.
    ''' </summary>
    Dim ErrText() As String = New String() {"No", "Yes"}
    ''' <summary>
    ''' Indexed by bits 5-7 of record byte 3. That field can reach 7, which has no entry here, so
    ''' the lookup throws and the catch shows "???".
    ''' </summary>
    Dim Sensitivity() As String = New String() {"Very Low", "Low", "Normal", "Special", "High", "Very High", "Custom"}
    ''' <summary>
    ''' Indexed by bit 1 or bit 0 of record byte 3, one for each echo-detect column.
    ''' </summary>
    Dim ED() As String = New String() {"Disabled", "Enabled"}
    ''' <summary>
    ''' Indexed by bit 2 of record byte 3.
    ''' </summary>
    Dim PresetTemperature() As String = New String() {"Internal", "Preset"}
    ''' <summary>
    ''' Indexed by bit 4 of byte 2 or bits 3-4 of byte 3. A two-bit value of 3 falls outside these
    ''' three entries and shows "???".
    ''' </summary>
    Dim Gain() As String = New String() {"Low", "High", "Variable"}
    ''' <summary>
    ''' Indexed by bits 2-3 of record byte 2.
    ''' </summary>
    Dim Radio() As String = New String() {"Weak", "Moderate", "Strong", "Very Strong"}
    Dim DataRecord(7) As Byte
    Dim RecordObjects(1) As ListViewItem
    ''' <summary>
    ''' Laid out as 8 byte rows by one column per record, so History(j, i) is byte j of record i. It
    ''' starts with a single all-zero record, which PopulateHistoryViewer shows as "unstored".
    ''' </summary>
    Dim History(,) As Byte = New Byte(7, 0) {}
#End Region

#Region "FailureDistance & WaveformData"

    ''' <summary>
    ''' Returns at once when no waveform has been collected. Otherwise each stage has its own Try,
    ''' so a failure can be passed to ProcessCommError, which decides whether to stop.
    ''' </summary>
    Public Sub DrawWaveform()
        If Sensor.WaveformData Is Nothing Then
            Exit Sub
        End If
        Try
            'Display waveform:
            Dim CTFound() As Control

            Dim strAverage As String
            Try
                ' Rendered with format "##.#", so a single decimal place appears in the label.
                strAverage = Format(M3Sensor.DegC(Sensor.WaveformTemperatureA2D), "##.#")
                lblTemperatureWF.Text = strAverage 'Temperature during waveform collection
            Catch ex As Exception
                ' Exit Sub inside a Try still runs the outer Finally, so the buttons and progress
                ' bar are reset on every exit path.
                If ProcessCommError() Then Exit Sub
            End Try

            Try
                'Plot the waveform on the tabWaveform tab of the TabControl1
                Sensor.WaveformChart.Top = 40
                Sensor.WaveformChart.Left = 20
                Sensor.WaveformChart.XTic = 20
                Sensor.WaveformChart.YTic = 1
                Sensor.WaveformChart.Visible = True
                Sensor.WaveformChart.Title = "Ultrasonic Waveform"
                Sensor.WaveformChart.XLabel = "Distance, Inches"
                Sensor.WaveformChart.YLabel = "Volts"
                ' CSng throws on non-numeric zoom text, and that failure goes through
                ' ProcessCommError like the others.
                Sensor.WaveformChart.Zoom = CSng(cboZoom.Text)
            Catch ex As Exception
                If ProcessCommError() Then Exit Sub
            End Try

            ' Find matches by control Name. When the chart is already on the tab it is not added
            ' again.
            CTFound = Me.tabWaveform.Controls.Find("WaveformChart", False)
            If CTFound.Length = 0 Then
                TabControl1.TabPages("tabWaveform").Controls.Add(Sensor.WaveformChart)
            End If
            Try
                Sensor.WaveformChart.Refresh()
            Catch ex As Exception
                If ProcessCommError() Then Exit Sub
            End Try

        Catch ex As Exception
            ' This one error number hides the chart silently. Any other error also hides it but
            ' shows a message box.
            If Err.Number = -2147215944 Then
                Sensor.WaveformChart.Visible = False
            Else
                Sensor.WaveformChart.Visible = False
                MsgBox("btnRefreshChart_Click problem." & vbCrLf & _
                       "Waveform not obtained." & vbCrLf & _
                       Err.Description, , "Exception Encountered")
            End If
        Finally
            ' Runs after a normal finish, after any early Exit Sub and after an error, so the UI
            ' always returns to its idle state.
            btnRefreshChart.Enabled = True
            progbarWaveform.Visible = False
            btnAbort1.Visible = False
            ' An abort requested during collection is cleared here and the partial waveform is
            ' wiped.
            If AbortComm Then
                AbortComm = False
                ClearWaveform()
            End If
        End Try
    End Sub

    Private Sub WriteWaveformDataToFile()
        Try
            ' A failure to create the folder is ignored. The StreamWriter below would then fail,
            ' and that failure is swallowed as well.
            If My.Computer.FileSystem.DirectoryExists("C:\M3") = False Then
                My.Computer.FileSystem.CreateDirectory("C:\M3")
            End If
        Catch ex As Exception
        End Try
        Try
            Try
                ' The StreamWriter path constructor overwrites the file, so only the most recent
                ' waveform is kept.
                WDSW = New System.IO.StreamWriter("c:\M3\LatestWaveformData.txt")
                Dim i As Integer
                Dim strDistanceCounter As String
                For i = 0 To Sensor.WaveformData.GetUpperBound(0)
                    ' Builds a 1-based counter and keeps its last four characters: sample 0 gives
                    ' "00001" and Mid(…, 2, 4) gives "0001"; sample 11 gives "000012" and Mid(…,
                    ' 3, 4) gives "0012".
                    strDistanceCounter = "0000" & CStr(i + 1)
                    strDistanceCounter = Mid(strDistanceCounter, Len(strDistanceCounter) - 3, 4)
                    ' Each line is the counter, two spaces, then the sample value.
                    WDSW.WriteLine(strDistanceCounter & "  " & Sensor.WaveformData(i))
                Next
            Catch ex As Exception
            End Try
        Finally
            ' Flushes and disposes the shared writer and sets it to Nothing, so a later call never
            ' reuses a closed stream.
            If WDSW IsNot Nothing Then
                WDSW.Flush()
                WDSW.Dispose()
                WDSW = Nothing
            End If
        End Try
    End Sub
#End Region

#Region " X2DOWN Properties"
    ''' <summary>
    ''' InitializeComponent must run before any control is touched. The sensor is kept in Sensor,
    ''' and its OffLine flag is copied so the form can check it directly.
    ''' </summary>
    Public Sub New(ByVal M3Sensor As M3Sensor, Optional ByVal MdiParentForm As Form = Nothing)
        ' This call is required by the Windows Form Designer
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Sensor = M3Sensor
        OffLine = Sensor.OffLine
        ' The form becomes an MDI child only when a parent form is supplied; otherwise it is a
        ' standalone window.
        If MdiParentForm IsNot Nothing Then
            Me.MdiParent = MdiParentForm
        End If
    End Sub
#End Region

#Region "History viewer"

    ''' <summary>
    ''' The header order here must match the order in which DataToListViewItem adds sub-items. The
    ''' factory layout has 13 columns and the standard layout has 8, and MaxColumnNumber must equal
    ''' the number of headers added.
    ''' </summary>
    Private Sub InitHistoryViewer()

        lvHistoryViewer.View = View.Details
        lvHistoryViewer.AllowColumnReorder = True
        lvHistoryViewer.FullRowSelect = True
        lvHistoryViewer.GridLines = True
        lvHistoryViewer.Scrollable = True
        Dim MaxColumnNumber As Integer
        If FactoryVersion Then
            MaxColumnNumber = 13
            ' A width of -2 sizes each column to its header, but the loop below then sets the
            ' final width.
            lvHistoryViewer.Columns.Add(" Event ", -2, HorizontalAlignment.Center)
            lvHistoryViewer.Columns.Add("Range", -2, HorizontalAlignment.Center)
            lvHistoryViewer.Columns.Add("Target", -2, HorizontalAlignment.Center)
            lvHistoryViewer.Columns.Add("Error", -2, HorizontalAlignment.Center)
            lvHistoryViewer.Columns.Add("   Sensitivity   ", -2, HorizontalAlignment.Center)
            lvHistoryViewer.Columns.Add("Min.  Dist.", -2, HorizontalAlignment.Center)
            lvHistoryViewer.Columns.Add("Temperature", -2, HorizontalAlignment.Center)
            lvHistoryViewer.Columns.Add("Temp. deg C", -2, HorizontalAlignment.Center)
            ' With ShowPingNumber, the two gain columns become a cycles count and a single gain,
            ' both decoded from the same bits of byte 3.
            If ShowPingNumber Then
                lvHistoryViewer.Columns.Add("Cycles", -2, HorizontalAlignment.Center)
                lvHistoryViewer.Columns.Add("Gain", -2, HorizontalAlignment.Center)
            Else
                lvHistoryViewer.Columns.Add("Short Gain", -2, HorizontalAlignment.Center)
                lvHistoryViewer.Columns.Add("Long Gain", -2, HorizontalAlignment.Center)
            End If
            lvHistoryViewer.Columns.Add("Block Dist.", -2, HorizontalAlignment.Center)
            lvHistoryViewer.Columns.Add("      Radio      ", -2, HorizontalAlignment.Center)
            lvHistoryViewer.Columns.Add("Battery V", -2, HorizontalAlignment.Center)
        Else
            MaxColumnNumber = 8
            lvHistoryViewer.Columns.Add(" Event ", -2, HorizontalAlignment.Center)
            lvHistoryViewer.Columns.Add("Range", -2, HorizontalAlignment.Center)
            lvHistoryViewer.Columns.Add("Target", -2, HorizontalAlignment.Center)
            lvHistoryViewer.Columns.Add("Temp. deg C", -2, HorizontalAlignment.Center)
            lvHistoryViewer.Columns.Add("   Radio   ", -2, HorizontalAlignment.Center)
            lvHistoryViewer.Columns.Add("Battery V", -2, HorizontalAlignment.Center)
            lvHistoryViewer.Columns.Add("Sensitivity", -2, HorizontalAlignment.Center)
            lvHistoryViewer.Columns.Add("Error", -2, HorizontalAlignment.Center)
        End If
        Dim j As Integer
        For j = 0 To MaxColumnNumber - 1
            ' Width is 10 pixels per header character, so "Range" gets 50, plus 5 for column 1,
            ' giving 55.
            lvHistoryViewer.Columns(j).Width = 10 * (lvHistoryViewer.Columns(j).Text.Length)
            If j = 1 Then lvHistoryViewer.Columns(j).Width += 5
        Next
    End Sub

    Private Sub lvHistoryViewer_MouseCaptureChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvHistoryViewer.MouseCaptureChanged
        lvHistoryViewer.Refresh() 'so that columns will look nice
    End Sub

    ''' <summary>
    ''' Clearing first resets Sensor.StatusData1D, so after the loop it holds exactly the records in
    ''' History, 8 bytes each, in the same order.
    ''' </summary>
    Private Sub PopulateHistoryViewer()
        Dim i As Integer
        Dim j As Integer
        Dim DeviceRecord(7) As Byte
        ClearHistoryInPC()
        For i = 0 To History.GetUpperBound(1)
            ' Copies column i of History into a flat 8-byte record.
            For j = 0 To 7
                DeviceRecord(j) = History(j, i)
            Next
            lvHistoryViewer.Items.Add(DataToListViewItem(DeviceRecord))
        Next
    End Sub

    ''' <summary>
    ''' Decodes one 8-byte record into a row and, as a side effect, appends the record to
    ''' Sensor.StatusData1D. Each field has its own Try, so a failed field shows "???" and the
    ''' remaining columns stay aligned.
    ''' </summary>
    Function DataToListViewItem(ByVal RecordArray() As Byte) As ListViewItem

        Dim FlashDataTS As Single
        Dim FlashDataBool As Byte
        Dim FlashDataInteger As Integer
        Dim FlashDataSingle As Single
        'Add some bytes to the StatusData1D array:
        Dim Lnt As Integer = Sensor.StatusData1D.GetUpperBound(0) + 8
        ReDim Preserve Sensor.StatusData1D(Lnt)
        For i As Integer = Lnt - 7 To Lnt
            Sensor.StatusData1D(i) = RecordArray(i Mod 8)
        Next i
        If FactoryVersion Then
            Dim M3DataRecord1 As New ListViewItem
            Try
                ' The event number is little-endian in bytes 0-1. For example, bytes 5 and 1 give
                ' 5 + 256 = 261, and zero means the slot was never stored.
                M3DataRecord1.Text = CStr(RecordArray(0) + (256 * RecordArray(1)))
                If M3DataRecord1.Text = "0" Then M3DataRecord1.Text = "unstored"
            Catch ex As Exception
                M3DataRecord1.Text = "???"
            End Try
            Try
                ' The range is little-endian in bytes 4-5 and is divided by 64 on 50 models and by
                ' 128 otherwise. For example, bytes 0 and 1 give 256, which shows as "4.00" or
                ' "2.00".
                FlashDataSingle = RecordArray(4) + (256 * RecordArray(5))
                Try
                    If Sensor.ModelFreq = 50 Then
                        FlashDataSingle /= 64
                    Else
                        FlashDataSingle /= 128
                    End If
                Catch ex As Exception
                    ' When ProcessCommError says to stop, the row is returned with only the
                    ' columns added so far.
                    If ProcessCommError() Then Return M3DataRecord1
                End Try
                M3DataRecord1.SubItems.Add(Format(FlashDataSingle, "###.00")) 'Microseconds 
            Catch ex As Exception
                M3DataRecord1.SubItems.Add("???") 'Microseconds 
            End Try

            Try 'Target Strength
                FlashDataBool = CByte(RecordArray(2) And 3)
                M3DataRecord1.SubItems.Add(TS(FlashDataBool))
            Catch ex As Exception
                M3DataRecord1.SubItems.Add("???")
            End Try

            Try 'Error
                ' Masking then integer-dividing by the mask's lowest bit shifts the field down to
                ' an index of 0 or 1.
                FlashDataInteger = (RecordArray(2) And &H80) \ &H80
                M3DataRecord1.SubItems.Add(ErrText(FlashDataInteger))
            Catch ex As Exception
                M3DataRecord1.SubItems.Add("???")
            End Try

            Try 'Sensitivity
                FlashDataInteger = (RecordArray(3) And &HE0) \ &H20
                M3DataRecord1.SubItems.Add(Sensitivity(FlashDataInteger))
            Catch ex As Exception
                M3DataRecord1.SubItems.Add("???")
            End Try
            Try       'Echo Detect
                ' This value fills the "Min.  Dist." column of the factory layout.
                FlashDataInteger = (RecordArray(3) And &H2) \ &H2
                M3DataRecord1.SubItems.Add(ED(FlashDataInteger))
            Catch ex As Exception
                M3DataRecord1.SubItems.Add("???")
            End Try
            Try       'Temperature Source
                ' This value fills the "Temperature" column, ahead of the numeric deg C column.
                FlashDataInteger = (RecordArray(3) And &H4) \ &H4
                M3DataRecord1.SubItems.Add(PresetTemperature(FlashDataInteger))
            Catch ex As Exception
                M3DataRecord1.SubItems.Add("???")
            End Try
            Try       'Temp deg C
                ' Byte 6 scaled by 0.587085, minus 50. For example, 128 gives 75.147 - 50 =
                ' 25.147, shown as "25.1".
                FlashDataSingle = CSng(CInt(RecordArray(6)) * 0.587085) - 50.0F
                M3DataRecord1.SubItems.Add(Format(FlashDataSingle, "##.0"))
            Catch ex As Exception
                M3DataRecord1.SubItems.Add("???")
            End Try

            If ShowPingNumber Then
                Dim CyclesArray(3) As String
                Dim GainArray(3) As String
                ' Model frequencies other than 50, 95 and 150 leave both arrays unfilled.
                Select Case Sensor.ModelFreq
                    Case 50
                        CyclesArray(0) = CStr(4)
                        CyclesArray(1) = CStr(1)
                        CyclesArray(2) = CStr(10)
                        CyclesArray(3) = CStr(10)
                        GainArray(0) = "Low"
                        GainArray(1) = "Low"
                        GainArray(2) = "Low"
                        GainArray(3) = "High"
                    Case 95
                        CyclesArray(0) = CStr(1)
                        CyclesArray(1) = CStr(10)
                        CyclesArray(2) = CStr(10)
                        CyclesArray(3) = CStr(20)
                        GainArray(0) = "Low"
                        GainArray(1) = "Low"
                        GainArray(2) = "High"
                        GainArray(3) = "High"
                    Case 150
                        CyclesArray(0) = CStr(1)
                        CyclesArray(1) = CStr(10)
                        CyclesArray(2) = CStr(10)
                        CyclesArray(3) = CStr(10)
                        GainArray(0) = "Low"
                        GainArray(1) = "High"
                        GainArray(2) = "High"
                        GainArray(3) = "High"

                End Select
                ' Bits 3-4 of byte 3 give an index 0-3 that selects both the cycles count and the
                ' gain for this model.
                FlashDataInteger = (RecordArray(3) And &H18) \ &H8
                Try       'Number of pings
                    M3DataRecord1.SubItems.Add(CyclesArray(FlashDataInteger))
                Catch ex As Exception
                    M3DataRecord1.SubItems.Add("???")
                End Try

                Try       'Gain
                    M3DataRecord1.SubItems.Add(GainArray(FlashDataInteger))
                Catch ex As Exception
                    M3DataRecord1.SubItems.Add("???")
                End Try
            Else
                Try       'Short Gain
                    FlashDataInteger = (RecordArray(2) And &H10) \ &H10
                    M3DataRecord1.SubItems.Add(Gain(FlashDataInteger))
                Catch ex As Exception
                    M3DataRecord1.SubItems.Add("???")
                End Try

                Try       'Long Gain
                    FlashDataInteger = (RecordArray(3) And &H18) \ &H8
                    M3DataRecord1.SubItems.Add(Gain(FlashDataInteger))
                Catch ex As Exception
                    M3DataRecord1.SubItems.Add("???")
                End Try
            End If


            Try       'Echo detect
                ' Bit 0 fills the "Block Dist." column, so it is distinct from the bit 1 value
                ' shown earlier.
                FlashDataInteger = (RecordArray(3) And &H1)
                M3DataRecord1.SubItems.Add(ED(FlashDataInteger))
            Catch ex As Exception
                M3DataRecord1.SubItems.Add("???")
            End Try
            Try       'Radio Strength
                FlashDataInteger = (RecordArray(2) And &HC) \ &H4
                M3DataRecord1.SubItems.Add(Radio(FlashDataInteger))
            Catch ex As Exception
                M3DataRecord1.SubItems.Add("???")
            End Try
            Try
                ' Byte 7 times 0.025, minus 0.35. For example, 150 gives 3.75 - 0.35 = 3.4 volts.
                FlashDataSingle = (CInt(RecordArray(7)) * 0.025F) - 0.35F 'Volts
                M3DataRecord1.SubItems.Add(Format(FlashDataSingle, "##.0"))
            Catch ex As Exception
                M3DataRecord1.SubItems.Add("???")
            End Try
            Return M3DataRecord1
        Else
            ' The standard layout decodes the same fields with the same formulas, but adds only
            ' eight columns and in a different order: event, range, target, temperature, radio,
            ' battery, sensitivity, error.
            Dim M3DataRecord1 As New ListViewItem
            Try
                M3DataRecord1.Text = CStr(RecordArray(0) + (256 * RecordArray(1)))
                If M3DataRecord1.Text = "0" Then M3DataRecord1.Text = "unstored"
            Catch ex As Exception
                M3DataRecord1.Text = "???"
            End Try
            Try  'Range
                ' CInt keeps the arithmetic in Integer, and the scale matches the factory branch.
                FlashDataSingle = CInt(RecordArray(4)) + (256 * RecordArray(5))

                Try
                    If Sensor.ModelFreq = 50 Then
                        FlashDataSingle /= 64
                    Else
                        FlashDataSingle /= 128
                    End If
                Catch ex As Exception
                    If ProcessCommError() Then Return M3DataRecord1
                End Try
                M3DataRecord1.SubItems.Add(Format(FlashDataSingle, "###.00"))
            Catch ex As Exception
                M3DataRecord1.SubItems.Add("???")
            End Try

            Dim TSByte As Byte
            Try 'Target Strength
                TSByte = RecordArray(2) And &H3
                M3DataRecord1.SubItems.Add(TS(TSByte))
            Catch ex As Exception
                M3DataRecord1.SubItems.Add("???")
            End Try
            Try 'Temperature
                'Since the SMart8 measures temperature at each ping,
                'this value includes only one byte:
                FlashDataSingle = CSng(CInt(RecordArray(6)) * 0.587085) - 50.0F
                M3DataRecord1.SubItems.Add(Format(FlashDataSingle, "##.0"))
            Catch ex As Exception
                M3DataRecord1.SubItems.Add("???")
            End Try
            Try  'Radio Strength
                FlashDataInteger = (RecordArray(2) And &HC) \ &H4
                M3DataRecord1.SubItems.Add(Radio(FlashDataInteger))
            Catch ex As Exception
                M3DataRecord1.SubItems.Add("???")
            End Try
            Try
                FlashDataSingle = (CInt(RecordArray(7)) * 0.025F) - 0.35F 'Volts
                M3DataRecord1.SubItems.Add(Format(FlashDataSingle, "##.0"))
            Catch ex As Exception
                M3DataRecord1.SubItems.Add("???")
            End Try
            Try
                FlashDataInteger = (RecordArray(3) And &HE0) \ &H20
                M3DataRecord1.SubItems.Add(Sensitivity(FlashDataInteger))
            Catch ex As Exception
                M3DataRecord1.SubItems.Add("???")
            End Try

            Try
                FlashDataInteger = (RecordArray(2) And &H80) \ &H80
                M3DataRecord1.SubItems.Add(ErrText(FlashDataInteger))
            Catch ex As Exception
                M3DataRecord1.SubItems.Add("???")
            End Try
            Return M3DataRecord1
        End If
    End Function


    ''' <summary>
    ''' Also empties Sensor.StatusData1D, so the buffer and the table start together from zero rows.
    ''' InitHistoryViewer is needed because Clear removes the columns as well as the items.
    ''' </summary>
    Private Sub ClearHistoryInPC()
        lvHistoryViewer.Clear()
        Sensor.StatusData1D = New Byte() {}
        InitHistoryViewer()
    End Sub

    Private Sub btnClearTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearTable.Click
        btnClearTableClick()
    End Sub

    ''' <summary>
    ''' Performs the same reset as ClearHistoryInPC.
    ''' </summary>
    Private Sub btnClearTableClick()
        lvHistoryViewer.Clear()
        Sensor.StatusData1D = New Byte() {}
        InitHistoryViewer()
    End Sub

    Private Sub btnDataPicker_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDataPicker.Click
        ' Both lists are cleared first, so repeated clicks do not pile up duplicate names before
        ' the picker opens modally.
        colShown.Clear()
        colShown.Add("Event Number")
        colShown.Add("Range")
        colShown.Add("Target Strength")
        colShown.Add("Error")
        colShown.Add("Temperature")
        colShown.Add("Radio Strength")
        colShown.Add("Battery Voltage")
        colHidden.Clear()
        colHidden.Add("Sensitivity")
        colHidden.Add("Minimum Distance")
        colHidden.Add("Temperature Source")
        colHidden.Add("Short Ping Gain")
        colHidden.Add("Long Ping Gain")
        colHidden.Add("Blocking Distance")
        frmDataPicker = New frmDataPicker(colShown, colHidden)
        frmDataPicker.ShowDialog()
    End Sub

#End Region

End Class
