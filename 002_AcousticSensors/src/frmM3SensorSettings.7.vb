' Handles the command buttons, sensitivity and threshold controls, threshold source radio buttons
' and extended blanking box of the M3 sensor settings form. Apply checks the sensor's error bit
' and AllValuesOK, then disables the buttons and saves while a please-wait form is shown. OK
' reuses Apply and closes only when ValidSettings came back True. Choosing a sensitivity fills the
' LP threshold controls from Sensor.SensitivitiesLP, and editing those controls maps back to a
' sensitivity or to Custom. Two suppression flags stop those two directions from triggering each
' other. The four SP/MP threshold source radio buttons mirror one another under the
' DoNotProcessRadioButtons guard.
Option Strict Off
Option Explicit On

Partial Public Class frmM3SensorSettings
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Groups the three switch-time text boxes of one threshold group with the unit labels beside
    ''' them, so ShowThresholdSwitchDistances can serve the LP, SP and MP groups alike; TB2 pairs
    ''' with UL2, TB3 with UL3 and TB4 with UL4.
    ''' </summary>
    Public Structure ThresholdSwitchTimesControls
        Dim TB2 As System.Windows.Forms.TextBox
        Dim TB3 As System.Windows.Forms.TextBox
        Dim TB4 As System.Windows.Forms.TextBox
        Dim UL2 As System.Windows.Forms.Label
        Dim UL3 As System.Windows.Forms.Label
        Dim UL4 As System.Windows.Forms.Label

    End Structure

    ''' <summary>
    ''' Combo box preloaded with 22 fixed threshold strings from "0.75" to "2.16", preceded by "OFF"
    ''' unless it is built for threshold 1, so the same text sits one index lower in a threshold-1
    ''' box than in the others.
    ''' </summary>
    Private Class cboThreshold
        Inherits ComboBox

        Public Sub New(ByVal L As Label, ByVal Threshold1 As Boolean)
            If Not Threshold1 Then Me.Items.Add("OFF")
            Me.Items.Add("0.75")
            Me.Items.Add("0.84")
            Me.Items.Add("0.88")
            Me.Items.Add("0.94")
            Me.Items.Add("1.00")
            Me.Items.Add("1.03")

            Me.Items.Add("1.13")
            Me.Items.Add("1.22")
            Me.Items.Add("1.25")

            Me.Items.Add("1.31")
            Me.Items.Add("1.38")
            Me.Items.Add("1.41")

            Me.Items.Add("1.50")
            Me.Items.Add("1.59")
            Me.Items.Add("1.63")

            Me.Items.Add("1.69")
            Me.Items.Add("1.75")
            Me.Items.Add("1.78")

            Me.Items.Add("1.88")
            Me.Items.Add("1.97")

            Me.Items.Add("2.06")
            Me.Items.Add("2.16")

            ' Places the box 5 pixels to the right of the given label, top-aligned with it and 60
            ' pixels wide; the constructor does not add it to any container.
            Me.Left = L.Left + L.Width + 5
            Me.Top = L.Top
            Me.Width = 60

        End Sub

    End Class

    ''' <summary>
    ''' Apply does the validation and saving and records the outcome in ValidSettings, so the form
    ''' stays open whenever Apply refused to save.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Call btnApply_Click(sender, e)
        If Me.ValidSettings Then Me.Close()
    End Sub

    ''' <summary>
    ''' The error check and AllValuesOK both run before any button is disabled, so their early jumps
    ''' to ExitProcedure only have the wait cursor to restore.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' Make sure all values are acceptable
        If (Me.Sensor.Errors And 1) Then
            ' Bit 1 of Sensor.Errors blocks programming: Yes clears Errors and continues, No
            ' aborts with ValidSettings False, and Cancel, offered only when
            ' GeneralData.FactoryVersion is set, leaves the error in place and carries on to
            ' validation and saving.
            Dim Choice As Integer
            If GeneralData.FactoryVersion Then
                Choice = MsgBox("Unable to program settings with a 'Setting Out of Range' error active." & vbCrLf & vbCrLf & Me.Sensor.ErrorMessage(1000) & vbCrLf & "Clear error(s) now?", MsgBoxStyle.YesNoCancel, "Error Active")
            Else
                Choice = MsgBox("Unable to program settings with a 'Setting Out of Range' error active." & vbCrLf & vbCrLf & Me.Sensor.ErrorMessage(1000) & vbCrLf & "Clear error(s) now?", MsgBoxStyle.YesNo, "Error Active")
            End If
            Select Case Choice
                Case MsgBoxResult.Yes
                    ' txtError shows Errors as read back after the assignment, not the 0 that was
                    ' written.
                    Me.Sensor.Errors = 0
                    Me.Sensor.SensorForm.RefreshSettings()
                    Me.txtError.Text = Me.Sensor.Errors.ToString
                Case MsgBoxResult.No
                    MsgBox("No settings were saved.", MsgBoxStyle.OkOnly, "Abort function")
                    Me.ValidSettings = False
                    GoTo ExitProcedure
                Case MsgBoxResult.Cancel
                    ' do nothing
                Case MsgBoxResult.Retry
                    ' do nothing
                Case MsgBoxResult.Ignore
                    ' do nothing
                Case MsgBoxResult.Abort
                    ' do nothing
            End Select
        End If

        ' ValidSettings is what btnOK_Click reads after this method returns.
        If Not Me.AllValuesOK Then
            Me.ValidSettings = False
            GoTo ExitProcedure
        End If
        Me.ValidSettings = True

        ' All four buttons are disabled while saving and re-enabled only after the sensor form's
        ' settings are refreshed.
        Dim FP As New frmPleaseWait
        Me.btnApply.Enabled = False
        Me.btnOK.Enabled = False
        Me.btnCancel.Enabled = False
        Me.btnClearError.Enabled = False

        FP.Show()

        ' disable settings tab controls
        Me.Sensor.SensorForm.TabControl1.TabPages.Item("tabsettings").Controls.Remove(Me.panelSettings)

        ' Redraws the settings tab after panelSettings is taken off it, before the save starts.
        Me.Sensor.SensorForm.TabControl1.TabPages.Item("tabsettings").Refresh()
        Me.SaveSensorSettings()
        ' The wait form is disposed as soon as the save returns, before the sensor form's settings
        ' are refreshed.
        FP.Dispose()

        ' Refresh Sensor Form's Settings tab
        Me.Sensor.SensorForm.RefreshSettings()

        ' Re-enable buttons
        Me.btnApply.Enabled = True
        Me.btnCancel.Enabled = True
        Me.btnOK.Enabled = True
        Me.btnClearError.Enabled = True

