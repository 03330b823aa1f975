''' <summary>
''' A bench form for sending a framed command over the shared serial port and watching the raw bytes
''' that come back. The send handler builds the frame from a MAC address and the typed command
''' bytes, then adds a checksum and writes it. It then loops, reading replies until the Stop button
''' sets StopWaiting. The load, list, checkbox and text handlers enable Send only when a MAC source
''' is available. The Stop handler swaps the buttons back.
''' </summary>
Public Class frmFactory
    Private StopWaiting As Boolean

    Private Sub btnSendCommand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendCommand.Click
        Dim sw As New AcousticSensors.Stopwatch

        ' The frame holds eight MAC bytes, then the command bytes, then one checksum byte, so the
        ' 80-byte buffer fits up to 71 command bytes.
        Dim BytesOut(79) As Byte
        lstBytesSent.Items.Clear()
        lstBytesBack.Items.Clear()
        ' Clearing pending input makes the reply list show only bytes that arrive after this send.
        AcousticSensors.M3Communication.SerialPort.DiscardInBuffer()
        Dim MacFromList As String = ""

        If cbUseThisMac.Checked Then
            MacFromList = txtManualMac.Text
        Else
            MacFromList = lstMacs.SelectedItem
        End If

        '' Adding Mac Address to the front of the BytesOut
        Dim arrMacHexStr As String() = MacFromList.Split(New Char() {":"c})
        Dim I As Integer
        Dim HexStr As String
        Dim HexVal As Integer
        For I = 0 To 7
            HexStr = Trim(arrMacHexStr(I))
            HexVal = Convert.ToInt32(HexStr, 16)
            BytesOut(I) = HexVal
        Next
        '' End Mac

        MacFromList = txtManualBytesOut.Text
        ' Command tokens are decimal byte values separated by spaces. Repeated spaces are dropped.
        ' With no tokens, the checksum 0 lands at index 8.
        Dim arrByteCmd As String() = MacFromList.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        Dim Checksum As Integer = 0
        For I = 0 To arrByteCmd.GetUpperBound(0)
            Dim B As Byte
            B = arrByteCmd(I)
            BytesOut(I + 8) = B
            Checksum += B
        Next
        ' The checksum sums only the command bytes, not the MAC, and keeps the low eight bits. For
        ' example, "1 2 255" gives 258 And 255 = 2.
        Checksum = Checksum And 255
        BytesOut(arrByteCmd.GetUpperBound(0) + 9) = Checksum
        For I = 0 To arrByteCmd.GetUpperBound(0) + 9
            lstBytesSent.Items.Add(CStr(BytesOut(I)))
        Next

        sw.StopTimer()
        Dim IndexCounter As Integer = -1

        ' This writes n+9 bytes, where n is the number of tokens: the MAC, the commands and the
        ' checksum.
        AcousticSensors.M3Communication.SerialPort.Write(BytesOut, 0, arrByteCmd.GetUpperBound(0) + 10)
        sw.StartTimer()
        StopWaiting = False
        btnSendCommand.Visible = False
        btnStopWaiting.Visible = True
        Me.Refresh()
        Dim ResponseTimeSet As Boolean = False
        ' DoEvents lets the Stop button run and set StopWaiting. Without it, this loop could never
        ' end.
        Do
            Application.DoEvents()
            If AcousticSensors.M3Communication.SerialPort.BytesToRead > 0 Then
                If ResponseTimeSet = False Then
                    txtResponseTime.Text = sw.ElapsedTime
                    ResponseTimeSet = True
                End If
                IndexCounter += 1
                Dim IndexCounterDisplay As Integer = IndexCounter
                ' A blank or non-numeric offset is ignored, so the raw index is shown.
                Try
                    IndexCounterDisplay += CType(txtOffset.Text, Integer)
                Catch ex As Exception
                End Try
                MacFromList = AcousticSensors.M3Communication.SerialPort.ReadByte
                lstBytesBack.Items.Add(IndexCounterDisplay.ToString & " " & MacFromList)
            End If
        Loop Until StopWaiting
        sw = Nothing

    End Sub

    Private Sub lstMacs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstMacs.SelectedIndexChanged
        btnSendCommand.Enabled = True
    End Sub

    Private Sub frmFactory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AcousticSensors.M3Communication.OpenPortIf()

        btnSendCommand.Enabled = False
    End Sub

    Private Sub btnStopWaiting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStopWaiting.Click
        StopWaiting = True
        btnSendCommand.Visible = True
        btnStopWaiting.Visible = False
    End Sub
    Private Sub txtManualMac_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtManualMac.TextChanged
        ' Send is enabled when the manual MAC box is checked or a list entry is selected.
        btnSendCommand.Enabled = cbUseThisMac.Checked OrElse lstMacs.SelectedIndex <> -1
    End Sub

    Private Sub cbUseThisMac_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbUseThisMac.CheckedChanged
        If cbUseThisMac.Checked Then
            btnSendCommand.Enabled = True
        Else
            If lstMacs.SelectedIndex = -1 Then
                btnSendCommand.Enabled = False
            End If
        End If
    End Sub
End Class
