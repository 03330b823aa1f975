' Handles the application's lifecycle events. At startup it turns command-line arguments into
' flags on CodeModuleProduction, CodeModule, GeneralData and M3Communication. On shutdown or an
' unhandled exception it sets LeaveRoutine so that running loops exit. Shutdown also closes the
' firmware log, but only when the ProgramFirmwareLogging flag was set at startup, and then closes
' the port and waits.
Namespace My
    Partial Class MyApplication

        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            ' Cleared first so it stays empty when no argument starts with "100". When several
            ' arguments do, the last one wins, because each match overwrites it.
            CodeModuleProduction.AutoChoose = ""
            ' Any exception ends processing of the remaining arguments and is swallowed, so flags
            ' already set stay set.
            Try
                ' One empty argument more, so the assembly-name test below runs with no argument too.
                For Each C1 As String In My.Application.CommandLineArgs.Concat({""})
                    ' Keywords are compared after UCase, so any letter case matches. Each test is
                    ' independent, so one argument can set more than one flag only when it matches
                    ' more than one test.
                    If UCase(C1) = "PROGRAMFIRMWARELOGGING" Then CodeModuleProduction.ProgramFirmwareLogging = True
                    If C1.StartsWith("100") Then
                        CodeModuleProduction.AutoChoose = C1
                    End If
                    If UCase(C1) = "SPEEDUPPROGRESSBAR" Then CodeModuleProduction.SpeedUpProgressBar = True
                    If UCase(C1) = "NOSERIALNUMBER" Then CodeModuleProduction.NoSerialNumber = True
                    If UCase(C1) = "NOLABELS" Then CodeModuleProduction.NoLabels = True
                    If UCase(C1) = "NOPROMATE" Then CodeModuleProduction.NoProMate = True
                    If UCase(C1) = "NOPROGRADIO" Then CodeModuleProduction.NoProgRadio = True
                    If UCase(C1) = "SHOWPINGNUMBER" Then AcousticSensors.M3Communication.ShowPingNumber = True
                    If UCase(C1) = "NOSERVER" Then CodeModuleProduction.NoServer = True
                    If UCase(C1) = "DCOFFLINE" Then CodeModuleProduction.DCOffline = True
                    If UCase(C1) = "DCONLINE" Then CodeModuleProduction.DCOnLine = True
                    ' The assembly-name half of this test is true on every pass, so under that
                    ' name the factory flags are set regardless of the arguments.
                    If UCase(C1) = "FACTORY5550100123" Or UCase(My.Application.Info.AssemblyName) = "M3-PRODUCTION" Then
                        CodeModule.FactoryVersion = True
                        AcousticSensors.GeneralData.FactoryVersion = True
                        AcousticSensors.M3Communication.MonitorComm = True        ' needed to send pings that leads to ASD's and AMP's getting tested and stay "live"
                        AcousticSensors.M3Communication.EnableASD = True
                    End If
                Next
            Catch ex As Exception
            End Try
        End Sub

        Private Sub MyApplication_Shutdown(sender As Object, e As EventArgs) Handles Me.Shutdown
            CodeModuleProduction.UnFreezeMousePointer = True
            CodeModuleProduction.LeaveRoutine = True                                   ' tells any loops to exit so program can end
            ' The log is closed only under the same flag that startup set. A failure here is
            ' ignored, so the port still gets closed.
            If CodeModuleProduction.ProgramFirmwareLogging Then
                Try
                    CodeModuleProduction.Log_FileSW.Close()                                ' close the log file
                    CodeModuleProduction.Log_FileSW.Dispose()
                Catch ex As Exception
                End Try
            End If
            ' A separate Try, so a port error cannot skip the wait below.
            Try
                AcousticSensors.M3Communication.ClosePort()
            Catch ex As Exception
            End Try
            CodeModule.WaitMSecs(2000)                                       ' wait a couple of seconds for motors to stop
        End Sub

        Private Sub MyApplication_UnhandledException(sender As Object, e As ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            CodeModuleProduction.UnFreezeMousePointer = True
            CodeModuleProduction.LeaveRoutine = True         ' any loops should exit so program can end
            ' e.ExitApplication is left unchanged, so the framework still ends the program after
            ' this message.
            MsgBox(e.Exception.ToString & vbNewLine & vbNewLine & "An unhandled exception was encountered. Program will terminate.", vbOKOnly, "Error")
        End Sub

        Private Sub MyApplication_StartupNextInstance(sender As Object, e As ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            ' A second launch only shows this message, and its command-line arguments are not
            ' processed.
            MsgBox("This program is already running; only one instance is allowed.", , "M3 Program is Running")
        End Sub

    End Class
End Namespace
