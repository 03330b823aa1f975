' Lets the operator start and stop saving of auto-sent sensor data, and passes the file-path,
' numbering, DST and record-retention choices to M3Communication. On load it restores settings,
' disables itself and starts a one-shot timer. The timer's tick opens the port, discards bytes
' that arrived meanwhile and re-enables the form. Checking cbSaveData opens the port and
' subscribes to byte-count, file-opened and error events from AcousticSensors.EventSource, while
' unchecking it sets AbortComm, waits, unsubscribes and closes the port. Closing logs any unread
' bytes when comm monitoring is on, then unchecks cbSaveData before the stream writers are closed.
Imports AcousticSensors

Public Class frmMonitorAutoSend
    Dim MsgPtr As Integer
    Dim BytesToReceive As Integer
    Dim Record As String
    Dim FileHeader As String = "Date & Time, MAC,Event #,Status1,Status2,Range,Temperature,Battery Volts"
    Dim BytesReceived As Long
    Dim EventLSB As Integer
    Dim RangeLSB As Integer
    Dim EventsYetToProcess As Integer
    Dim WaitingForChecksum As Boolean
    ''' <summary>
    ''' Created in Load and placed to the right of lblBR, updated by ByteReceived with the running
    ''' byte count, and disposed when the form closes.
    ''' </summary>
    Private lblBytesReceived As MyLabel
    Dim strFileName As String
    Dim SavePathInSettings As Boolean = True

    Private Sub frmMonitorAutoSend_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If M3Communication.MonitorComm Then
            Dim DiscardedBytes As String
            ' Any failure while reading or logging is swallowed by the empty Catch, so closing
            ' always goes on to uncheck cbSaveData.
            Try
                M3Communication.AutoSendMonitorCommMsg = M3Communication.AutoSendMonitorCommMsg & vbCrLf & DateTime.Now.ToString & "  (Auto-Send Monitor closing)"
                DiscardedBytes = ""
                ' BytesToRead is sampled once, so bytes arriving during the loop are left unread.
                ' Each byte is logged as a decimal value followed by a space, e.g. bytes 13 and 10
                ' give "13 10 ".
                Dim BytesDiscarded As Integer = M3Communication.SerialPort.BytesToRead
                Dim iBytes As Integer
                For iBytes = 1 To BytesDiscarded
                    DiscardedBytes = DiscardedBytes & M3Communication.SerialPort.ReadByte.ToString & " "    'Read and discard bytes.
                Next iBytes
                M3Communication.AutoSendMonitorCommMsg = M3Communication.AutoSendMonitorCommMsg & vbCrLf & BytesDiscarded.ToString & " unprocessed bytes discarded"
                If BytesDiscarded > 0 Then M3Communication.AutoSendMonitorCommMsg = M3Communication.AutoSendMonitorCommMsg & ":" & vbCrLf & DiscardedBytes
                M3Communication.M3CommSW.WriteLine(M3Communication.AutoSendMonitorCommMsg)
                M3Communication.M3CommSW.Flush()
            Catch ex As Exception

            End Try
        End If
        ' Must come before the stream writers are closed: unchecking runs cbSaveData_CheckedChanged,
        ' which aborts the receive loop, removes the event handlers and closes the port.
        cbSaveData.Checked = False
        M3Communication.CloseStreamWriters()
        ' If Load never ran, lblBytesReceived is Nothing and Dispose throws, which the empty Catch
        ' absorbs.
        Try
            lblBytesReceived.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmMonitorAutoSend_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setting these two buttons runs their CheckedChanged handlers, which write the same
        ' choice back to settings and to M3Communication.LatestEventOnly.
        rbSaveRecent.Checked = My.Settings.SaveMostRecentRecordOnly
        rbSaveAll.Checked = Not My.Settings.SaveMostRecentRecordOnly
        lblBytesReceived = New MyLabel
        lblBytesReceived.TextAlign = lblBR.TextAlign
        ' Centers the new label on lblBR. CInt rounds halves to even, e.g. Top 10 and Height 19
        ' gives 10 + CInt(9.5) = 20, minus half the new label's height.
        lblBytesReceived.Top = lblBR.Top + CInt(lblBR.Height / 2) - CInt(lblBytesReceived.Height / 2)
        lblBytesReceived.Left = lblBR.Left + lblBR.Width + 10
        lblBytesReceived.AutoSize = True
        lblBytesReceived.BackColor = Color.White
        lblBytesReceived.Visible = True
        Me.Controls.Add(lblBytesReceived)
        lblAutoSendFilePath.Text = ""
        M3Communication.BytesReceived = 0
        lblBytesReceived.Text = "0"
        M3Communication.FirstPass = True
        M3Communication.AutoSendMonitorCommMsg = ""
        'Set the file path and file path selection to what was last saved in settings:
        lblAutoSendFilePath.Text = My.Settings.AutoSendFilePath

        ' As above, rbAppendNumber_CheckedChanged runs here and copies the choice into
        ' AutoSendUserSelections.AppendNumber.
        rbAppendNumber.Checked = My.Settings.AutoSendAppendNumber
        rbOverwriteFile.Checked = Not My.Settings.AutoSendAppendNumber

        ' The DST choice is reset to "do not disable" on every load rather than restored from
        ' settings.
        rbTimedDisableDST.Checked = False
        rbDoNotDisableDST.Checked = True
        ' With no saved DST time, the label shows the current local time instead.
        If My.Settings.DstDateTime = "" Then
            Dim dstdate As Date = New Date  'Make sure this always starts with a clean slate
            dstdate = Now()   'a good first value
            lblDateTime.Text = dstdate.ToString
        Else
            lblDateTime.Text = My.Settings.DstDateTime
        End If
        ' Unchecking runs cbSaveData_CheckedChanged, which aborts receiving, unsubscribes and
        ' closes the port.
        If cbSaveData.Checked = True Then cbSaveData.Checked = False 'Be sure the file stream is not open, no matter how we get here.
        AutoSendSelectionsToDLL()
        ' After the line above cbSaveData is unchecked at this point, so the label reads "(none)".
        If cbSaveData.Checked = False Then
            lblUsedFilePath.Text = "(none)"
        Else
            lblUsedFilePath.Text = "[none yet - waiting for data]"
        End If

        ' Keeps the operator from checking cbSaveData until the timer tick has discarded stale
        ' bytes.
        Me.Enabled = False  'Get rid of this if you need to access the form
        tmrAutoSendStartUp.Enabled = True


    End Sub

    Private Sub tmrAutoSendStartUp_Tick(sender As System.Object, e As System.EventArgs) Handles tmrAutoSendStartUp.Tick

        tmrAutoSendStartUp.Enabled = False ' make this a one-shot

        M3Communication.OpenPortIf()
        ' The returned count drives the loop below, which reads and records exactly that many
        ' bytes before Auto-Send processing begins.
        Dim BytesDumped As Integer = M3Communication.WaitForCommQuietTime()  'Dump any bytes recieved while we were buttoning up the GUI.
        Dim iBC As Integer
        Dim DiscardedBytes As String = ""
        For iBC = 1 To BytesDumped
            DiscardedBytes &= M3Communication.SerialPort.ReadByte() & " "
            'Throw away any bytes that we've gotten so far
        Next
        If M3Communication.MonitorComm Then
            Try
                M3Communication.M3CommSW.WriteLine(vbCrLf & "Bytes Discarded: " & DiscardedBytes)
                M3Communication.M3CommSW.WriteLine(vbCrLf & "*** " & BytesDumped.ToString & " bytes discarded before processing Auto-Send data ***")
                M3Communication.M3CommSW.Flush()
            Catch ex As Exception

            End Try
        End If

        ' Re-enables the form only after the port is open and stale bytes are drained.
        Me.Enabled = True  'Get rid of this if you need to access the form

    End Sub

    Private Sub AutoSendSelectionsToDLL()
        ' If CDate fails on a malformed DstDateTime, ClearDstTime keeps its previous value and
        ' execution continues to the AutoSendFileName assignment.
        On Error Resume Next
        M3Communication.AutoSendUserSelections.BaseFilePath = lblAutoSendFilePath.Text
        M3Communication.AutoSendUserSelections.AppendNumber = rbAppendNumber.Checked
        M3Communication.AutoSendUserSelections.ClearDST = rbTimedDisableDST.Checked
        If My.Settings.DstDateTime <> "" Then
            M3Communication.AutoSendUserSelections.ClearDstTime = CDate(My.Settings.DstDateTime)
        End If
        ' The file name comes straight from settings, while BaseFilePath comes from the label that
        ' Load filled from the same setting.
        M3Communication.AutoSendFileName = My.Settings.AutoSendFilePath
    End Sub

    ''' <summary>
    ''' Raised through NumberOfBytesReceived while saving is on; it shows the count it is passed
    ''' rather than adding to the label.
    ''' </summary>
    Private Sub ByteReceived(ByVal NumBytes As Long)
        lblBytesReceived.Text = NumBytes.ToString
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()

    End Sub

 
    Private Sub rbTimedDisableDST_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbTimedDisableDST.CheckedChanged
        M3Communication.AutoSendUserSelections.ClearDST = rbTimedDisableDST.Checked
    End Sub

    Private Sub btnEditDateAndTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditDateAndTime.Click
        Call frmDateTimePicker.ShowDialog()
    End Sub


    Private Sub cbSaveData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSaveData.CheckedChanged

        ' Each check adds one subscription to every event, and each uncheck removes one, so the
        ' two branches must stay paired.
        If cbSaveData.Checked = True Then
            lblBytesReceived.Text = "0"
            M3Communication.OpenPortIf()    'Allow to set independently of monitor box
            M3Communication.AddDataReceivedHandler()    ' enables listener without terminal mode monitor
            AddHandler AcousticSensors.EventSource.NumberOfBytesReceived, AddressOf ByteReceived
            AddHandler AcousticSensors.EventSource.AutoSendFileOpened, AddressOf AutoSendFileNameHandler
            AddHandler AcousticSensors.EventSource.GenericError, AddressOf GenericErrorHandler
        Else
            Try
                ' The 200 ms wait gives the receive loop time to see the abort flag before its
                ' handlers are removed and the port is closed.
                AcousticSensors.M3Communication.AbortComm = True  'This will force exit of the receive loop

                Call WaitMSecs(200)
            Catch ex As Exception

            End Try
            Try
                RemoveHandler AcousticSensors.EventSource.NumberOfBytesReceived, AddressOf ByteReceived
            Catch ex As Exception

            End Try
            Try
                RemoveHandler AcousticSensors.EventSource.AutoSendFileOpened, AddressOf AutoSendFileNameHandler
            Catch ex As Exception

            End Try
            Try
                RemoveHandler AcousticSensors.EventSource.GenericError, AddressOf GenericErrorHandler
            Catch ex As Exception

            End Try
            Try
                ' Passing True selects the shutdown mode that the existing comment describes.
                M3Communication.RemoveDataReceivedHandler(True) 'Shut down data receiver without removing event handler
            Catch ex As Exception

            End Try

            ' ClosePort sits outside any Try, so an exception here reaches the caller, including
            ' FormClosing.
            M3Communication.ClosePort()
        End If
    End Sub


    ''' <summary>
    ''' Shows errors raised by AcousticSensors while saving is on.
    ''' </summary>
    Private Sub GenericErrorHandler(ByVal Message As String)
        MsgBox(Message, , "Program Exception")
    End Sub

    ''' <summary>
    ''' Shows the file path that M3Communication reports after opening an Auto-Send file.
    ''' </summary>
    Private Sub AutoSendFileNameHandler(ByVal FileName As String)
        lblUsedFilePath.Text = FileName
    End Sub

    Private Sub btnEditFilePath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditFilePath.Click
        '
        ' ShowDialog form allows the operator to set the correct base file path
        '
        frmEditFilePath.ShowDialog()
    End Sub

    ''' <summary>
    ''' The choice is stored in settings so the next Load restores it, and it is also applied to the
    ''' live selections at once.
    ''' </summary>
    Private Sub rbAppendNumber_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbAppendNumber.CheckedChanged
        If rbAppendNumber.Checked = True Then
            My.Settings.AutoSendAppendNumber = True
            M3Communication.AutoSendUserSelections.AppendNumber = True
        Else
            My.Settings.AutoSendAppendNumber = False
            M3Communication.AutoSendUserSelections.AppendNumber = False
        End If
    End Sub

    ''' <summary>
    ''' Load sets this button and rbSaveAll to opposite values, so when the selection moves both
    ''' handlers run and write the same value.
    ''' </summary>
    Private Sub rbSaveRecent_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSaveRecent.CheckedChanged
        My.Settings.SaveMostRecentRecordOnly = rbSaveRecent.Checked
        M3Communication.LatestEventOnly = rbSaveRecent.Checked
    End Sub

    Private Sub rbSaveAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSaveAll.CheckedChanged
        My.Settings.SaveMostRecentRecordOnly = Not rbSaveAll.Checked
        M3Communication.LatestEventOnly = Not rbSaveAll.Checked
    End Sub
End Class
