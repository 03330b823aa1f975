''' <summary>
''' The rules M3Communication rests on, through the M3Sensor calls the program makes, against a
''' scripted peer on a pty pair.
''' </summary>
<Collection("serial")>
Public Class CommTests
    Private Shared ReadOnly MAC() As Byte = {0, &H13, &HA2, 0, &H40, &H4B, &HAE, &HE6}
    Private Const MACString As String = "00:13:A2:00:40:4B:AE:E6"

    ''' <summary>A sensor that runs only its bootloader: New M3Sensor reads misc info and stops there.</summary>
    Private Shared Function BootloaderSensor(Peer As ScriptedPeer) As M3Sensor
        Peer.Script = Function(f) ScriptedPeer.Reply(MAC, 1, 251, 6, 250, 3)
        Dim Sensor As New M3Sensor(MACString)
        Peer.Frames.Clear()
        Return Sensor
    End Function

    <Fact>
    Public Sub FrameChecksumReplyAndBootloaderOnly()
        M3Communication.MaxTries = 2 : M3Communication.TimeOut = 1000
        Using Peer As New ScriptedPeer
            Peer.Script = Function(f) ScriptedPeer.Reply(MAC, 1, 251, 6, 250, 3)
            Dim Sensor As New M3Sensor(MACString)
            ' misc info as sent: MAC, IDTag 1, HostID 251, {5, 100}, checksum of the message bytes
            Assert.Equal(MAC.Concat(New Byte() {1, 251, 5, 100, (1 + 251 + 5 + 100) And 255}), Peer.Frames(0))
            ' only the bootloader answered: error 5557 inside New gives its version
            Assert.Equal(3, Sensor.BootloaderVersion)
            Assert.False(Sensor.FirmwareExists)
            Assert.True(Sensor.Available)

            ' a frame from another sensor is skipped; the reply is returned without the MAC
            Dim Other() As Byte = {0, &H13, &HA2, 0, &H40, &H4B, &HAE, &HE7}
            Peer.Script = Function(f) ScriptedPeer.Reply(Other, 1, 251, 9, 35, 16, 0, 1, 99).Concat(
                                      ScriptedPeer.Reply(MAC, 1, 251, 12, 35, 16, 0, 4, 10, 20, 30, 40)).ToArray()
            Peer.Frames.Clear()
            Dim Response() As Byte = Sensor.ReadEeprom(16, 4)
            Assert.Equal(MAC.Concat(New Byte() {1, 251, 8, 35, 16, 0, 4, (1 + 251 + 8 + 35 + 16 + 4) And 255}), Peer.Frames(0))
            Assert.Equal(New Byte() {1, 251, 12, 35, 16, 0, 4, 10, 20, 30, 40, (1 + 251 + 12 + 35 + 16 + 4 + 100) And 255}, Response)
        End Using
    End Sub

    <Fact>
    Public Sub BadChecksumAndSilenceRetriedThenNoValidResponse()
        M3Communication.MaxTries = 3 : M3Communication.TimeOut = 400
        Using Peer As New ScriptedPeer
            Dim Sensor As M3Sensor = BootloaderSensor(Peer)
            ' first try: a reply whose checksum is wrong; later tries: silence
            Peer.Script = Function(f)
                              If Peer.Frames.Count > 1 Then Return Nothing
                              Dim Bad() As Byte = ScriptedPeer.Reply(MAC, 1, 251, 12, 35, 16, 0, 4, 10, 20, 30, 40)
                              Bad(Bad.Length - 1) = CByte((Bad(Bad.Length - 1) + 1) And 255)
                              Return Bad
                          End Function
            Dim Number As Integer = 0
            Try
                Sensor.ReadEeprom(16, 4)
            Catch ex As Exception
                Number = Err.Number
            End Try
            Assert.Equal(vbObjectError + 5556, Number)
            Assert.Equal(3, Peer.Frames.Count)
        End Using
    End Sub

    <Fact>
    Public Sub FirmwareUploadNotConfirmedBySensorFails()
        M3Communication.MaxTries = 1 : M3Communication.TimeOut = 400
        Using Peer As New ScriptedPeer
            Dim Sensor As M3Sensor = BootloaderSensor(Peer)
            ' each step acknowledged, but the final checksum answered 70, not the success code 83
            Peer.Script = Function(f)
                              Select Case f(10)
                                  Case 5, 6 : Return ScriptedPeer.Reply(MAC, 1, 251, 6, &HC8, 250)
                                  Case 71 : Return ScriptedPeer.Reply(MAC, 1, 251, 6, &HC8, 71)
                                  Case 7 : Return ScriptedPeer.Reply(MAC, 1, 251, 7, 250, 13, 96)
                                  Case Else : Return ScriptedPeer.Reply(MAC, 1, 251, 6, 250, 70)
                              End Select
                          End Function
            Dim Message As String = ""
            Try
                Sensor.Bootload(New Byte(99) {})
            Catch ex As Exception
                Message = Err.Description
            End Try
            Assert.Equal("Sensor did not send success message (code 10)", Message)
        End Using
    End Sub

    <Fact>
    Public Sub AbortCommRaises5560AndSendsNothing()
        M3Communication.MaxTries = 2 : M3Communication.TimeOut = 1000
        Using Peer As New ScriptedPeer
            Dim Sensor As M3Sensor = BootloaderSensor(Peer)
            M3Communication.AbortComm = True
            Dim Number As Integer = 0
            Try
                Sensor.ReadEeprom(16, 4)
            Catch ex As Exception
                Number = Err.Number
            End Try
            Threading.Thread.Sleep(200)
            Assert.Equal(vbObjectError + 5560, Number)
            Assert.Empty(Peer.Frames)
            Assert.True(M3Communication.AbortComm)
            M3Communication.AbortComm = False
        End Using
    End Sub
End Class
