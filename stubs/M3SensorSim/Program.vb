' Stand-in for the M3 sensors behind the radio gateway (stubs/, test runs only, not shipped).
' M3SensorSim opens the sensor end of a socat pty pair (9600 8-N-1) and plays one or more sensors
' (SimSensor.vb) on it, following the protocol described in the header of
' 002_AcousticSensors/src/M3Communication.vb. Mono raises no DataReceived, so the port is polled.
'   M3SensorSim [-q] [--wake=SECONDS] PORT [SENSOR ...]
'   SENSOR = MAC:MODEL[:MAINFW[:USFW[:INCHES]]]  or  MAC:boot[:MODEL]  (bootloader only)
'   MAC = 16 hex digits, MODEL = code 50..55; no SENSOR gives the three default sensors below.
' Run under Mono with MONO_CONFIG=stubs/mono-config so SerialPort.Open works on a pty.
Option Explicit On
Imports System.IO.Ports

Module Program
    Private Port As SerialPort
    Private ReadOnly Sensors As New List(Of SimSensor)
    Private Quiet As Boolean
    Private ReadOnly Broadcast() As Byte = {0, 0, 0, 0, 0, 0, &HFF, &HFF}
    Private ReadOnly Defaults() As String = {"0013A200404BAEE6:50", "0013A200404BAEE7:51", "0013A200404BAEE8:54"}

    Function Main(ByVal Args() As String) As Integer
        Dim PortName As String = ""
        Dim Specs As New List(Of String)
        For Each A As String In Args
            If A = "-q" Then
                Quiet = True
            ElseIf A.StartsWith("--wake=") Then
                SimSensor.WakeSecondsOverride = Double.Parse(A.Substring(7), Globalization.CultureInfo.InvariantCulture)
            ElseIf PortName = "" Then
                PortName = A
            Else
                Specs.Add(A)
            End If
        Next
        If PortName = "" Then
            Console.Error.WriteLine("usage: M3SensorSim [-q] [--wake=SECONDS] PORT [MAC:MODEL[:MAINFW[:USFW[:INCHES]]] | MAC:boot[:MODEL] ...]")
            Return 2
        End If
        If Specs.Count = 0 Then Specs.AddRange(Defaults)
        Try
            For Each S As String In Specs
                Sensors.Add(New SimSensor(S))
            Next
            Port = New SerialPort(PortName, 9600, Parity.None, 8, StopBits.One)
            Port.Handshake = Handshake.None
            Port.Open()
        Catch ex As Exception
            Console.Error.WriteLine("M3SensorSim: " & ex.Message)
            Return 1
        End Try
        Console.WriteLine("M3SensorSim on " & PortName & ":")
        For Each S As SimSensor In Sensors
            Console.WriteLine("  " & S.Description)
        Next
        Console.Out.Flush()
        RunLoop()
        Return 0
    End Function

    Private Sub RunLoop()
        Dim Rx As New List(Of Byte)
        Dim LastByte As DateTime = Now
        Do
            Dim N As Integer = Port.BytesToRead
            If N > 0 Then
                Dim Buf(N - 1) As Byte
                N = Port.Read(Buf, 0, N)
                For i As Integer = 0 To N - 1 : Rx.Add(Buf(i)) : Next
                LastByte = Now
            ElseIf Rx.Count > 0 AndAlso (Now - LastByte).TotalMilliseconds > 300 Then
                Log("?? dropped incomplete " & Hex(Rx.ToArray))
                Rx.Clear()
            End If
            ' A frame is MAC(8) + IDTag, HostID, LEN, ..., checksum where LEN counts from IDTag.
            Do While Rx.Count >= 11
                Dim Length As Integer = Rx(10)
                If Length < 5 Then
                    Log("?? dropped bad frame " & Hex(Rx.ToArray))
                    Rx.Clear()
                    Exit Do
                End If
                If Rx.Count < 8 + Length Then Exit Do
                Dim Frame() As Byte = Rx.GetRange(0, 8 + Length).ToArray
                Rx.RemoveRange(0, 8 + Length)
                Try
                    Dispatch(Frame)
                Catch ex As Exception     ' e.g. a request shorter than its command needs
                    Log("?? " & ex.Message)
                End Try
            Loop
            For Each S As SimSensor In Sensors
                For Each Msg As Byte() In S.Tick()
                    Send(S, Msg, "auto-send")
                Next
            Next
            If N = 0 Then Threading.Thread.Sleep(2)
        Loop
    End Sub

    Private Sub Dispatch(ByVal Frame() As Byte)
        Dim Mac(7) As Byte, Msg(Frame.Length - 9) As Byte
        Array.Copy(Frame, Mac, 8)
        Array.Copy(Frame, 8, Msg, 0, Msg.Length)
        Dim Sum As Integer = 0
        For i As Integer = 0 To Msg.Length - 2 : Sum += Msg(i) : Next
        Dim GoodSum As Boolean = (Sum And 255) = Msg(Msg.Length - 1)
        Log("<- " & Hex(Frame) & If(GoodSum, "", "  (bad checksum)"))
        If SameBytes(Mac, Broadcast) Then
            If Not GoodSum Then Return
            Dim First As Boolean = True
            For Each S As SimSensor In Sensors
                Dim Answer() As Byte = S.Receive(Msg)
                If Answer Is Nothing Then Continue For
                If Not First Then Threading.Thread.Sleep(20)   ' radios answer one after another
                Send(S, Answer, "")
                First = False
            Next
            Return
        End If
        For Each S As SimSensor In Sensors
            If SameBytes(Mac, S.MAC) Then
                Dim Answer() As Byte = If(GoodSum, S.Receive(Msg), S.ChecksumError(Msg))
                If Answer IsNot Nothing Then Send(S, Answer, "") Else Log("   (" & S.MacText & " does not answer)")
            End If
        Next
    End Sub

    Private Sub Send(ByVal S As SimSensor, ByVal Msg() As Byte, ByVal Note As String)
        Dim Frame(Msg.Length + 7) As Byte
        S.MAC.CopyTo(Frame, 0)
        Msg.CopyTo(Frame, 8)
        Port.Write(Frame, 0, Frame.Length)
        Log("-> " & Hex(Frame) & If(Note = "", "", "  (" & Note & ")"))
    End Sub

    Private Function SameBytes(ByVal A() As Byte, ByVal B() As Byte) As Boolean
        For i As Integer = 0 To 7
            If A(i) <> B(i) Then Return False
        Next
        Return True
    End Function

    Private Function Hex(ByVal Bytes() As Byte) As String
        Return BitConverter.ToString(Bytes).Replace("-", " ")
    End Function

    Private Sub Log(ByVal Text As String)
        If Quiet Then Return
        Console.WriteLine(Now.ToString("HH:mm:ss.fff") & " " & Text)
        Console.Out.Flush()
    End Sub
End Module
