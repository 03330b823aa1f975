''' <summary>
''' The serial link to the M3 sensors (through the radio gateway, 9600 8-N-1). Sends framed
''' messages and waits for the sensor's reply, finds the sensors on the network, keeps the
''' communication log, and runs the Auto-Send receiver that writes unsolicited sensor records to
''' a CSV file.
''' Host to sensor frame: MAC(8), IDTag, HostID, Command..., checksum.
''' Sensor to host frame: MAC(8) of the sender, then the reply: IDTag, HostID, LEN, CODE, data...,
''' checksum, where LEN counts the reply from IDTag through the checksum.
''' The checksum is the low byte of the sum of every byte after the MAC.
''' Errors are raised with Err.Raise; callers test Err.Number:
''' vbObjectError+5556 no valid reply, +5557 only the bootloader answered, +5559 serial port
''' failure, +5560 aborted by the user (AbortComm).
''' </summary>
Public Module M3Communication

#Region " Settings "
    Public TimeOut As Integer = 8000                    ' ms to wait for a reply, per try
    Public MaxTries As Integer = 2                      ' tries before "No Valid Response"
    Public CommTimerInterval As Integer = 50            ' ms kept between messages; also the Auto-Send poll interval
    Public Discovery1stByteTimeout As Integer = 12000   ' ms to wait for the first discovery reply
    Public AbortComm As Boolean                         ' set by the user to stop a transfer; cleared by the callers
    Public ShowPingNumber As Boolean
    Public EnableASD As Boolean
    Public MonitorComm As Boolean                       ' log every frame to M3CommSW
    Public M3CommSW As IO.StreamWriter
    Public CommLogFilePath As String = "C:\M3 Communications.txt"
    Public SerialPort As New IO.Ports.SerialPort

    Private mPort As String = "COM1"
    ''' <summary>
    ''' A new name closes the port, so the next OpenPortIf opens the new one.
    ''' </summary>
    Public Property Port() As String
        Get
            Return mPort
        End Get
        Set(ByVal Value As String)
            If Value <> mPort Then
                ClosePort()
                mPort = Value
            End If
        End Set
    End Property
#End Region

#Region " Auto-Send settings and state "
    Public Structure AutoSendSelections
        Public BaseFilePath As String
        Public AppendNumber As Boolean
        Public ClearDST As Boolean      ' clear the deep sleep timer of sensors heard after ClearDstTime
        Public ClearDstTime As Date
    End Structure
    Public AutoSendUserSelections As AutoSendSelections
    Public AutoSendWriter As IO.StreamWriter            ' Nothing until the first record; set Nothing to start a new file
    Public AutoSendFileName As String
    Public LatestEventOnly As Boolean                   ' keep only the newest record of each transmission
    Public AutoSendMonitorCommMsg As String = ""        ' log text waiting to be written to M3CommSW
    Public BytesReceived As Long
    Public FirstPass As Boolean

    Private Const AutoSendFileHeader As String = "Date & Time, MAC,Event #,Status1,Status2,Range,Temperature,Battery Volts"
    Private WithEvents ReceiveTimer As System.Windows.Forms.Timer
    Private RxBuffer As New List(Of Byte)
    Private RxQuiet As New Stopwatch
    Private DstCleared As New List(Of String)
#End Region

    Private Const QuietTime As Integer = 500            ' ms without a byte that counts as quiet
    Private Const DiscoveryQuietTime As Integer = 2000  ' ms without a byte that ends discovery
    Private LastMessage As New Stopwatch
    Private PortBusy As Boolean                         ' a request is waiting for its reply: the receiver keeps off