' Reached by both the early exits and the normal path; restoring the cursor is the only cleanup
' the early exits need.
ExitProcedure:
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Dispose of the Settings form.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Hovering any command button clears lblParameterTip, replacing whatever parameter description
    ''' a hovered setting left there.
    ''' </summary>
    Private Sub btnClearError_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearError.MouseHover
        Me.lblParameterTip.Text = ""
    End Sub
    Private Sub btnOK_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.MouseHover
        Me.lblParameterTip.Text = ""
    End Sub
    Private Sub btnApply_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApply.MouseHover
        Me.lblParameterTip.Text = ""
    End Sub
    Private Sub btnCancel_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.MouseHover
        Me.lblParameterTip.Text = ""
    End Sub
    ''' <summary>
    ''' Same disable, wait, refresh and re-enable sequence as Apply, but it only resets
    ''' Sensor.Errors, with no validation or saving.
    ''' </summary>
    Private Sub btnClearError_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearError.Click
        Dim FP As New frmPleaseWait
        Me.btnApply.Enabled = False
        Me.btnOK.Enabled = False
        Me.btnCancel.Enabled = False
        Me.btnClearError.Enabled = False

        FP.Show()

        Me.Sensor.Errors = 0

        ' Errors is read back after being set to 0; a nonzero value at this point is reported as a
        ' failed clear.
        Me.txtError.Text = Me.Sensor.Errors.ToString
        If Me.Sensor.Errors <> 0 Then
            MsgBox("Error failed to clear.", , "Problem writing to sensor")
        End If

        ' disable settings tab controls
        Me.Sensor.SensorForm.TabControl1.TabPages.Item("tabsettings").Controls.Remove(Me.panelSettings)

        ' Refresh Sensor Form's Settings tab
        Me.Sensor.SensorForm.RefreshSettings()

        FP.Dispose()

        ' Re-enable buttons
        Me.btnApply.Enabled = True
        Me.btnCancel.Enabled = True
        Me.btnOK.Enabled = True
        Me.btnClearError.Enabled = True


    End Sub
    ''' <summary>
    ''' SupressCboSensitivityEvent is True while SensitivityFromControls selects the combo entry
    ''' itself, so matching the controls to a sensitivity never rewrites the controls.
    ''' </summary>
    Private Sub cboSensitivity_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSensitivity.SelectedIndexChanged
        If SupressCboSensitivityEvent Then Return
        PopulateThresholds(Me.cboSensitivity.SelectedIndex)
    End Sub
    ''' <summary>
    ''' Converts a sensitivity combo index to a SensitivitiesLP slot by skipping slot 3: indexes 0
    ''' to 2 stay the same, 3 becomes 4, 4 becomes 5, and 5 becomes 6, which selects the Custom
    ''' values kept in OriginalThresholds. SensitivityFromControls does the reverse mapping.
    ''' </summary>
    Private Sub PopulateThresholds(ByVal ComboSensitivity As Integer)
        Dim SensNum As Integer
        SensNum = ComboSensitivity
        If ComboSensitivity > 2 Then
            SensNum = SensNum + 1
        End If

        ' While this is True, AnyLongThresh_TextChanged skips sensitivity matching for the seven
        ' control changes below, which would otherwise reselect the combo partway through filling
        ' them.
        SupressThresholdChangeEvent = True
        ' Stored Thresh1 values are one higher than the threshold-1 combo index, e.g. Thresh1 3
        ' selects index 2, while Thresh2 to Thresh4 are used as indexes unchanged.
        If SensNum = 6 Then
            ' custom
            Me.cboThresh1LP.SelectedIndex = OriginalThresholds.Thresh1 - 1
            Me.cboThresh2LP.SelectedIndex = OriginalThresholds.Thresh2
            Me.cboThresh3LP.SelectedIndex = OriginalThresholds.Thresh3
            Me.cboThresh4LP.SelectedIndex = OriginalThresholds.Thresh4

            Me.txtThresh2TimeLp.Text = OriginalThresholds.Thresh2Time.ToString
            Me.txtThresh3TimeLp.Text = OriginalThresholds.Thresh3Time.ToString
            Me.txtThresh4TimeLp.Text = OriginalThresholds.Thresh4Time.ToString

        Else

            Me.cboThresh1LP.SelectedIndex = Me.Sensor.SensitivitiesLP(SensNum).Thresh1 - 1
            Me.cboThresh2LP.SelectedIndex = Me.Sensor.SensitivitiesLP(SensNum).Thresh2
            Me.cboThresh3LP.SelectedIndex = Me.Sensor.SensitivitiesLP(SensNum).Thresh3
            Me.cboThresh4LP.SelectedIndex = Me.Sensor.SensitivitiesLP(SensNum).Thresh4

            Me.txtThresh2TimeLp.Text = Me.Sensor.SensitivitiesLP(SensNum).Thresh2Time.ToString
            Me.txtThresh3TimeLp.Text = Me.Sensor.SensitivitiesLP(SensNum).Thresh3Time.ToString
            Me.txtThresh4TimeLp.Text = Me.Sensor.SensitivitiesLP(SensNum).Thresh4Time.ToString
        End If
        SupressThresholdChangeEvent = False
    End Sub
    ''' <summary>
    ''' Switch distances are redrawn for every change, even programmatic ones; the sensitivity is
    ''' rematched only when SupressThresholdChangeEvent is False.
    ''' </summary>
    Private Sub AnyLongThresh_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtThresh4TimeLp.TextChanged, txtThresh3TimeLp.TextChanged, txtThresh2TimeLp.TextChanged, cboThresh1LP.SelectedIndexChanged, cboThresh2LP.SelectedIndexChanged, cboThresh3LP.SelectedIndexChanged, cboThresh4LP.SelectedIndexChanged
        Me.ShowThresholdSwitchDistances(LongPingThresholdControls)

        If SupressThresholdChangeEvent Then Return
        Me.SupressCboSensitivityEvent = True
        Me.SensitivityFromControls()
        Me.SupressCboSensitivityEvent = False
    End Sub
    ''' <summary>
    ''' For each of the three time boxes, converts its millisecond text to a distance and writes it
    ''' into the paired label; any conversion failure stops at the first bad box.
    ''' </summary>
    Private Sub ShowThresholdSwitchDistances(ByVal TSTC As ThresholdSwitchTimesControls)
        Dim TB As System.Windows.Forms.TextBox
        Dim MS2 As Double
        TB = TSTC.TB2
        Try

            ' TB is updated before each box is parsed so the catch block colours the box whose
            ' text failed to convert.
            TB = TSTC.TB2
            If TSTC.TB2.Text = "" Then
                MS2 = 0
            Else
                MS2 = TSTC.TB2.Text
            End If
            ' For "10": 10 × 0.001 × 789.9147 × √293.15 ÷ 2 ≈ 67.6, shown as "mSec     (68" plus a
            ' double quote and ")"; an empty box counts as 0, and "###" formatting prints no
            ' digits for 0.
            MS2 = MS2 * 0.001 * 789.9147 * Math.Sqrt(293.15) / 2
            TSTC.UL2.Text = "mSec     (" & Format(MS2, "###") & Chr(34) & ")"

            TB = TSTC.TB3
            If TSTC.TB3.Text = "" Then
                MS2 = 0
            Else
                MS2 = TSTC.TB3.Text
            End If
            MS2 = MS2 * 0.001 * 789.9147 * Math.Sqrt(293.15) / 2
            TSTC.UL3.Text = "mSec     (" & Format(MS2, "###") & Chr(34) & ")"

            TB = TSTC.TB4
            If TSTC.TB4.Text = "" Then
                MS2 = 0
            Else
                MS2 = TSTC.TB4.Text
            End If
            MS2 = MS2 * 0.001 * 789.9147 * Math.Sqrt(293.15) / 2
            TSTC.UL4.Text = "mSec     (" & Format(MS2, "###") & Chr(34) & ")"

        Catch ex As Exception
            ' The box is red only while the modal message box is open; labels after the failing
            ' box keep their previous text.
            TB.BackColor = System.Drawing.Color.Red
            MsgBox("Illegal Value", , "Error")
            TB.BackColor = System.Drawing.Color.White
            Exit Sub

        End Try
    End Sub
    ''' <summary>
    ''' Compares the LP controls with SensitivitiesLP slots in order and selects the first full
    ''' match in cboSensitivity. Any runtime error, including CDbl on non-numeric time text, jumps
    ''' to DidNotMatchAnySensitivity and selects Custom.
    ''' </summary>
    Private Sub SensitivityFromControls()
        On Error GoTo DidNotMatchAnySensitivity
        Dim i As Integer

        ' Slot 3 is skipped to agree with PopulateThresholds, which never maps a combo index to
        ' it.
        For i = 0 To 5
            If i = 3 Then GoTo NotSensitivity
            If Me.cboThresh1LP.SelectedIndex + 1 <> Me.Sensor.SensitivitiesLP(i).Thresh1 Then GoTo NotSensitivity
            If Me.cboThresh2LP.SelectedIndex <> Me.Sensor.SensitivitiesLP(i).Thresh2 Then GoTo NotSensitivity

            ' A switch time must also match only when the slot's threshold is nonzero; with a
            ' stored 0 the time box is ignored.
            If Me.Sensor.SensitivitiesLP(i).Thresh2 <> 0 Then
                If CDbl(Me.txtThresh2TimeLp.Text) <> Me.Sensor.SensitivitiesLP(i).Thresh2Time Then GoTo NotSensitivity
            End If

            If Me.cboThresh3LP.SelectedIndex <> Me.Sensor.SensitivitiesLP(i).Thresh3 Then GoTo NotSensitivity

            If Me.Sensor.SensitivitiesLP(i).Thresh3 <> 0 Then
                If CDbl(Me.txtThresh3TimeLp.Text) <> Me.Sensor.SensitivitiesLP(i).Thresh3Time Then GoTo NotSensitivity
            End If

            If Me.cboThresh4LP.SelectedIndex <> Me.Sensor.SensitivitiesLP(i).Thresh4 Then GoTo NotSensitivity

            If Me.Sensor.SensitivitiesLP(i).Thresh4 <> 0 Then
                If CDbl(Me.txtThresh4TimeLp.Text) <> Me.Sensor.SensitivitiesLP(i).Thresh4Time Then GoTo NotSensitivity
            End If


            ' At this point all thresholds and switch times match this sensitivity.
            Exit For

