' Edits the program's serial-port and communication settings in a dialog. Load copies the stored
' My.Settings values into the controls. Apply writes them back, pushes most of them into
' M3Communication, then saves. OK runs Apply and closes only when SaveProblem shows that no
' conversion failed. Factory-only fields are hidden in other builds, but Apply still saves them
' from their loaded values.
Imports AcousticSensors

Public Class frmProgramSettings

    ''' <summary>
    ''' Set by Apply when any conversion fails; OK reads it right after calling Apply to decide
    ''' whether to close.
    ''' </summary>
    Private SaveProblem As Boolean
    Private DisableEvent As Boolean

    Private Sub Label1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblSerPort.Click
        ' Moves focus off the clicked label onto the form itself.
        Me.Select()
    End Sub

    Private Sub frmProgramSettings_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        cbbCOMPorts.Items.Clear()

        For i As Integer = 0 To My.Computer.Ports.SerialPortNames.Count - 1
            cbbCOMPorts.Items.Add(My.Computer.Ports.SerialPortNames(i))
        Next i

        Try
            ' With no ports, setting index 0 throws and the catch leaves the list empty; if the
            ' saved port isn't found, FindString gives -1 and the selection clears.
            cbbCOMPorts.SelectedIndex = 0
            cbbCOMPorts.SelectedIndex = cbbCOMPorts.FindString(My.Settings.CommPort)
        Catch ex As Exception
            ' do nothing
        End Try

        cbDiscoverOnStartUp.Checked = My.Settings.DiscoverOnStartUp
        cbDisableDeepSleep.Checked = My.Settings.DisableDeepSleepOnStartUp

        txtDiscovery1TO.Text = My.Settings.Discovery1TO
        txtTimeout.Text = My.Settings.TimeOut
        txtMaxTries.Text = My.Settings.MaxTries
        txtCommTimer.Text = My.Settings.CommTimerInterval.ToString()
        txtWaitAfterDeepSleepDisable.Text = My.Settings.WaitAfterDeepSleepDisable.ToString()

        If Not CodeModule.FactoryVersion Then
            lblTimeout.Visible = False
            txtTimeout.Visible = False
            lblTimeoutUnits.Visible = False
            lblMaxTries.Visible = False
            txtMaxTries.Visible = False
            lblCommTimer.Visible = False
            txtCommTimer.Visible = False
            lblCommTimerUnits.Visible = False
            lblWaitAfterDeepSleepDisable.Visible = False
            txtWaitAfterDeepSleepDisable.Visible = False
            lblWaitAfterDeepSleepDisableUnits.Visible = False
        End If

    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        btnApply_Click(sender, e)
        If Not SaveProblem Then Me.Close()
    End Sub

    Private Sub btnApply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnApply.Click
        SaveProblem = False
        Try
            My.Settings.CommPort = cbbCOMPorts.Text
            M3Communication.Port = My.Settings.CommPort

            My.Settings.DiscoverOnStartUp = cbDiscoverOnStartUp.Checked
            My.Settings.DisableDeepSleepOnStartUp = cbDisableDeepSleep.Checked

            My.Settings.Discovery1TO = txtDiscovery1TO.Text
            ' For example, a stored value of 2 becomes 2000 in M3Communication.
            M3Communication.Discovery1stByteTimeout = My.Settings.Discovery1TO * 1000

            My.Settings.TimeOut = txtTimeout.Text
            M3Communication.TimeOut = My.Settings.TimeOut

            My.Settings.MaxTries = txtMaxTries.Text
            M3Communication.MaxTries = My.Settings.MaxTries

            My.Settings.CommTimerInterval = CInt(txtCommTimer.Text)
            M3Communication.CommTimerInterval = My.Settings.CommTimerInterval

            ' This value is only stored in settings, not passed to M3Communication.
            My.Settings.WaitAfterDeepSleepDisable = CInt(txtWaitAfterDeepSleepDisable.Text)

        Catch ex As Exception
            ' Settings assigned before the failing line keep their new values, and Finally still
            ' saves them.
            MsgBox(Err.Description, MsgBoxStyle.OkOnly, "Problem saving settings")
            SaveProblem = True
        Finally
            My.Settings.Save()
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        ' Closes without saving; settings changed by an earlier Apply stay saved.
        Me.Close()
    End Sub
End Class