#Region " Port "
    Public Sub OpenPortIf()
        If SerialPort.IsOpen Then Exit Sub
        Try
            SerialPort.PortName = mPort
            SerialPort.BaudRate = 9600
            SerialPort.DataBits = 8
            SerialPort.Parity = IO.Ports.Parity.None
            SerialPort.StopBits = IO.Ports.StopBits.One
            SerialPort.ReadTimeout = 1000
            SerialPort.Open()
        Catch ex As Exception
            Err.Raise(vbObjectError + 5559, "M3Communication.OpenPortIf", "Unable to open serial port " & mPort & ": " & ex.Message)
        End Try
    End Sub

    Public Sub ClosePort()
        Try
            If SerialPort.IsOpen Then SerialPort.Close()
        Catch ex As Exception
        End Try
        RxBuffer.Clear()
    End Sub

    ''' <summary>
    ''' Waits until no byte has arrived for QuietTime ms and returns the number of bytes waiting,
    ''' without reading them.
    ''' </summary>
    Public Function WaitForCommQuietTime() As Integer
        If Not SerialPort.IsOpen Then Return 0
        Dim Count As Integer = -1
        Dim Quiet As New Stopwatch, Total As New Stopwatch
        Total.StartTimer()
        Do
            If SerialPort.BytesToRead <> Count Then
                Count = SerialPort.BytesToRead
                Quiet.StartTimer()
            End If
            If Quiet.ElapsedTime >= QuietTime Or Total.ElapsedTime >= QuietTime + TimeOut Then Exit Do
            Pause(True)
        Loop
        Return SerialPort.BytesToRead
    End Function
#End Region

