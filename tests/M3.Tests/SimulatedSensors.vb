''' <summary>
''' Test helper: socat and the sensor stand-in (stubs/M3SensorSim) on a pty pair of this test
''' run's own, with M3Communication's port pointed at the host end. Sensors as on the stand-in's
''' command line, e.g. "0013A200404BAEE6:51" or "0013A200404BAEE8:boot".
''' </summary>
Public Class SimulatedSensors
    Implements IDisposable

    Public Shared ReadOnly HostTty As String = "/tmp/ttyM3simhost" & Process.GetCurrentProcess().Id
    Private Shared ReadOnly SensorTty As String = "/tmp/ttyM3simsensor" & Process.GetCurrentProcess().Id
    Private ReadOnly Sensors() As String
    Private Socat, Sim As Process

    Public Sub New(ParamArray Sensors() As String)
        Me.Sensors = Sensors
        Start()
        M3Communication.ClosePort()
        M3Communication.Port = HostTty
        M3Communication.AbortComm = False
    End Sub

    ''' <summary>Starts socat and the stand-in (again after Stop) on the same ptys.</summary>
    Public Sub Start()
        Dim Root As String = IO.Path.GetFullPath(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(SimulatedSensors).Assembly.Location), "../../../../.."))
        Socat = ScriptedPeer.StartSocat(HostTty, SensorTty)
        Dim Info As New ProcessStartInfo("mono", """" & Root & "/stubs/M3SensorSim/bin/Debug/net48/M3SensorSim.exe"" -q " & SensorTty & " " & String.Join(" ", Sensors))
        Info.UseShellExecute = False
        Info.EnvironmentVariables("MONO_CONFIG") = Root & "/stubs/mono-config"
        Sim = Process.Start(Info)
        Threading.Thread.Sleep(1500)
    End Sub

    ''' <summary>Stops the stand-in and socat as a user stops them, the program's port left as it is.</summary>
    Public Sub [Stop]()
        For Each P As Process In {Sim, Socat}
            If Not P.HasExited Then P.Kill() : P.WaitForExit()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        M3Communication.ClosePort()
        [Stop]()
    End Sub
End Class