' With no match the loop ends with i = 6, giving combo index 5; if the combo has no sixth entry
' yet, that assignment raises an error and the handler adds "Custom". A match at slot 4 leaves i =
' 4 and selects index 3.
NotSensitivity:
        Next

        ' Set the sensitivity combo box (and account for missing context sensitivity options)
        If i <= 2 Then
            Me.cboSensitivity.SelectedIndex = i
        Else
            Me.cboSensitivity.SelectedIndex = i - 1
        End If

        Exit Sub

DidNotMatchAnySensitivity:
        ' "Custom" is appended only while the combo has fewer than six entries, after which index
        ' 5 is selected.
        If cboSensitivity.Items.Count < 6 Then cboSensitivity.Items.Add("Custom")
        Me.cboSensitivity.SelectedIndex = 5
        Exit Sub

    End Sub
    Private Sub ParameterScopeMessage(ByVal Message As String)
        'exit if form has not be shown
        ' (When automatically opened, the setting form briefly can change to another parameter
        '   from whatever one was requested.  If opened on this parameter, subsequent
        '   change of parameter causes second message to be displayed, which is annoying)
        If frmM3SensorSettingsFirstShown = False Then Exit Sub

        ' only show message for 50 KHz Sensor
        If Me.Sensor.ModelFreq = 50 Then
            ' Only show ScopeMessage once during life of program
            If frmM3Sensor.ParameterScopeMessageWasShown Then Exit Sub

            ' Set flag to show Scope Message only once per session
            frmM3Sensor.ParameterScopeMessageWasShown = True

            ' frmMessage disposes itself when its OK button is clicked, which ends ShowDialog.
            Dim Mess As New frmMessage
            Mess.Message = Message

            Mess.ShowDialog()
        End If

    End Sub


    ''' <summary>
    ''' The four threshold source handlers keep the SP and MP pairs in step: choosing Standard in
    ''' either group checks Standard in both and clears both FromEE buttons, and the reverse for
    ''' FromEE. Setting Checked on the other buttons raises their CheckedChanged again, which the
    ''' DoNotProcessRadioButtons guard turns away.
    ''' </summary>
    Private Sub rbSpThreshStandard_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbSpThreshStandard.CheckedChanged

        If Me.DoNotProcessRadioButtons Then Exit Sub
        Me.DoNotProcessRadioButtons = True
        ParameterScopeMessage("This setting also applies to the ultra-short ping thresholds")
        Me.rbMpThreshStandard.Checked = Me.rbSpThreshStandard.Checked
        Me.rbMpThreshFromEE.Checked = Not (Me.rbSpThreshStandard.Checked)
        Me.rbSpThreshFromEE.Checked = Not (Me.rbSpThreshStandard.Checked)
        ' The value passed is True exactly when the FromEE choice is selected; the same value goes
        ' to SpMpGroupBoxesEnablement.
        ReadAndDisplaySpMpThresholds(Not (Me.rbSpThreshStandard.Checked))
        SpMpGroupBoxesEnablement(Not (Me.rbSpThreshStandard.Checked))

        ' Pending window messages are processed while the guard is still set, before focus moves
        ' to OK and the guard is cleared.
        System.Windows.Forms.Application.DoEvents()
        Me.btnOK.Select()
        Me.DoNotProcessRadioButtons = False
    End Sub
    Private Sub rbSpThreshFromEE_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbSpThreshFromEE.CheckedChanged
        If Me.DoNotProcessRadioButtons Then Exit Sub
        Me.DoNotProcessRadioButtons = True
        ParameterScopeMessage("This setting also applies to the ultra-short ping thresholds")
        Me.rbSpThreshStandard.Checked = Not (Me.rbSpThreshFromEE.Checked)
        Me.rbMpThreshStandard.Checked = Not (Me.rbSpThreshFromEE.Checked)
        Me.rbMpThreshFromEE.Checked = Me.rbSpThreshFromEE.Checked
        ReadAndDisplaySpMpThresholds(Me.rbSpThreshFromEE.Checked)
        SpMpGroupBoxesEnablement(Me.rbSpThreshFromEE.Checked)

        System.Windows.Forms.Application.DoEvents()
        Me.btnOK.Select()
        Me.DoNotProcessRadioButtons = False
    End Sub

    ''' <summary>
    ''' Same mirroring as the SP handlers, driven from the MP Standard button.
    ''' </summary>
    Private Sub rbMpThreshDefaults_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbMpThreshStandard.CheckedChanged
        If Me.DoNotProcessRadioButtons Then Exit Sub
        Me.DoNotProcessRadioButtons = True
        ParameterScopeMessage("This setting also applies to the short ping thresholds")
        Me.rbSpThreshStandard.Checked = Me.rbMpThreshStandard.Checked
        Me.rbSpThreshFromEE.Checked = Not (Me.rbMpThreshStandard.Checked)
        Me.rbMpThreshFromEE.Checked = Not (Me.rbMpThreshStandard.Checked)
        ReadAndDisplaySpMpThresholds(Not (Me.rbMpThreshStandard.Checked))
        SpMpGroupBoxesEnablement(Not (Me.rbMpThreshStandard.Checked))

        System.Windows.Forms.Application.DoEvents()
        Me.btnOK.Select()
        Me.DoNotProcessRadioButtons = False
    End Sub
    Private Sub rbMpThreshFromEE_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbMpThreshFromEE.CheckedChanged
        If Me.DoNotProcessRadioButtons Then Exit Sub
        Me.DoNotProcessRadioButtons = True
        ParameterScopeMessage("This setting also applies to the short ping thresholds")
        Me.rbSpThreshStandard.Checked = Not (Me.rbMpThreshFromEE.Checked)
        Me.rbMpThreshStandard.Checked = Not (Me.rbMpThreshFromEE.Checked)
        Me.rbSpThreshFromEE.Checked = Me.rbMpThreshFromEE.Checked
        ReadAndDisplaySpMpThresholds(Me.rbMpThreshFromEE.Checked)
        SpMpGroupBoxesEnablement(Me.rbMpThreshFromEE.Checked)

        System.Windows.Forms.Application.DoEvents()
        Me.btnOK.Select()
        Me.DoNotProcessRadioButtons = False
    End Sub

    ''' <summary>
    ''' Both flags are set here, when the form is first displayed; ParameterScopeMessage and
    ''' txtExtendedBlanking1_TextChanged check them first and do nothing until then.
    ''' </summary>
    Private Sub frmM3SensorSettings_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        frmM3SensorSettingsFirstShown = True
        Me.ProcessExtendedBlanking1ChangeEvent = True
    End Sub

    Private Sub gbLpThresholds_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles gbLpThresholds.MouseHover
        Me.lblParameterTip.Text = ""
    End Sub
    Private Sub gbSpThresholds_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles gbSpThresholds.MouseHover
        Me.lblParameterTip.Text = ""
    End Sub
    Private Sub gbMpThresholds_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles gbMpThresholds.MouseHover
        Me.lblParameterTip.Text = ""
    End Sub
    ''' <summary>
    ''' The SP and MP time boxes only refresh their distance labels; unlike the LP group, no
    ''' sensitivity is matched.
    ''' </summary>
    Private Sub AnyShortThreshTime_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtThresh2TimeSp.TextChanged, txtThresh3TimeSp.TextChanged, txtThresh4TimeSp.TextChanged
        Me.ShowThresholdSwitchDistances(ShortPingThresholdControls)

    End Sub
    Private Sub AnyMidThreshTime_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtThresh2TimeMp.TextChanged, txtThresh3TimeMp.TextChanged, txtThresh4TimeMp.TextChanged
        Me.ShowThresholdSwitchDistances(MidPingThresholdControls)

    End Sub
    ''' <summary>
    ''' All four source radio buttons and their caption labels show the same parameter description.
    ''' </summary>
    Private Sub rbMpThreshStandard_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbMpThreshFromEE.MouseHover, rbMpThreshStandard.MouseHover, rbSpThreshFromEE.MouseHover, rbSpThreshStandard.MouseHover
        Me.lblParameterTip.Text = Me.Sensor.UseSpMpThreshFromEEPS.Description
    End Sub
    Private Sub lblRbSpMpThreshStandard_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblRbSpThreshStandard.MouseHover, lblRbSpThreshFromEE.MouseHover, lblRbMpThreshStandard.MouseHover, lblRbMpThreshFromEE.MouseHover
        Me.lblParameterTip.Text = Me.Sensor.UseSpMpThreshFromEEPS.Description
    End Sub

    ''' <summary>
    ''' Clicking a caption label acts like clicking its radio button. Only the group's Standard
    ''' button is toggled, and its CheckedChanged handler sets the FromEE buttons and the other
    ''' group to match; e.g. clicking the SP FromEE label while Standard is checked unchecks
    ''' Standard, and the handler then checks both FromEE buttons. The Enabled state of
    ''' rbSpThreshStandard gates all four labels.
    ''' </summary>
    Private Sub lblRbSpMpThreshStandard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblRbSpThreshStandard.Click, lblRbSpThreshFromEE.Click, lblRbMpThreshStandard.Click, lblRbMpThreshFromEE.Click
        If Not (Me.rbSpThreshStandard.Enabled) Then Exit Sub ' these functions are disabled

        If sender Is Me.lblRbSpThreshStandard Then
            If Me.rbSpThreshStandard.Checked Then Exit Sub ' already checked
        ElseIf sender Is Me.lblRbSpThreshFromEE Then
            If Me.rbSpThreshFromEE.Checked Then Exit Sub ' already checked
        ElseIf sender Is Me.lblRbMpThreshStandard Then
            If Me.rbMpThreshStandard.Checked Then Exit Sub ' already checked
        ElseIf sender Is Me.lblRbMpThreshFromEE Then
            If Me.rbMpThreshFromEE.Checked Then Exit Sub ' already checked
        End If
        If sender Is Me.lblRbSpThreshStandard Or sender Is Me.lblRbSpThreshFromEE Then
            Me.rbSpThreshStandard.Checked = Not (Me.rbSpThreshStandard.Checked)
        Else
            Me.rbMpThreshStandard.Checked = Not (Me.rbMpThreshStandard.Checked)
        End If

    End Sub

    ''' <summary>
    ''' Recomputes the SP standard thresholds from the blanking distance and redisplays them when
    ''' Standard is the selected source. It runs only after Shown and only for ModelFreq 150 with
    ''' UltrasonicFWVersion 23 or later, 95 with 10 or later, or 50 with 6 or later; other
    ''' frequencies always exit.
    ''' </summary>
    Private Sub txtExtendedBlanking1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExtendedBlanking1.TextChanged
        If Not ProcessExtendedBlanking1ChangeEvent Then Return
        If Not ((Me.Sensor.ModelFreq = 150 And Me.Sensor.UltrasonicFWVersion >= 23) _
                Or (Me.Sensor.ModelFreq = 95 And Me.Sensor.UltrasonicFWVersion >= 10) _
                Or (Me.Sensor.ModelFreq = 50 And Me.Sensor.UltrasonicFWVersion >= 6)) Then Exit Sub ' do nothing before settings forms is done loading.  Also supress as diabled control is programatically changed.
        Dim ExtendedBlanking1 As Double

        Try
            ' The distance text is converted with DistanceToTime and multiplied by 1000; if
            ' conversion or either call throws, SetSpStandardThresholds is called with -1 instead.
            ExtendedBlanking1 = Me.Sensor.DistanceToTime(CDbl(Me.txtExtendedBlanking1.Text), 120) * 1000
            Me.Sensor.SetSpStandardThresholds(Me.TemperatureA2DForThresholds, ExtendedBlanking1) ' set ultra-short thresholds based on ExtendedBlanking1 settiing
        Catch ex As Exception
            Me.Sensor.SetSpStandardThresholds(Me.TemperatureA2DForThresholds, -1)
        End Try
        If Me.rbSpThreshStandard.Checked Then
            ' Not Checked is False inside this branch, so this passes False, the same value the
            ' Standard handlers pass.
            ReadAndDisplaySpMpThresholds(Not (Me.rbSpThreshStandard.Checked))
            ShowThresholdSwitchDistances(ShortPingThresholdControls)
        End If
    End Sub
End Class