#Region " Messages "
    ''' <summary>
    ''' Sends Command to the sensor with this MAC and returns its reply without the MAC: IDTag,
    ''' HostID, LEN, CODE, data..., checksum (LEN bytes). A checksum-error reply (&amp;HCA) or no
    ''' valid reply within TimeOut counts as a failed try.
    ''' </summary>
    Public Function SendMessageAndGetResponse(ByVal MAC() As Byte, ByVal IDTag As Byte, ByVal HostID As Byte, ByVal Command() As Byte, ByVal Caller As String) As Byte()
        Dim Source As String = "M3Communication.SendMessageAndGetResponse, Caller: " & Caller
        Dim Reply() As Byte
        Dim WasBusy As Boolean = PortBusy
        If AbortComm Then Err.Raise(vbObjectError + 5560, "User Aborted Process", "Process Aborted")
        PortBusy = True
        Try
            For TryNumber As Integer = 1 To Math.Max(MaxTries, 1)
                SendFrame(BuildFrame(MAC, IDTag, HostID, Command), Caller, True)
                Reply = WaitForReply(MAC, Caller)
                If Reply Is Nothing Then
                    LogLine(Caller & "  No valid response (try " & TryNumber & " of " & Math.Max(MaxTries, 1) & ")")
                ElseIf Reply(3) = &HCA Then
                    LogLine(Caller & "  Sensor reported a checksum error (try " & TryNumber & " of " & Math.Max(MaxTries, 1) & ")")
                ElseIf Reply.Length = 6 AndAlso Reply(3) = 250 AndAlso Command(1) <> 250 Then
                    ' Only the bootloader runs: it answers every other command with its version.
                    Err.Raise(vbObjectError + 5557, Source, "No Firmware Present - Bootloader Version " & Reply(4))
                Else
                    Return Reply
                End If
            Next
            Err.Raise(vbObjectError + 5556, Source, "No Valid Response from Sensor")
        Finally
            PortBusy = WasBusy
        End Try
        Return Nothing
    End Function

    Public Sub SendMessageAndDontGetResponse(ByVal MAC() As Byte, ByVal IDTag As Byte, ByVal HostID As Byte, ByVal Command() As Byte, ByVal Caller As String)
        SendFrame(BuildFrame(MAC, IDTag, HostID, Command), Caller, False)
    End Sub

    ''' <summary>
    ''' Broadcasts GetMiscInfo (5, 100) and returns the MAC of every sensor that answers, as
    ''' "00:13:A2:00:40:4B:AE:E6". Waits Discovery1stByteTimeout ms for the first byte, then
    ''' collects until the line has been quiet for DiscoveryQuietTime ms. AllowEvents lets the
    ''' window repaint (and its timers run) while waiting.
    ''' </summary>
    Public Function MacStringCollection(ByVal AllowEvents As Boolean) As Specialized.StringCollection
        Dim Found As New Specialized.StringCollection
        Dim Broadcast() As Byte = {0, 0, 0, 0, 0, 0, &HFF, &HFF}
        Dim Buf As New List(Of Byte)
        Dim Frame() As Byte
        Dim Heard As Boolean
        Dim Total As New Stopwatch, Quiet As New Stopwatch
        Dim WasBusy As Boolean = PortBusy
        PortBusy = True
        Try
            SendFrame(BuildFrame(Broadcast, 1, 251, New Byte() {5, 100}), "MacStringCollection", True)
            Total.StartTimer()
            Quiet.StartTimer()
            Do
                If ReadAvailable(Buf) > 0 Then
                    Heard = True
                    Quiet.StartTimer()
                End If
                Do
                    Frame = NextFrame(Buf, Quiet.ElapsedTime >= QuietTime)
                    If Frame Is Nothing Then Exit Do
                    LogLine("MacStringCollection  Received: " & BytesText(Frame))
                    If Not Found.Contains(MACtoString(Frame)) Then Found.Add(MACtoString(Frame))
                Loop
                If Not Heard And Total.ElapsedTime >= Discovery1stByteTimeout Then Exit Do
                If Heard And Quiet.ElapsedTime >= DiscoveryQuietTime Then Exit Do
                If Total.ElapsedTime >= Discovery1stByteTimeout + 60000 Then Exit Do    ' a line that never goes quiet
                Pause(AllowEvents)
                If AbortComm Then Err.Raise(vbObjectError + 5560, "User Aborted Process", "Process Aborted")
            Loop
            LastMessage.StartTimer()
        Finally
            PortBusy = WasBusy
        End Try
        LogLine("MacStringCollection  " & Found.Count & " sensor(s) found")
        Return Found
    End Function
#End Region

#Region " Auto-Send receiver "
    ''' <summary>
    ''' Starts the Auto-Send receiver: the port is polled every CommTimerInterval ms on the window
    ''' thread (Mono never raises SerialPort.DataReceived).
    ''' </summary>
    Public Sub AddDataReceivedHandler()
        If ReceiveTimer Is Nothing Then ReceiveTimer = New System.Windows.Forms.Timer
        ReceiveTimer.Interval = Math.Max(CommTimerInterval, 10)
        RxBuffer.Clear()
        DstCleared.Clear()
        RxQuiet.StartTimer()
        ReceiveTimer.Start()
    End Sub

    ''' <summary>
    ''' Stops the receiver; it reads nothing more. The AbortComm set to stop it is cleared here.
    ''' KeepHandler False also frees the timer.
    ''' </summary>
    Public Sub RemoveDataReceivedHandler(ByVal KeepHandler As Boolean)
        AbortComm = False
        If ReceiveTimer Is Nothing Then Exit Sub
        ReceiveTimer.Stop()
        If Not KeepHandler Then
            ReceiveTimer.Dispose()
            ReceiveTimer = Nothing
        End If
    End Sub

    Public Sub CloseStreamWriters()
        Try
            If AutoSendWriter IsNot Nothing Then AutoSendWriter.Close()
        Catch ex As Exception
        End Try
        AutoSendWriter = Nothing
    End Sub

    Private Sub ReceiveTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles ReceiveTimer.Tick
        Dim Frame() As Byte
        Dim Count As Integer
        If PortBusy Or AbortComm Or Not SerialPort.IsOpen Then Exit Sub
        PortBusy = True
        Try
            Count = ReadAvailable(RxBuffer)
            If Count > 0 Then
                RxQuiet.StartTimer()
                BytesReceived += Count
                EventSource.CauseNumberOfBytesReceivedEvent(BytesReceived)
            End If
            Do
                Frame = NextFrame(RxBuffer, RxQuiet.ElapsedTime >= QuietTime)
                If Frame Is Nothing Then Exit Do
                AutoSendFrame(Frame)
            Loop
        Catch ex As Exception
            ReceiveTimer.Stop()
            EventSource.CauseGenericErrorEvent("Auto-Send receiver stopped: " & ex.Message)
        Finally
            PortBusy = False
        End Try
    End Sub

    ''' <summary>
    ''' Logs a frame heard by the receiver. A history-style frame (CODE 1: ptr, n, n records of 8
    ''' bytes) is written to the CSV file, and its sensor gets its deep sleep timer cleared when
    ''' the user asked for that.
    ''' </summary>
    Private Sub AutoSendFrame(ByVal Frame() As Byte)
        Dim MAC As String = MACtoString(Frame)
        Dim Records, Newest, EventNumber, Highest As Integer
        If MonitorComm Then
            ' Text left in AutoSendMonitorCommMsg by the windows is written first.
            If FirstPass Then AutoSendMonitorCommMsg &= vbCrLf & DateTime.Now.ToString & "  (Auto-Send receiver started)"
            If AutoSendMonitorCommMsg <> "" Then
                Try
                    M3CommSW.WriteLine(AutoSendMonitorCommMsg)
                    AutoSendMonitorCommMsg = ""
                Catch ex As Exception
                End Try
            End If
            LogLine("Auto-Send  Received: " & BytesText(Frame))
        End If
        FirstPass = False

        ' The sensor acknowledges the deep sleep timer write.
        If Frame(11) = &HC8 And Frame(12) = 25 Then
            If Not DstCleared.Contains(MAC) Then DstCleared.Add(MAC)
        End If
        If Frame(11) <> 1 Or Frame.Length < 15 Then Exit Sub

        Records = Math.Min(CInt(Frame(13)), (Frame.Length - 15) \ 8)
        Newest = -1
        Highest = -1
        For R As Integer = 0 To Records - 1
            If Frame(14 + 8 * R + 5) <> 255 Then    ' range MSB 255: empty history slot
                EventNumber = Frame(14 + 8 * R) + 256 * Frame(15 + 8 * R)
                If LatestEventOnly Then
                    If EventNumber > Highest Then Highest = EventNumber : Newest = R
                Else
                    If Not WriteRecord(MAC, Frame, 14 + 8 * R) Then Exit For
                End If
            End If
        Next
        If Newest >= 0 Then WriteRecord(MAC, Frame, 14 + 8 * Newest)

        If AutoSendUserSelections.ClearDST AndAlso DateTime.Now >= AutoSendUserSelections.ClearDstTime AndAlso Not DstCleared.Contains(MAC) Then
            Dim MACbytes(7) As Byte
            Array.Copy(Frame, MACbytes, 8)
            SendMessageAndDontGetResponse(MACbytes, 1, 251, New Byte() {10, 25, 4, 0, 2, 0, 0}, "AutoSend.DisableDeepSleep")
        End If
    End Sub

    ''' <summary>
    ''' Writes one 8-byte record (event LE, Status1, Status2, range LE, temperature A2D, battery
    ''' A2D) as a CSV line, opening the file first if needed. False if the file cannot be opened.
    ''' </summary>
    Private Function WriteRecord(ByVal MAC As String, ByVal B() As Byte, ByVal i As Integer) As Boolean
        Dim Inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
        Dim Range As Double = B(i + 4) + 256 * B(i + 5)
        If (B(i + 3) And 1) = 1 Then Range = Range / 64 Else Range = Range / 128
        Try
            If AutoSendWriter Is Nothing Then OpenAutoSendFile()
            AutoSendWriter.WriteLine(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "," & MAC & "," & _
                (B(i) + 256 * B(i + 1)) & "," & B(i + 2) & "," & B(i + 3) & "," & _
                Range.ToString("0.00", Inv) & "," & (B(i + 6) * 0.587085 - 50).ToString("0.0", Inv) & "," & _
                (B(i + 7) * 0.025 - 0.35).ToString("0.00", Inv))
            AutoSendWriter.Flush()
        Catch ex As Exception
            AutoSendWriter = Nothing
            EventSource.CauseGenericErrorEvent("Unable to write Auto-Send file " & AutoSendFileName & ": " & ex.Message)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Opens BaseFilePath &amp; ".csv" (overwritten), or with AppendNumber the first unused
    ''' BaseFilePath &amp; N &amp; ".csv" from N = 1, and writes the header.
    ''' </summary>
    Private Sub OpenAutoSendFile()
        Dim Base As String = AutoSendUserSelections.BaseFilePath
        Dim N As Integer = 1
        If Base = "" Then Base = "C:\M3 AutoSend Data"
        AutoSendFileName = Base & ".csv"
        If AutoSendUserSelections.AppendNumber Then
            Do While IO.File.Exists(Base & N & ".csv")
                N += 1
            Loop
            AutoSendFileName = Base & N & ".csv"
        End If
        AutoSendWriter = New IO.StreamWriter(AutoSendFileName, False)
        AutoSendWriter.WriteLine(AutoSendFileHeader)
        EventSource.CauseAutoSendFileOpenedEvent(AutoSendFileName)
    End Sub
#End Region

#Region " Frames "
    Private Function BuildFrame(ByVal MAC() As Byte, ByVal IDTag As Byte, ByVal HostID As Byte, ByVal Command() As Byte) As Byte()
        Dim Frame(Command.Length + 10) As Byte
        Dim Sum As Integer = CInt(IDTag) + HostID
        Array.Copy(MAC, Frame, 8)
        Frame(8) = IDTag
        Frame(9) = HostID
        For i As Integer = 0 To Command.Length - 1
            Frame(10 + i) = Command(i)
            Sum += Command(i)
        Next
        Frame(Frame.Length - 1) = CByte(Sum And 255)
        Return Frame
    End Function

    ''' <summary>
    ''' Keeps CommTimerInterval ms after the last message, optionally discards stale input, sends
    ''' the frame and logs it.
    ''' </summary>
    Private Sub SendFrame(ByVal Frame() As Byte, ByVal Caller As String, ByVal DiscardInput As Boolean)
        OpenPortIf()
        Do While LastMessage.IsRunning And LastMessage.ElapsedTime < CommTimerInterval
            Threading.Thread.Sleep(1)
        Loop
        Try
            If DiscardInput Then SerialPort.DiscardInBuffer()
            SerialPort.Write(Frame, 0, Frame.Length)
        Catch ex As Exception
            ClosePort()         ' so the next message opens the port afresh
            Err.Raise(vbObjectError + 5559, "M3Communication, Caller: " & Caller, "Serial port " & mPort & " failed: " & ex.Message)
        End Try
        LastMessage.StartTimer()
        LogLine(Caller & "  Sent: " & BytesText(Frame))
    End Sub

    ''' <summary>
    ''' Waits up to TimeOut ms for a whole frame with a valid checksum from this MAC and returns its
    ''' reply part (without the MAC). Frames from other MACs are skipped. Nothing on time-out.
    ''' </summary>
    Private Function WaitForReply(ByVal MAC() As Byte, ByVal Caller As String) As Byte()
        Dim Buf As New List(Of Byte)
        Dim Frame(), Reply() As Byte
        Dim Waited As New Stopwatch, Quiet As New Stopwatch
        Waited.StartTimer()
        Quiet.StartTimer()
        Do
            If ReadAvailable(Buf) > 0 Then Quiet.StartTimer()
            Do
                Frame = NextFrame(Buf, Quiet.ElapsedTime >= QuietTime)
                If Frame Is Nothing Then Exit Do
                LogLine(Caller & "  Received: " & BytesText(Frame))
                If MACtoString(Frame) = MACtoString(MAC) Then
                    LastMessage.StartTimer()
                    ReDim Reply(Frame.Length - 9)
                    Array.Copy(Frame, 8, Reply, 0, Reply.Length)
                    Return Reply
                End If
            Loop
            If Waited.ElapsedTime >= TimeOut Then Return Nothing
            Pause(True)
            If AbortComm Then Err.Raise(vbObjectError + 5560, "User Aborted Process", "Process Aborted")
        Loop
    End Function

    ''' <summary>
    ''' Takes the first whole frame with a valid checksum off the front of Buf, dropping bytes that
    ''' cannot start one. Nothing while a frame is still arriving; when the line is Quiet, an
    ''' unfinished frame is taken as noise and dropped too.
    ''' </summary>
    Private Function NextFrame(ByVal Buf As List(Of Byte), ByVal Quiet As Boolean) As Byte()
        Dim Length, Sum As Integer
        Do While Buf.Count > 0
            If Buf.Count >= 11 Then
                Length = Buf(10)
                If Length >= 5 And Buf.Count >= 8 + Length Then
                    Sum = 0
                    For i As Integer = 8 To 8 + Length - 2
                        Sum += Buf(i)
                    Next
                    If (Sum And 255) = Buf(8 + Length - 1) Then
                        Dim Frame() As Byte = Buf.GetRange(0, 8 + Length).ToArray
                        Buf.RemoveRange(0, 8 + Length)
                        Return Frame
                    End If
                    Buf.RemoveAt(0)
                    Continue Do
                ElseIf Length < 5 Then
                    Buf.RemoveAt(0)
                    Continue Do
                End If
            End If
            If Not Quiet Then Return Nothing
            Buf.RemoveAt(0)
        Loop
        Return Nothing
    End Function

    ''' <summary>
    ''' Moves every waiting byte into Buf and returns how many there were.
    ''' </summary>
    Private Function ReadAvailable(ByVal Buf As List(Of Byte)) As Integer
        Dim Count As Integer
        Try
            Count = SerialPort.BytesToRead
            If Count > 0 Then
                Dim Bytes(Count - 1) As Byte
                Count = SerialPort.Read(Bytes, 0, Count)
                For i As Integer = 0 To Count - 1
                    Buf.Add(Bytes(i))
                Next
            End If
        Catch ex As Exception
            ClosePort()         ' so the next message opens the port afresh
            Err.Raise(vbObjectError + 5559, "M3Communication", "Serial port " & mPort & " failed: " & ex.Message)
        End Try
        Return Count
    End Function

    Private Sub Pause(ByVal AllowEvents As Boolean)
        If AllowEvents Then System.Windows.Forms.Application.DoEvents()
        Threading.Thread.Sleep(2)
    End Sub

    ''' <summary>
    ''' The first 8 bytes as "00:13:A2:00:40:4B:AE:E6".
    ''' </summary>
    Private Function MACtoString(ByVal B() As Byte) As String
        Dim s As String = B(0).ToString("X2")
        For i As Integer = 1 To 7
            s &= ":" & B(i).ToString("X2")
        Next
        Return s
    End Function

    Private Function BytesText(ByVal B() As Byte) As String
        Dim s As String = ""
        For Each x As Byte In B
            s &= x.ToString & " "
        Next
        Return s
    End Function

    Private Sub LogLine(ByVal Text As String)
        If Not MonitorComm Or M3CommSW Is Nothing Then Exit Sub
        Try
            M3CommSW.WriteLine(DateTime.Now.ToString("HH:mm:ss.fff") & "  " & Text)
            M3CommSW.Flush()
        Catch ex As Exception
        End Try
    End Sub
#End Region

End Module
