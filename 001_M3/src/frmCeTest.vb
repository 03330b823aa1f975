' Runs a timed polling test against a single sensor and logs each poll as one CSV line, flagging
' failed polls with a short code. The Start handler checks the target file, finds exactly one
' sensor on first use, opens the writer, writes a header, and then stays inside RunCeTest. That
' loop pumps UI messages until the timer's Tick sets TimeToQuery, queries the sensor, decodes the
' reply or records a failure code, and repeats until AbortTest is set. EndTest then closes the
' file and proposes the next free file path; RequestTime and ResponseTime are shared with the
' record writers.
Imports System.Threading
Imports System.IO
Imports AcousticSensors

Partial Public Class frmCeTest
    Private ResponseTime As String
    Private RequestTime As String
    ''' <summary>
    ''' When True, the header and every record carry both the request and response time columns;
    ''' otherwise only the request time is written.
    ''' </summary>
    Private ShowResponseTimes As Boolean = True
    ''' <summary>
    ''' Set at start and after each invalid record, so only the first valid record after a failure
    ''' posts a message.
    ''' </summary>
    Private LastRecordWasInvalid As Boolean
    Private RecordCount As Integer
    Private TestSensor As M3Sensor
    Private PollInterval As Integer = 7000  'poll interval in milliseconds
    ''' <summary>
    ''' Set by the timer's Tick and cleared by the test loop just before each query.
    ''' </summary>
    Private TimeToQuery As Boolean
    Private AbortTest As Boolean
    ''' <summary>
    ''' Nothing while no test file is open; OpenFileWriterIf creates it only when Nothing, and
    ''' EndTest disposes it and sets it back to Nothing.
    ''' </summary>
    Private CeFileWriter As System.IO.StreamWriter
    Private BaseFilePath As String = "C:\Syrifen\SyrifenCeTestData-"
    Private FullFilePath As String
    Private CeFileHeader As String = "Date & Time,Event #,Range,"
    ''' <summary>
    ''' The sensor MAC and today's date are appended to whichever header is chosen when the test
    ''' starts.
    ''' </summary>
    Private CeFileHeaderWrt As String = "Message Sent,Response,Event #,Range,"
    Private Sub CeTest_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        My.Settings.TimeOut = 3000
        My.Settings.MaxTries = 1
        My.Settings.Save()
        CeTestVersion = True
        ShowNextFilePath()
        btnStartTest.Select()
        btnEndTest.Enabled = False
        Label1.Visible = False
        Label6.Visible = False
    End Sub
    Friend Sub Message(ByVal NewMessage As String)
        lstMessages.Items.Add(NewMessage)
        ' Selecting the last item scrolls to the newest message, and Refresh repaints at once
        ' because the test loop holds the UI thread between DoEvents calls.
        lstMessages.SelectedIndex = lstMessages.Items.Count - 1
        lstMessages.Refresh()
    End Sub
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Setting AbortTest first lets a running test loop see it during DoEvents before the form
        ' closes and End stops the process.
        AbortTest = True
        Application.DoEvents()
        Me.Close()
        End
    End Sub
    Private Sub btnSelectCommPort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectCommPort.Click
        ' Hides every control on the settings form and then shows only the port-selection ones, so
        ' the dialog acts as a port picker.
        For Each ctl As Control In frmProgramSettings.Controls
            ctl.Visible = False
        Next
        frmProgramSettings.lblSerPort.Visible = True
        frmProgramSettings.cbbCOMPorts.Visible = True
        frmProgramSettings.btnOK.Visible = True
        frmProgramSettings.btnCancel.Visible = True
        frmProgramSettings.ShowDialog()
    End Sub
    ''' <summary>
    ''' Tick only raises a flag; the query itself runs in RunCeTest, so a slow query cannot overlap
    ''' the next one.
    ''' </summary>
    Private Sub tmrCeTest_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrCeTest.Tick
        TimeToQuery = True
    End Sub
    ''' <summary>
    ''' Returns True if a writer is already open or was just created; on failure it reports, calls
    ''' EndTest(False) to reset the buttons and path without a "file closed" line, and returns False
    ''' so Start stops.
    ''' </summary>
    Private Function OpenFileWriterIf() As Boolean
        If CeFileWriter Is Nothing Then
            Try
                CeFileWriter = New StreamWriter(FullFilePath)
                OpenFileWriterIf = True
            Catch
                Message("Error encountered, terminating test")
                MsgBox(Err.Description, , "Exception Encountered")
                EndTest(False)
                OpenFileWriterIf = False
            End Try
        Else : OpenFileWriterIf = True
        End If
    End Function
    Private Sub RecordToFile(ByVal Rec As String)
        lblRecord.Text = Rec
        CeFileWriter.WriteLine(Rec)
        ' Flushing after each line keeps the file current if the process ends mid-test.
        CeFileWriter.Flush()
    End Sub
    ''' <summary>
    ''' An invalid record puts a code such as NVR or CSE in the event column and 0 in the range
    ''' column, and still counts toward RecordCount.
    ''' </summary>
    Private Sub InvalidRecordToFile(ByVal EventFieldString As String)
        If ShowResponseTimes Then
            RecordToFile(RequestTime & "," & ResponseTime & "," & EventFieldString & "," & 0.ToString)

        Else : RecordToFile(RequestTime & "," & EventFieldString & "," & 0.ToString)
        End If
            RecordCount += 1
        lblRecordsStored.Text = RecordCount.ToString
        LastRecordWasInvalid = True
    End Sub
    Private Function DateAndTime() As String
        DateAndTime = " " & DateTime.Now.ToString
    End Function
    Private Sub ShowNextFilePath()
        ' A new name is generated only when the box is empty or still begins with the base prefix,
        ' so a path the user typed is kept; if files ending in 1.csv and 2.csv exist, 3.csv is
        ' chosen.
        If Mid(txtFilePath.Text, 1, Len(BaseFilePath)) = BaseFilePath Or txtFilePath.Text = "" Then
            Dim i = 1
            While True
                FullFilePath = BaseFilePath & i.ToString & ".csv"
                If Not File.Exists(FullFilePath) Then Exit While
                i += 1
            End While
            txtFilePath.Text = FullFilePath
        Else : FullFilePath = txtFilePath.Text
        End If
        lblDataStoragePath.Text = "Next Data Storage Path:"
    End Sub

    Private Sub btnStartTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartTest.Click
        Message("Start Test")
        lblMac.Text = ""
        lblRecord.Text = ""
        lblRecordsStored.Text = ""
        LastRecordWasInvalid = True
        FullFilePath = txtFilePath.Text
        If File.Exists(FullFilePath) Then
            If MsgBox(FullFilePath & " exists. Overwrite?", MsgBoxStyle.YesNo, "Overwrite Confirmation") = MsgBoxResult.No Then
                Message("Test Terminated")

                Exit Sub
            End If
        End If
        ' The sensor search runs only on the first start; later starts reuse TestSensor.
        If TestSensor Is Nothing Then
            frmMain.SearchForSensorsExec(False)
            Dim SensorCount As Integer = colSensors.Count
            Dim SensorString As String = " Sensors"
            If SensorCount = 1 Then SensorString = " Sensor"
            Message(SensorCount.ToString & SensorString & " Found")
            If SensorCount <> 1 Then
                Message("Terminating test - Exactly one sensor must be on line to perform test.")
                If SensorCount = 0 Then
                    Message("If the sensor's red LED is not blinking, then de-power it, ...")
                    Message("               press the commission button, and re-power it. ...")
                    Message("               Also check wiring and gateway power.")
                End If
                Exit Sub
            End If
            TestSensor = colSensors.Item(1)
        End If
        lblMac.Text = TestSensor.MACstring
        If OpenFileWriterIf() = False Then Exit Sub
        lblDataStoragePath.Text = "Current Data Storage Path:"
        lblDataStoragePath.Refresh()
        Dim Header As String = CeFileHeader
        If ShowResponseTimes Then Header = CeFileHeaderWrt
        Header &=  TestSensor.MACstring & "," & Today
        RecordToFile(Header)
        btnEndTest.Enabled = True
        btnStartTest.Enabled = False
        btnEndTest.Focus()
        ' RunCeTest returns only when the test ends, so this handler stays on the stack for the
        ' whole test.
        RunCeTest()
  End Sub
    Private Sub btnEndTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEndTest.Click
        Message("Test Terminated by user")
        AbortTest = True
    End Sub
    ''' <summary>
    ''' Errors from disposing are swallowed, for example when the writer was never opened.
    ''' </summary>
    Private Sub EndTest(Optional ByVal FcMessage As Boolean = True)
        tmrCeTest.Enabled = False
        TimeToQuery = False
        Try
            CeFileWriter.Dispose()
            Try
                CeFileWriter = Nothing
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try
        If FcMessage Then Message(FullFilePath & " file closed.")
        btnEndTest.Enabled = False
        btnStartTest.Enabled = True
        ShowNextFilePath()
    End Sub

    Private Sub RunCeTest()
        tmrCeTest.Interval = PollInterval
        tmrCeTest.Enabled = True
        TimeToQuery = True
        AbortTest = False
        RecordCount = 0
        While True              'Field test loop
            Application.DoEvents()
            ' Busy-waits with DoEvents until the next tick, checking AbortTest on every pass.
            Do While TimeToQuery = False    'delay loop
                If AbortTest Then Exit While
                Application.DoEvents()
            Loop
            Application.DoEvents()
            If AbortTest Then Exit While
            ' Cleared before the query so only the next tick can trigger another one.
            TimeToQuery = False
            Dim rspdata() As Byte = Nothing
            Try
                RequestTime = DateTime.Now.ToLongTimeString
                rspdata = TestSensor.AcquireNewData(True)
                ResponseTime = DateTime.Now.ToLongTimeString
            Catch ex As Exception
                ResponseTime = DateTime.Now.ToLongTimeString
                ' This one error number is logged as NVR; any other exception from the query is
                ' logged as CP.
                If Err.Number = -2147215948 Then
                    Message("No valid response from sensor.")
                    InvalidRecordToFile("NVR")
                Else
                    InvalidRecordToFile("CP")
                    Message("Problem getting data(1).")
                End If
                ' Jumps to the end of the loop body, skipping the decoding of a reply that was
                ' never received.
                GoTo Case3
            End Try
            'Cases:
            '1) timeout                      not trapped, trapped by NVR handler above
            '2) no valid message received    not trapped, trapped by NVR handler above
            '3) return message cmd is != 3? trapped. "no new data"
            '   range is outside of defined valid/invalid from last set parameters
            'in all cases other than case 1, a response was received at gateway, but 
            'something got screwed up in transmission(I think).
            Try
                ' A value of 3 in byte 3 marks a data reply; any other value is logged as a
                ' failure below.
                If rspdata(3) = 3 Then
                    Dim ReccntGD As Integer, range As Double, RangeF As String
                    ' Little-endian 16-bit count: bytes 4 and 5 of 16 and 2 give 16 + 512 = 528.
                    ReccntGD = rspdata(4) + 256 * rspdata(5)
                    range = rspdata(8) + 256.0 * rspdata(9)
                    ' Bit 0 of byte 7 picks the divisor: bytes 8 and 9 of 128 and 1 give 384,
                    ' which is 6.00 with the bit set and 3.00 without it.
                    If (rspdata(7) And 1) = 1 Then   'check binary/float bit
                        range /= 64
                    Else
                        range /= 128
                    End If
                    ' Writes the range with exactly two decimals, such as 6.00.
                    RangeF = Format(range, "###.00")
                    Dim ts As String
                    If ShowResponseTimes Then
                        ts = RequestTime & "," & ResponseTime & "," & ReccntGD.ToString() & "," & RangeF
                    Else : ts = RequestTime & "," & ReccntGD.ToString() & "," & RangeF
                    End If
                    RecordToFile(ts)
                    RecordCount += 1
                    lblRecordsStored.Text = RecordCount.ToString
                    If LastRecordWasInvalid Then
                        LastRecordWasInvalid = False
                        Message("Valid record written to file")
                    End If
                    GoTo Case3
                Else
                    ' A value of &HCA is logged as CSE; any other value is logged as ICR followed
                    ' by the byte, for example ICR7.
                    If rspdata(3) = &HCA Then
                        InvalidRecordToFile("CSE")
                    Else
                        If rspdata(3) <> 3 Then
                            InvalidRecordToFile("ICR" & rspdata(3).ToString)
                            Message("Problem getting data(2).")
                        End If
                    End If
                End If
            Catch ex As Exception
                ' Any exception while decoding, such as a reply shorter than ten bytes, is logged
                ' as EGR.
                InvalidRecordToFile("EGR")
                Message("Problem getting data(3).")
            End Try
Case3:
        End While        'Field test loop
        ' Reached only after AbortTest ends the loop; it closes the file and restores the buttons.
        EndTest()
    End Sub
End Class
