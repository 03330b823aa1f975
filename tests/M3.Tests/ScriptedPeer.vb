Imports System.IO.Ports

''' <summary>
''' Test helper: the far end of a socat pty pair whose other end M3Communication opens. Each host
''' frame it reads is handed to the test's script, which returns the reply to send (or Nothing).
''' </summary>
Public Class ScriptedPeer
    Implements IDisposable

    Public Shared ReadOnly HostTty As String = "/tmp/ttyM3testhost" & Process.GetCurrentProcess().Id
    Private Shared ReadOnly PeerTty As String = "/tmp/ttyM3testpeer" & Process.GetCurrentProcess().Id
    Private Socat As Process
    Private PeerPort As SerialPort
    Public ReadOnly Frames As New List(Of Byte())
    Public Script As Func(Of Byte(), Byte())
    Private Running As Boolean = True
    Private Worker As Threading.Thread

    Public Sub New()
        Socat = StartSocat(HostTty, PeerTty)
        PeerPort = New SerialPort(PeerTty, 9600)
        PeerPort.Open()
        M3Communication.Port = HostTty
        M3Communication.AbortComm = False
        Worker = New Threading.Thread(AddressOf Serve) With {.IsBackground = True}
        Worker.Start()
    End Sub

    ''' <summary>A socat pty pair linked under these two names, once both links stand.</summary>
    Public Shared Function StartSocat(ByVal LinkA As String, ByVal LinkB As String) As Process
        ' A socat that was killed leaves its links behind, and a new one will not replace them.
        IO.File.Delete(LinkA) : IO.File.Delete(LinkB)
        Dim Socat As Process = Process.Start("socat", "pty,raw,echo=0,link=" & LinkA & " pty,raw,echo=0,link=" & LinkB)
        For i As Integer = 1 To 50
            If IO.File.Exists(LinkA) And IO.File.Exists(LinkB) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return Socat
    End Function

    ''' <summary>A sensor reply: MAC, then message with its checksum appended.</summary>
    Public Shared Function Reply(ByVal MAC() As Byte, ParamArray Message() As Byte) As Byte()
        Dim Sum As Integer = 0
        For Each b As Byte In Message : Sum += b : Next
        Return MAC.Concat(Message).Concat({CByte(Sum And 255)}).ToArray()
    End Function

    Private Sub Serve()
        Dim Buf As New List(Of Byte)
        Do While Running
            Do While PeerPort.BytesToRead > 0
                Buf.Add(CByte(PeerPort.ReadByte()))
            Loop
            ' Host frame: MAC(8), IDTag, HostID, Command(0) = length from IDTag through checksum.
            If Buf.Count > 10 AndAlso Buf.Count >= 8 + Buf(10) Then
                Dim Frame() As Byte = Buf.GetRange(0, 8 + Buf(10)).ToArray()
                Buf.RemoveRange(0, Frame.Length)
                SyncLock Frames : Frames.Add(Frame) : End SyncLock
                Dim Answer() As Byte = If(Script Is Nothing, Nothing, Script(Frame))
                If Answer IsNot Nothing Then PeerPort.Write(Answer, 0, Answer.Length)
            End If
            Threading.Thread.Sleep(5)
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Running = False
        Worker.Join()
        M3Communication.ClosePort()
        PeerPort.Close()
        Socat.Kill()
        Socat.WaitForExit()
    End Sub
End Class
