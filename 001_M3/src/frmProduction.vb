' Runs the production test for one M3 sensor after another on this form. RunTest starts once, from
' a one-shot timer after the form loads, and then loops. For each unit it does firmware and radio
' programming, an operator LED check, wireless discovery, status and battery checks,
' factory-default programming with read-back, temperature calibration against a reference sensor,
' range and waveform limit tests at low and high gain, serial-number assignment and a
' commission-button check. Each step fills fields of DataBase.DataBaseRecord and shows Pass, Fail
' or Bypass beside its row, while a blinking label marks the step in progress. Every failure jumps
' to one shared exit that prints a failure label, beeps and writes the record. After that, a mouse
' click starts the next sensor and any other answer returns to the part-number screen.
Imports System.IO
Imports System.IO.Ports
Imports System.Text
Imports AcousticSensors

Public Class frmProduction

    Dim StreamForFailure As MemoryStream
    Dim StreamReaderForFailure As StreamReader
    ''' <summary>
    ''' Font shared by both print-page handlers. Each print method sets it before calling Print,
    ''' because the handlers read this field rather than creating their own font.
    ''' </summary>
    Dim FontForFailure As Font
    ''' <summary>
    ''' Reused by the ring, signal-strength and baseline checks in RunTest for the current waveform
    ''' byte or for the largest byte found in a window.
    ''' </summary>
    Dim SampleValue% 'The value of the waveform at SampleNumber
    ''' <summary>
    ''' RunTest sets this from NumberOfBeepsPass or NumberOfBeepsFail just before the shared beep
    ''' step, so it only holds a meaningful count once a sensor has finished.
    ''' </summary>
    Public NumberOfBeeps% '# of beeps to sound before exiting. It is set to 3 to indicate passing, and higher for failure
    Public Shared MyMouse As Cursor
    ''' <summary>
    ''' Both flags are cleared at the start of RunTest. One is set only when the selected sales code
    ''' contains IS, according to the operator's answer, so at most one is True. Pre-pot runs skip
    ''' serial numbering and label printing; final runs skip programming and draw serials from the
    ''' IS counters.
    ''' </summary>
    Friend IntrinsicallySafePrePotTest As Boolean = False
    Friend IntrinsicallySafeFinalTest As Boolean = False
    ''' <summary>
    ''' Beep counts for the outcome signal: three for a pass, eight for a failure, and one to call
    ''' the operator to the commission-button check.
    ''' </summary>
    Public NumberOfBeepsPass% = 3
    Public NumberOfBeepsFail% = 8
    Public NumberOfBeepsAlert% = 1

    'Parameter acceptance limits for the '150kHz sensor
    Const MinBatteryVoltage! = 4.25
    ''' <summary>
    ''' Range limits are in the sensor's raw range units. RunTest divides them by 128 for this model
    ''' to show inches, so 2432 to 2688 reads as 19.0 to 21.0 in., and both limits are inclusive.
    ''' </summary>
    Const MinRange150% = 2432
    Const MaxRange150% = 2688

    ''' <summary>
    ''' Ring check: the single byte at index 37 of the low-gain capture must not exceed 70.
    ''' </summary>
    Const RingLowGainSample150% = 37
    Const RingLowGainMaxA2D150% = 70

    ''' <summary>
    ''' Signal-strength window: the largest byte among indices 120 through 140 inclusive must lie
    ''' between the min and max, both inclusive.
    ''' </summary>
    Const SignalStrengthLowGainStartSample150 = 120
    Const SignalStrengthLowGainEndSample150 = 140
    Const SignalStrengthLowGainMinA2D150 = 53
    Const SignalStrengthLowGainMaxA2D150 = 100

    ''' <summary>
    ''' Baseline window: every byte among indices 100 through 105 inclusive must stay within 40..50,
    ''' so one byte outside fails the whole check.
    ''' </summary>
    Const BaselineLowGainStartSample150 = 100
    Const BaselineLowGainEndSample150 = 105
    Const BaselineLowGainMinA2D150 = 40
    Const BaselineLowGainMaxA2D150 = 50

    ''' <summary>
    ''' High-gain counterparts of the limits above, applied to the second waveform, which is
    ''' captured with the high-gain settings.
    ''' </summary>
    Const RingHighGainSample150 = 65
    Const RingHighGainMaxA2D150 = 70

    Const SignalStrengthHighGainStartSample150 = 120
    Const SignalStrengthHighGainEndSample150 = 140
    ''' <summary>
    ''' The high-gain signal window is wider than low gain, 95 to 195 instead of 53 to 100.
    ''' </summary>
    Const SignalStrengthHighGainMinA2D150 = 95
    Const SignalStrengthHighGainMaxA2D150 = 195

    Const BaselineHighGainStartSample150 = 100
    Const BaselineHighGainEndSample150 = 105
    Const BaselineHighGainMinA2D150 = 40
    Const BaselineHighGainMaxA2D150 = 65

    'Parameter acceptance limits for the '95kHz sensor
    Const MinRange95% = 2432
    ''' <summary>
    ''' Same raw range window as the 150kHz model. For this model RunTest checks it against the
    ''' range from the first status read, not the reading taken after temperature calibration.
    ''' </summary>
    Const MaxRange95% = 2688

    ''' <summary>
    ''' The 95kHz ring samples sit later in the waveform than the 150kHz ones (70 and 110 versus 37
    ''' and 65), with a higher ceiling of 120.
    ''' </summary>
    Const RingLowGainSample95% = 70
    Const RingLowGainMaxA2D95% = 120

    Const SignalStrengthLowGainStartSample95 = 120
    Const SignalStrengthLowGainEndSample95 = 140
    Const SignalStrengthLowGainMinA2D95 = 95
    Const SignalStrengthLowGainMaxA2D95 = 180

    Const BaselineLowGainStartSample95 = 100
    Const BaselineLowGainEndSample95 = 105
    Const BaselineLowGainMinA2D95 = 40
    Const BaselineLowGainMaxA2D95 = 60

    Const RingHighGainSample95% = 110
    Const RingHighGainMaxA2D95% = 120

    Const SignalStrengthHighGainStartSample95 = 120
    Const SignalStrengthHighGainEndSample95 = 140
    Const SignalStrengthHighGainMinA2D95 = 95
    Const SignalStrengthHighGainMaxA2D95 = 180

    Const BaselineHighGainStartSample95 = 100
    Const BaselineHighGainEndSample95 = 105
    Const BaselineHighGainMinA2D95 = 40
    Const BaselineHighGainMaxA2D95 = 65

    'Parameter acceptance limits for the '50kHz sensor
    Const MinRange50% = 1104
    ''' <summary>
    ''' The 50kHz model uses a divisor of 64, so 1104 to 3200 raw units read as 17.25 to 50.0
    ''' inches, a much wider window than the other models.
    ''' </summary>
    Const MaxRange50% = 3200

    Const RingLowGainSample50% = 75
    Const RingLowGainMaxA2D50% = 70

    ''' <summary>
    ''' The 50kHz signal and baseline windows start earlier (105..130 and 95..100) than the 120..140
    ''' and 100..105 windows of the other models.
    ''' </summary>
    Const SignalStrengthLowGainStartSample50 = 105
    Const SignalStrengthLowGainEndSample50 = 130
    Const SignalStrengthLowGainMinA2D50 = 65
    Const SignalStrengthLowGainMaxA2D50 = 180

    Const BaselineLowGainStartSample50 = 95
    Const BaselineLowGainEndSample50 = 100
    Const BaselineLowGainMinA2D50 = 40
    Const BaselineLowGainMaxA2D50 = 60

    Const RingHighGainSample50% = 80
    Const RingHighGainMaxA2D50% = 70


    Const SignalStrengthHighGainStartSample50 = 105
    Const SignalStrengthHighGainEndSample50 = 130
    Const SignalStrengthHighGainMinA2D50 = 100
    Const SignalStrengthHighGainMaxA2D50 = 180

    Const BaselineHighGainStartSample50 = 95
    Const BaselineHighGainEndSample50 = 100
    Const BaselineHighGainMinA2D50 = 40
    Const BaselineHighGainMaxA2D50 = 65

    ''' <summary>
    ''' Working limits for the unit under test, filled by LoadProductionModelValues from one of the
    ''' three constant sets. Every range and waveform check in RunTest reads these fields rather
    ''' than the constants.
    ''' </summary>
    Private MinRange%
    Private MaxRange%

    Private RingLowGainSample%
    Private RingLowGainMaxA2D%

    Private SignalStrengthLowGainStartSample%
    Private SignalStrengthLowGainEndSample%
    Private SignalStrengthLowGainMinA2D%
    Private SignalStrengthLowGainMaxA2D%

    Private BaselineLowGainStartSample%
    Private BaselineLowGainEndSample%
    Private BaselineLowGainMinA2D%
    Private BaselineLowGainMaxA2D%

    Private RingHighGainSample%
    Private RingHighGainMaxA2D%

    Private SignalStrengthHighGainStartSample%
    Private SignalStrengthHighGainEndSample%
    Private SignalStrengthHighGainMinA2D%
    Private SignalStrengthHighGainMaxA2D%

    Private BaselineHighGainStartSample%
    Private BaselineHighGainEndSample%
    Private BaselineHighGainMinA2D%
    Private BaselineHighGainMaxA2D%

    ''' <summary>
    ''' Short text naming the last failing step. RunTest sets it before jumping to the failure exit,
    ''' and both print routines and the failure label print it.
    ''' </summary>
    Friend FailureReason$
    ''' <summary>
    ''' CheckDefaults leaves here the EEPROM address of the first mismatched parameter, or 999 if
    ''' reading the EEPROM image failed; RunTest records it as FAIL(2-code).
    ''' </summary>
    Friend CheckDefaultsCode% '0 = pass, else a bad point was encountered
    Private SE$ = ""
    ''' <summary>
    ''' Raw A2D temperature and computed voltage of the reference sensor, read once per sensor in
    ''' RunTest. The temperature is the target for calibration and for the closeness check on the
    ''' unit under test.
    ''' </summary>
    Private RefSensorTemperatureA2D%
    Private RefSensorBatteryVolts!

    Private Answer%

    ''' <summary>
    ''' Two values: the number of automatic discovery attempts before the operator is asked whether
    ''' to retry, and the number of LED observation chances before the LED step fails.
    ''' </summary>
    Const MaxDiscoveryTries% = 2
    Const MaxLEDTries% = 2

    Private FailBunch$ = "One or more failures detected, press Enter key to print screen and attach this to sensor for repair.  You will go back to Step 1"
    Private PassBunch$ = "If all tests pass, press space bar to continue."

    ''' <summary>
    ''' Targets of the two independent blink timers. They start as unparented labels so StopBlinking
    ''' and StopBlinking2 have something to act on before any BlinkMe call.
    ''' </summary>
    Private BlinkingLabel As New Label
    Private BlinkingLabel2 As New Label

    ''' <summary>
    ''' Holds EEPROM bytes 0 through 111 as built by FactoryDefaultsToSensor; any byte no parameter
    ''' default fills stays at 255.
    ''' </summary>
    Private DefaultEepromArray(111) As Byte 'Eeprom upper limit used by this application is 6F

    ''' <summary>
    ''' The sensor being tested. AnalyzeSensorCollection assigns it as the first available
    ''' discovered sensor; it is Nothing until then.
    ''' </summary>
    Dim UutSensor As M3Sensor
    Dim UutMAC$

    Dim RefMAC$

    ''' <summary>
    ''' Bit flags from AnalyzeSensorCollection: 1 means the reference MAC was discovered, 2 means a
    ''' unit under test was chosen, and 4 means another available sensor was also seen. Only the
    ''' value 3 lets the test proceed.
    ''' </summary>
    Private SearchResults As Integer

    ''' <summary>
    ''' Copies one model's limit set into the working fields, chosen by the ModelFreq of the unit
    ''' under test. It must run after discovery sets UutSensor and before the range and waveform
    ''' checks. A frequency other than 150, 95 or 50 matches no branch, leaving the previous
    ''' sensor's limits (or zeros on the first run) in place.
    ''' </summary>
    Private Sub LoadProductionModelValues()
        'Initialize sensor values to production test domain using information regarding the unit under test
        'Reads the MAC to determine which model
        If UutSensor.ModelFreq = 150 Then
            'This is the 150kHz sensor
            MinRange = MinRange150
            MaxRange = MaxRange150

            RingLowGainSample = RingLowGainSample150
            ' The literal values written here and in the other branches equal their matching
            ' constants today, so editing only a constant will not change these limits.
            RingLowGainMaxA2D = 70 '      RingLowGainMaxA2D150

            SignalStrengthLowGainStartSample = SignalStrengthLowGainStartSample150
            SignalStrengthLowGainEndSample = SignalStrengthLowGainEndSample150
            SignalStrengthLowGainMinA2D = SignalStrengthLowGainMinA2D150
            SignalStrengthLowGainMaxA2D = SignalStrengthLowGainMaxA2D150

            BaselineLowGainStartSample = BaselineLowGainStartSample150
            BaselineLowGainEndSample = BaselineLowGainEndSample150
            BaselineLowGainMinA2D = BaselineLowGainMinA2D150
            BaselineLowGainMaxA2D = BaselineLowGainMaxA2D150

            RingHighGainSample = 65
            RingHighGainMaxA2D = 70 '  RingHighGainMaxA2D150

            SignalStrengthHighGainStartSample = SignalStrengthHighGainStartSample150
            SignalStrengthHighGainEndSample = SignalStrengthHighGainEndSample150
            SignalStrengthHighGainMinA2D = 95 'SignalStrengthHighGainMinA2D150
            SignalStrengthHighGainMaxA2D = SignalStrengthHighGainMaxA2D150

            BaselineHighGainStartSample = BaselineHighGainStartSample150
            BaselineHighGainEndSample = BaselineHighGainEndSample150
            BaselineHighGainMinA2D = BaselineHighGainMinA2D150
            BaselineHighGainMaxA2D = 65 ' BaselineHighGainMaxA2D150

        ElseIf UutSensor.ModelFreq = 95 Then
            'This is the 95kHz sensor
            MinRange = MinRange95
            MaxRange = MaxRange95

            RingLowGainSample = RingLowGainSample95
            RingLowGainMaxA2D = 120

            SignalStrengthLowGainStartSample = SignalStrengthLowGainStartSample95
            SignalStrengthLowGainEndSample = SignalStrengthLowGainEndSample95
            SignalStrengthLowGainMinA2D = SignalStrengthLowGainMinA2D95
            SignalStrengthLowGainMaxA2D = SignalStrengthLowGainMaxA2D95

            BaselineLowGainStartSample = BaselineLowGainStartSample95
            BaselineLowGainEndSample = BaselineLowGainEndSample95
            BaselineLowGainMinA2D = BaselineLowGainMinA2D95
            BaselineLowGainMaxA2D = BaselineLowGainMaxA2D95

            RingHighGainSample = RingHighGainSample95
            RingHighGainMaxA2D = 120

            SignalStrengthHighGainStartSample = SignalStrengthHighGainStartSample95
            SignalStrengthHighGainEndSample = SignalStrengthHighGainEndSample95
            SignalStrengthHighGainMinA2D = SignalStrengthHighGainMinA2D95
            SignalStrengthHighGainMaxA2D = SignalStrengthHighGainMaxA2D95

            BaselineHighGainStartSample = BaselineHighGainStartSample95
            BaselineHighGainEndSample = BaselineHighGainEndSample95
            BaselineHighGainMinA2D = BaselineHighGainMinA2D95
            BaselineHighGainMaxA2D = BaselineHighGainMaxA2D95
        ElseIf UutSensor.ModelFreq = 50 Then

            MinRange = MinRange50
            MaxRange = MaxRange50

            RingLowGainSample = RingLowGainSample50
            RingLowGainMaxA2D = 70

            SignalStrengthLowGainStartSample = SignalStrengthLowGainStartSample50
            SignalStrengthLowGainEndSample = SignalStrengthLowGainEndSample50
            SignalStrengthLowGainMinA2D = SignalStrengthLowGainMinA2D50
            SignalStrengthLowGainMaxA2D = SignalStrengthLowGainMaxA2D50

            BaselineLowGainStartSample = BaselineLowGainStartSample50
            BaselineLowGainEndSample = BaselineLowGainEndSample50
            BaselineLowGainMinA2D = BaselineLowGainMinA2D50
            BaselineLowGainMaxA2D = BaselineLowGainMaxA2D50

            RingHighGainSample = RingHighGainSample50
            RingHighGainMaxA2D = 70

            SignalStrengthHighGainStartSample = SignalStrengthHighGainStartSample50
            SignalStrengthHighGainEndSample = SignalStrengthHighGainEndSample50
            SignalStrengthHighGainMinA2D = SignalStrengthHighGainMinA2D50
            SignalStrengthHighGainMaxA2D = SignalStrengthHighGainMaxA2D50

            BaselineHighGainStartSample = BaselineHighGainStartSample50
            BaselineHighGainEndSample = BaselineHighGainEndSample50
            BaselineHighGainMinA2D = BaselineHighGainMinA2D50
            BaselineHighGainMaxA2D = BaselineHighGainMaxA2D50
        End If
    End Sub

    ''' <summary>
    ''' Every key release on the form is handed to ProcessKey.
    ''' </summary>
    Private Sub frmProduction_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ProcessKey(e)
    End Sub

    ''' <summary>
    ''' Marks a step failed and shows the overall failure instructions. If the label is Label3PF the
    ''' second blinker stops; any other label, including Nothing, stops the first. With Nothing, no
    ''' step label is changed.
    ''' </summary>
    Public Sub FailMessage(Optional ByVal L As Label = Nothing, Optional ByVal ExtraFailMessage$ = "", Optional ByVal BatteryPack As Boolean = True)

        If L Is Label3PF Then
            StopBlinking2()
        Else
            StopBlinking()
        End If
        If L Is Nothing Then
        Else
            L.ForeColor = Color.Red
            L.Text = "Fail"
            L.Visible = True
        End If

        ' UutSensor is Nothing when a failure comes before discovery, so reading Model throws and
        ' the generic title is shown instead.
        Try
            lblPassFailMsg1.Text = UutSensor.Model + " Sensor FAILED"
        Catch ex As Exception
            lblPassFailMsg1.Text = "Sensor FAILED"
        End Try
        lblPassFailMsg1.ForeColor = Color.Red
        lblPassFailMsg1.Visible = True

        ' A non-empty extra message goes first on its own line, and the removal instructions are
        ' appended after it.
        If ExtraFailMessage <> "" Then
            lblPassFailMsg2.Text = ExtraFailMessage + vbCrLf
        Else
            lblPassFailMsg2.Text = ""
        End If
        ' BatteryPack selects instructions that include removing the battery pack; every call in
        ' RunTest passes True or leaves the default.
        If BatteryPack Then
            lblPassFailMsg2.Text += "1) Remove battery pack from sensor and remove sensor from fixture." + vbCrLf + "2) Tag sensor with Failure." + vbCrLf + "Click the mouse button to test the next sensor, or press the space bar to start a new batch."
        Else
            lblPassFailMsg2.Text += "1) Remove the sensor from the fixture." + vbCrLf + "2) Tag the sensor with Failure." + vbCrLf + "Click the mouse button to test the next sensor, or press the space bar to start a new batch."
        End If
        BoldFont(lblPassFailMsg2)
        lblPassFailMsg2.Visible = True

    End Sub

    ''' <summary>
    ''' Shows Pass in green on a step's result label and stops the blinker marking that step, using
    ''' the second blinker only for Label3PF.
    ''' </summary>
    Public Sub PassMessage(ByVal L As Label)
        If L Is Label3PF Then
            StopBlinking2()
        Else
            StopBlinking()
        End If
        L.ForeColor = Color.Green
        L.Text = "Pass"
        L.Visible = True
    End Sub

    ''' <summary>
    ''' Same as PassMessage but with yellow Bypass text. RunTest uses it for the programming rows on
    ''' final intrinsically safe tests and when no serial number is programmed.
    ''' </summary>
    Public Sub BypassMessage(ByVal L As Label)
        If L Is Label3PF Then
            StopBlinking2()
        Else
            StopBlinking()
        End If
        L.ForeColor = Color.Yellow
        L.Text = "Bypass"
        L.Visible = True
    End Sub

    ''' <summary>
    ''' Final pass screen: stops both blinkers, shows the model with PASSED in green and gives the
    ''' instructions for moving on to the next sensor.
    ''' </summary>
    Private Sub OverallPassMessages()
        StopBlinking()
        StopBlinking2()
        lblPassFailMsg1.Text = UutSensor.Model + " Sensor PASSED"
        lblPassFailMsg1.ForeColor = Color.Green
        lblPassFailMsg1.Visible = True
        ' SE is empty in both cases, so the instruction text is the same for pre-pot and other
        ' runs.
        Dim SE$ = ""
        If IntrinsicallySafePrePotTest = True Then SE = ""

        lblPassFailMsg2.Text = "1) Remove the battery pack from the Sensor." + vbCrLf + "2) Move the sensor to the next station." + vbCrLf + SE + "Click Mouse Button to Test Next Sensor, or press the space bar to start a new batch."
        BoldFont(lblPassFailMsg2)
        lblPassFailMsg2.Visible = True
    End Sub


    ''' <summary>
    ''' Only a close started by the user calls AppExit, with code 0; other close reasons do not
    ''' reach AppExit here.
    ''' </summary>
    Private Sub frmProduction_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If e.CloseReason.ToString = "UserClosing" Then
            AppExit(0)
        End If
    End Sub


    Private Sub frmProduction_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub

    ''' <summary>
    ''' Sets the production flag, hides every control except the reference label and titles the form
    ''' with the assembly version. It then arms the start-up timer instead of calling RunTest
    ''' directly, so loading finishes and the form can be shown before the long blocking test loop
    ''' begins.
    ''' </summary>
    Private Sub frmProduction_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ProductionVersion = True
        ControlsInvisible()
        Me.Text = "Syrifen Products Model M3 Quality Control Test Program, Version " + My.Application.Info.Version.ToString
        lblModelAndFwVers1.Text = ""
        lblRefTemperatureAndVoltage.Text = CodeModuleProduction.strRefTemperature + CodeModuleProduction.strRefVoltage + ExitInstructions
        StartTest()
    End Sub

    ''' <summary>
    ''' Hides only the form's direct child controls. The reference temperature and voltage label is
    ''' turned back on because it stays visible from one sensor to the next.
    ''' </summary>
    Private Sub ControlsInvisible()
        Dim C As Control
        For Each C In Me.Controls
            C.Visible = False
        Next
        lblRefTemperatureAndVoltage.Visible = True
    End Sub

    Private Sub StartTest()
        StartUpTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' One-shot start: the timer is disabled before RunTest is called, so this tick only ever
    ''' starts the test loop once.
    ''' </summary>
    Private Sub StartUpTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartUpTimer.Tick
        StartUpTimer.Enabled = False
        RunTest()
    End Sub

    ''' <summary>
    ''' Makes L the label toggled by the first blink timer. A later call replaces the target;
    ''' StopBlinking restores visibility only for the current target.
    ''' </summary>
    Private Sub BlinkMe(ByVal L As Label)
        BlinkingLabel = L
        BlinkTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' Each tick flips the visibility of the current target, which produces the blink.
    ''' </summary>
    Private Sub BlinkTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BlinkTimer.Tick
        BlinkingLabel.Visible = Not (BlinkingLabel.Visible)
    End Sub

    ''' <summary>
    ''' Stops the first blinker and leaves its label visible. Any exception is swallowed, so this
    ''' can be called at any time.
    ''' </summary>
    Private Sub StopBlinking()
        Try
            BlinkTimer.Enabled = False
            BlinkingLabel.Visible = True
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Second, independent blinker. RunTest uses it for Label3 during programming so that two rows
    ''' can blink at once.
    ''' </summary>
    Private Sub BlinkMe2(ByVal L As Label)
        BlinkingLabel2 = L
        BlinkTimer2.Enabled = True
    End Sub

    Private Sub BlinkTimer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BlinkTimer2.Tick
        BlinkingLabel2.Visible = Not (BlinkingLabel2.Visible)
    End Sub

    Friend Sub StopBlinking2()
        Try
            BlinkTimer2.Enabled = False
            BlinkingLabel2.Visible = True
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Writes one parameter's default into DefaultEepromArray low byte first, over ByteCount
    ''' consecutive addresses starting at Address. Example: a default of 1550 with two bytes at
    ''' address A puts 1550 And 255 = 14 at A and 1550 \ 256 = 6 at A+1.
    ''' </summary>
    Private Sub EepromDefaultToArray(ByVal PS As M3Sensor.ParameterStructure)
        Dim Value& 'We know max is Safety1 = 50+1500=1550 so only 2 bytes required
        Dim i%

        Value = PS.DefaultValue
        For i = 1 To PS.ByteCount
            ' Integer division shifts the next byte down; any part of the value beyond ByteCount
            ' bytes is dropped.
            DefaultEepromArray(PS.Address + i - 1) = Value And 255
            Value = Value \ 256
        Next
    End Sub


    ''' <summary>
    ''' Any runtime error jumps to L0, which shows the generic error message and returns without
    ''' raising. RunTest then goes on to CheckDefaults, which reads the EEPROM back.
    ''' </summary>
    Friend Sub FactoryDefaultsToSensor()
        ' Set all EEPROM parameters to their default values, and change
        ' eeprom from uninitialized to pass-fail pin function.

        ' For each element in parameter collection
        '     If not the SerialNumber,Temperature Calibration or Range Calibration element
        '         Copy element's Default value into DefaultArray at address
        ' Write DefaultArray to the Sensor

        On Error GoTo L0
        Dim I%
        Dim PS As M3Sensor.ParameterStructure

        ' Every byte starts at 255, so addresses not covered by a copied default hold 255 in the
        ' blocks written below.
        For I = 0 To 111
            DefaultEepromArray(I) = 255
        Next

        'build Default array
        For Each PS In UutSensor.Parameters
            ' Parameters skipped by name keep 255 in the image; only these five exact names are
            ' skipped.
            If PS.Name = "RangeCal" Or PS.Name = "TemperatureCal" Or PS.Name = "SerialNumber" Or PS.Name = "HourSleepValue" Or PS.Name = "UserDescription" Then
                'DefaultEepromArray "skips" this code so the EEPROM is unaffected by this function
            Else
                EepromDefaultToArray(PS)
            End If
        Next PS

        ' The auto-send record count is forced to 8 after the loop, overriding whatever its
        ' parameter default wrote at that address.
        DefaultEepromArray(UutSensor.AutoSendRecordsPS.Address) = 8 'firmware default of eght records

        ' UserDescription is skipped in the loop but set here to 32 spaces, which is exactly what
        ' CheckDefaults expects for this field.
        For I = UutSensor.UserDescriptionPS.Address To UutSensor.UserDescriptionPS.Address + 31
            DefaultEepromArray(I) = Asc(" ")
        Next

        ' Clears the Errors parameter through the sensor object before the block writes.
        UutSensor.Errors = 0

        'write default array
        Dim b() As Byte
        ' The image is written in three blocks: bytes 0..9 (10 bytes), 31..77 (47 bytes) and
        ' 78..110 (33 bytes). Bytes 10..30 and 111 are not written by this method. Each ReDim
        ' upper bound is the block's byte count minus one.
        ReDim b(9)
        For I% = 0 To 9
            b(I) = DefaultEepromArray(I)
        Next
        UutSensor.WriteEeprom(0, 10, b)
        ReDim b(46)
        For I% = 31 To 77
            b(I - 31) = DefaultEepromArray(I)
        Next
        UutSensor.WriteEeprom(31, 47, b)
        ReDim b(32)
        For I% = 78 To 110
            b(I - 78) = DefaultEepromArray(I)
        Next

        UutSensor.WriteEeprom(78, 33, b)

        ' If factory version, Defaults the Range Cal and Temperature Limits 
        If FactoryVersion Then
            ' Only the factory build resets RangeCal and HourSleepValue, which matches the
            ' factory-only comparisons at the end of CheckDefaults.
            UutSensor.RangeCal = UutSensor.RangeCalPS.DefaultValue
            UutSensor.HourSleepValue = UutSensor.HourSleepValuePS.DefaultValue
        End If

        ' Clear uFlash data history
        UutSensor.ClearDataHistory()
        Exit Sub

' Reached on any runtime error in this method.
L0:     ' Error handler -- display unrecoverable error message
        frmM3Sensor.GenericErrorMessage("")
    End Sub

    Private Function CheckDefaults() As Boolean
        ' Checks if all EEPROM parameters are equal to their default values.
        ' Returns True if all equal, False if any value does not match it's default value.

        ' Note:  Does not check Serial Number, Temperature Calibration,
        ' or Range Calibration.

        ' If any element does not match, a subsequent call 
        ' on CheckDefaults will restart the process.

        On Error GoTo L0
        ' Starts False so every early Exit Function reports a mismatch; only the final lines set
        ' True.
        CheckDefaults = False

        ' 999 remains if EepromToArray fails, because the error handler exits before the first
        ' address is assigned.
        CheckDefaultsCode = 999

        ' Put a copy of eeprom in a local array (Does not access wireless uFlash.)
        UutSensor.EepromToArray()

        ' Check each parameter against default value
        CheckDefaultsCode = UutSensor.UseSpMpThreshFromEEPS.Address
        ' Each check first stores the parameter's EEPROM address in CheckDefaultsCode and then
        ' exits on a mismatch, so the code names the first parameter that differs.
        If UutSensor.UseSpMpThreshFromEE <> UutSensor.UseSpMpThreshFromEEPS.DefaultValue Then Exit Function

        CheckDefaultsCode = UutSensor.IdTagPS.Address
        If UutSensor.IDTag <> UutSensor.IdTagPS.DefaultValue Then Exit Function

        CheckDefaultsCode = UutSensor.DeepSleepTimerPS.Address
        If UutSensor.DeepSleepTimer <> UutSensor.DeepSleepTimerPS.DefaultValue Then Exit Function

        CheckDefaultsCode = UutSensor.AwakeTimerPS.Address
        If UutSensor.AwakeTimer <> UutSensor.AwakeTimerPS.DefaultValue Then Exit Function

        CheckDefaultsCode = UutSensor.OutgoingMessageModePS.Address
        If UutSensor.OutgoingMessageMode <> UutSensor.OutgoingMessageModePS.DefaultValue Then Exit Function


        ' Mp thresholds are only checked for the 50kHz sensor
        If UutSensor.ModelFreq = 50 Then
            ' For the 150kHz and 95kHz models these seven Mp values are not compared at all.
            CheckDefaultsCode = UutSensor.Thresh1MpPS.Address
            If UutSensor.Thresh1Mp <> UutSensor.Thresh1MpPS.DefaultValue Then Exit Function

            CheckDefaultsCode = UutSensor.Thresh2MpPS.Address
            If UutSensor.Thresh2Mp <> UutSensor.Thresh2MpPS.DefaultValue Then Exit Function

            CheckDefaultsCode = UutSensor.Thresh3MpPS.Address
            If UutSensor.Thresh3Mp <> UutSensor.Thresh3MpPS.DefaultValue Then Exit Function

            CheckDefaultsCode = UutSensor.Thresh4MpPS.Address
            If UutSensor.Thresh4Mp <> UutSensor.Thresh4MpPS.DefaultValue Then Exit Function

            CheckDefaultsCode = UutSensor.Thresh2TimeMpPS.Address
            ' Time values are scaled by each parameter's UserToFwFactor before being compared with
            ' DefaultValue; the same pattern repeats for the Sp and Lp time thresholds.
            If UutSensor.Thresh2TimeMp * UutSensor.Thresh2TimeMpPS.UserToFwFactor <> UutSensor.Thresh2TimeMpPS.DefaultValue Then Exit Function

            CheckDefaultsCode = UutSensor.Thresh3TimeMpPS.Address
            If UutSensor.Thresh3TimeMp * UutSensor.Thresh3TimeMpPS.UserToFwFactor <> UutSensor.Thresh3TimeMpPS.DefaultValue Then Exit Function

            CheckDefaultsCode = UutSensor.Thresh4TimeMpPS.Address
            If UutSensor.Thresh4TimeMp * UutSensor.Thresh4TimeMpPS.UserToFwFactor <> UutSensor.Thresh4TimeMpPS.DefaultValue Then Exit Function

        End If

        CheckDefaultsCode = UutSensor.Thresh1SpPS.Address
        If UutSensor.Thresh1Sp <> UutSensor.Thresh1SpPS.DefaultValue Then Exit Function

        CheckDefaultsCode = UutSensor.Thresh2SpPS.Address
        If UutSensor.Thresh2Sp <> UutSensor.Thresh2SpPS.DefaultValue Then Exit Function

        CheckDefaultsCode = UutSensor.Thresh3SpPS.Address
        If UutSensor.Thresh3Sp <> UutSensor.Thresh3SpPS.DefaultValue Then Exit Function

        CheckDefaultsCode = UutSensor.Thresh4SpPS.Address
        If UutSensor.Thresh4Sp <> UutSensor.Thresh4SpPS.DefaultValue Then Exit Function

        CheckDefaultsCode = UutSensor.Thresh2TimeSpPS.Address
        If UutSensor.Thresh2TimeSp * UutSensor.Thresh2TimeSpPS.UserToFwFactor <> UutSensor.Thresh2TimeSpPS.DefaultValue Then Exit Function

        CheckDefaultsCode = UutSensor.Thresh3TimeSpPS.Address
        If UutSensor.Thresh3TimeSp * UutSensor.Thresh3TimeSpPS.UserToFwFactor <> UutSensor.Thresh3TimeSpPS.DefaultValue Then Exit Function

        CheckDefaultsCode = UutSensor.Thresh4TimeSpPS.Address
        If UutSensor.Thresh4TimeSp * UutSensor.Thresh4TimeSpPS.UserToFwFactor <> UutSensor.Thresh4TimeSpPS.DefaultValue Then Exit Function


        CheckDefaultsCode = UutSensor.DataCollectionCalPS.Address
        If UutSensor.DataCollectionCal <> UutSensor.DataCollectionCalPS.DefaultValue Then Exit Function

        CheckDefaultsCode = UutSensor.UserDescriptionPS.Address
        ' Compared with 32 spaces rather than a DefaultValue, matching what
        ' FactoryDefaultsToSensor writes into this field.
        If UutSensor.UserDescription <> Space(32) Then Exit Function

        CheckDefaultsCode = UutSensor.UseParamsFromEEPS.Address
        If UutSensor.UseParamsFromEE <> UutSensor.UseParamsFromEEPS.DefaultValue Then Exit Function

        CheckDefaultsCode = UutSensor.ErrorsPS.Address
        ' FactoryDefaultsToSensor set Errors to 0 before its block writes, so a nonzero value here
        ' means that write did not hold.
        If UutSensor.Errors <> UutSensor.ErrorsPS.DefaultValue Then Exit Function


        CheckDefaultsCode = UutSensor.ExtendedBlanking1PS.Address
        If UutSensor.ExtendedBlanking1 <> UutSensor.ExtendedBlanking1PS.DefaultValue Then Exit Function

        CheckDefaultsCode = UutSensor.ExtendedBlanking2PS.Address
        If UutSensor.ExtendedBlanking2 <> UutSensor.ExtendedBlanking2PS.DefaultValue Then Exit Function

        CheckDefaultsCode = UutSensor.Thresh1LpPS.Address
        If UutSensor.Thresh1Lp <> UutSensor.Thresh1LpPS.DefaultValue Then Exit Function

        CheckDefaultsCode = UutSensor.Thresh2LpPS.Address
        If UutSensor.Thresh2Lp <> UutSensor.Thresh2LpPS.DefaultValue Then Exit Function

        CheckDefaultsCode = UutSensor.Thresh3LpPS.Address
        If UutSensor.Thresh3Lp <> UutSensor.Thresh3LpPS.DefaultValue Then Exit Function

        CheckDefaultsCode = UutSensor.Thresh4LpPS.Address
        If UutSensor.Thresh4Lp <> UutSensor.Thresh4LpPS.DefaultValue Then Exit Function

        CheckDefaultsCode = UutSensor.Thresh2TimeLpPS.Address
        If UutSensor.Thresh2TimeLp * UutSensor.Thresh2TimeLpPS.UserToFwFactor <> UutSensor.Thresh2TimeLpPS.DefaultValue Then Exit Function

        CheckDefaultsCode = UutSensor.Thresh3TimeLpPS.Address
        If UutSensor.Thresh3TimeLp * UutSensor.Thresh3TimeLpPS.UserToFwFactor <> UutSensor.Thresh3TimeLpPS.DefaultValue Then Exit Function

        CheckDefaultsCode = UutSensor.Thresh4TimeLpPS.Address
        If UutSensor.Thresh4TimeLp * UutSensor.Thresh4TimeLpPS.UserToFwFactor <> UutSensor.Thresh4TimeLpPS.DefaultValue Then Exit Function

        CheckDefaultsCode = UutSensor.BoxCarAverageLenPS.Address
        If UutSensor.BoxCarAverageLen <> UutSensor.BoxCarAverageLenPS.DefaultValue Then Exit Function

        CheckDefaultsCode = UutSensor.NoEchoTimeoutPS.Address
        If UutSensor.NoEchoTimeout <> UutSensor.NoEchoTimeoutPS.DefaultValue Then Exit Function

        CheckDefaultsCode = UutSensor.GainControlSPPS.Address
        If UutSensor.GainControlSP <> UutSensor.GainControlSPPS.DefaultValue Then Exit Function

        CheckDefaultsCode = UutSensor.GainControlLPPS.Address
        If UutSensor.GainControlLP <> UutSensor.GainControlLPPS.DefaultValue Then Exit Function

        CheckDefaultsCode = UutSensor.GainSwitchDistancePS.Address
        If UutSensor.GainSwitchDistance <> UutSensor.GainSwitchDistancePS.DefaultValue Then Exit Function

        CheckDefaultsCode = UutSensor.PresetTemperatureEnablePS.Address
        If UutSensor.PresetTemperatureEnable <> UutSensor.PresetTemperatureEnablePS.DefaultValue Then Exit Function

        CheckDefaultsCode = UutSensor.PresetTemperaturePS.Address
        If UutSensor.PresetTemperature <> UutSensor.PresetTemperaturePS.DefaultValue Then Exit Function

        CheckDefaultsCode = UutSensor.PingIntervalPS.Address
        If UutSensor.PingInterval <> UutSensor.PingIntervalPS.DefaultValue Then Exit Function

        CheckDefaultsCode = UutSensor.UseShortPingPS.Address
        If UutSensor.UseShortPing <> UutSensor.UseShortPingPS.DefaultValue Then Exit Function

        CheckDefaultsCode = UutSensor.WaveformTransmitCyclesPS.Address
        If UutSensor.WaveformTransmitCycles <> UutSensor.WaveformTransmitCyclesPS.DefaultValue Then Exit Function

        CheckDefaultsCode = UutSensor.WaveformGainPS.Address
        If UutSensor.WaveformGain <> UutSensor.WaveformGainPS.DefaultValue Then Exit Function


        'Even though the following properties are not used in the low frequency product
        'they are validated to verify proper EEPROM operation
        If FactoryVersion Then
            ' RangeCal and HourSleepValue are compared only in the factory build, the only build
            ' in which FactoryDefaultsToSensor resets them.
            CheckDefaultsCode = UutSensor.RangeCalPS.Address
            If UutSensor.RangeCal <> UutSensor.RangeCalPS.DefaultValue Then Exit Function

            CheckDefaultsCode = UutSensor.HourSleepValuePS.Address
            If UutSensor.HourSleepValue <> UutSensor.HourSleepValuePS.DefaultValue Then Exit Function
        End If


        ' Zero marks that every compared parameter matched its default.
        CheckDefaultsCode = 0

        ' If we got this far, all parameter values match their defaults
        CheckDefaults = True

        Exit Function

' Error handler: falls through to End Function and returns False. CheckDefaultsCode then holds the
' address of the parameter being checked when the error occurred, or 999.
L0:
    End Function

    Private Sub StartTestMessages()

    End Sub


    ''' <summary>
    ''' Turns the SearchResults bit flags into text. A value of 1 means only the reference was
    ''' found, 2 means only a unit under test, and 3 means both. Any value above 3 carries the
    ''' extra-sensor bit 4, for example 6 or 7.
    ''' </summary>
    Private Function SearchMessage() As String
        Dim S$ = ""
        Select Case SearchResults
            Case 0
                S = "No Sensors were found."
            Case 1
                S = "Sensor Under Test was not found."
            Case 2
                S = "Reference Sensor was not found."
            Case 3
                S = "2 Sensors were found correctly."
            Case Is > 3
                S = "Too many Sensors were found."
        End Select
        Return S
    End Function

    ''' <summary>
    ''' Scans discovery results. The reference counts if its MAC is in DiscoveredSensorMACs, and
    ''' every Available sensor in colSensors is a candidate, with the first becoming UutSensor.
    ''' Example: reference plus one available sensor gives 1 Or 2 = 3; a second available sensor
    ''' adds 4, giving 7.
    ''' </summary>
    Friend Sub AnalyzeSensorCollection()
        'Create and return one string containing error messages for the uut,
        'and/or reference sensor
        'Used by ScanForSensors and CommissionSensors
        '=============================================================================

        Dim M3S As M3Sensor

        ' Both are reset first, so a previous sensor is never reused when this search finds none.
        UutSensor = Nothing
        SearchResults = 0

        If DiscoveredSensorMACs.Contains(ReferenceSensorMAC) Then SearchResults = SearchResults Or 1

        For Each M3S In colSensors
            If M3S.Available Then
                ' Bit 2 is already set once a candidate has been taken, so later available sensors
                ' only set bit 4 and UutSensor stays the first one.
                If (SearchResults And 2) = 0 Then
                    UutSensor = M3S
                    SearchResults = SearchResults Or 2
                Else
                    SearchResults = SearchResults Or 4
                End If
            End If
        Next M3S
    End Sub

    ''' <summary>
    ''' Sounds the given number of beeps, each followed by a 300 ms wait, so eight failure beeps
    ''' block for at least 2.4 seconds. Zero or negative counts sound nothing.
    ''' </summary>
    Public Sub DoBeeps(ByVal NumberOfBeeps%)
        Dim I%

        For I = 1 To NumberOfBeeps
            Beep()
            WaitMSecs(300)
        Next
    End Sub

    ''' <summary>
    ''' Shows the two intrinsically-safe questions and discards both answers; RunTest asks its own
    ''' final-test question.
    ''' </summary>
    Private Sub ShowMessageBoxesForFlowchart()
        MsgBox("Is this batch of sensors Intrinsically Safe (I.S.)?", MsgBoxStyle.YesNo, "I.S. Question")
        MsgBox("Is this the final test of the Intrinsically Safe sensor batch?", MsgBoxStyle.YesNo, "Final Test Question")
    End Sub

    ''' <summary>
    ''' Runs on every pass through contin because ControlsInvisible hides these labels. Any run that
    ''' is not pre-pot shows Final Test, including runs whose sales code is not intrinsically safe.
    ''' </summary>
    Private Sub ShowUserSelectionInfo()
        'Displays the selected environment, control file version, radio firmware path and data on form used for production test

        lblModelAndFwVers1.Text = "Testing " + CodeModuleProduction.SelectedPartNumber + " (" + CodeModuleProduction.SelectedSalesCode + ") , FW Version " + CodeModuleProduction.SelectedSensorFwVer + ", FW Checksum " _
          + CodeModuleProduction.SelectedCheckSum + ", Control File Version " + CStr(CodeModuleProduction.M3ProductionControlVersion)

        lblModelAndFwVers1.Visible = True

        lblModelAndFwVers2.Text = "PM3 Environment " + CodeModuleProduction.SelectedPM3Environment + ", XBee file " + System.IO.Path.GetFileName(CodeModuleProduction.SelectedRadioFwPath)
        If IntrinsicallySafePrePotTest = True Then
            lblModelAndFwVers2.Text += ", Pre-Pot Test"
        Else
            lblModelAndFwVers2.Text += ", Final Test"
        End If

        lblModelAndFwVers2.Visible = True
    End Sub


    ''' <summary>
    ''' Control moves through GoTo labels. NewSensor starts a fresh database record, contin retests
    ''' the same sensor after an active error is cleared, and every failure goes to
    ''' InActivateSensor. That block falls into the shared beep and record-writing code before
    ''' waiting for the operator. The method ends only when the operator finishes the batch, after
    ''' an engineering stop writes the record, or through AppExit.
    ''' </summary>
    Private Sub RunTest()
        'Perform the production test for a selected sensor type (150kHz, 95kHz or 50kHz).  
        'The sensor is selected in the Main Production Screen
        'Performs a comprehensive functional test of a single M-3 sensor, including all measurements,
        'phases of manufacture, and phases of test.
        'This is the "main" sub to test a single sensor.

        Const MinBatteryVoltage = 4.25!
        ' W is reused in turn as the LED attempt counter, the waveform capture counter, the index
        ' of the strongest sample and the serial-number write retry counter.
        Dim W%
        Dim I As Integer

        Dim ComLine1%
        Dim ComLine2%

        Dim SerialNumberToProgram% 'This is the calculated serial number
        Dim FwVersionRead2 As String 'Firmware version aquired from Status data
        Dim DiscoveryAttempts As Integer
        Dim OldUnitProgramWithProMate As Boolean = False 'Becomes true when an active error was cleared and the same sensor is tested again

        ' Both flags are cleared before the sales-code test, so a code without IS runs as a normal
        ' test.
        IntrinsicallySafePrePotTest = False
        IntrinsicallySafeFinalTest = False

        Dim SalesCodeUCase As String
        SalesCodeUCase = UCase(CodeModuleProduction.SelectedSalesCode)
        ' Contains is applied to the upper-cased code, so the letters is in any case and any
        ' position count. No makes this a pre-pot test; Yes makes it a final test.
        If SalesCodeUCase.Contains("IS") Then
            Select Case MsgBox("Is this the FINAL TEST of the Intrinsically Safe sensor batch?", MsgBoxStyle.YesNo, "Final Test Question")
                Case MsgBoxResult.No
                    IntrinsicallySafePrePotTest = True
                Case MsgBoxResult.Yes
                    IntrinsicallySafeFinalTest = True
            End Select
        End If

        'Program the PICkit2 with the PM-3 text/environment from environments.xml
        If CodeModuleProduction.Old_Unit = True And CodeModuleProduction.OldUnitProgramWithProMate = False Then
        ElseIf IntrinsicallySafeFinalTest Then
            'This case occurs when a final test, intrinsically safe unit is tested.  It is important
            'to not reload the PM3.EXE environment, because a Device Disconnected dialog box locks up the program
        Else
            ' The environment loads once per RunTest call, before the sensor loop. It is skipped
            ' for old units not being programmed and for final IS tests.
            BoldFont(lblEnvironment)
            lblEnvironment.Visible = True
            LoadPM3Environment_WaitForResult_AnalyzeResult()
            RegularFont(lblEnvironment)
        End If

' Jumping back here also skips the intrinsically safe question and the environment load, so those
' choices hold for the whole batch.
NewSensor: 'Return here to test the next sensor.
        OldUnitProgramWithProMate = False

        'Initialize standard production serial number variables
        DataBase.InitDataBaseRecord()

' The database record is not reset here, so a retest after clearing an error keeps updating the
' same record.
contin: 'Return here to test the same sensor again after an active error was cleared.
        ControlsInvisible()
        ShowUserSelectionInfo()

        '------------------------------------------------------------------------------------
        '1.1 Program PIC, Remove PICKIT2 progrmaming pins, Insert radio, Press mouse
        '2. Observe LED for 2 seconds
        '------------------------------------------------------------------------------------
        If OldUnitProgramWithProMate = True Then GoTo Contin3
        ' Final IS units skip programming, and both programming rows show Bypass.
        If IntrinsicallySafeFinalTest Then
            Label3.Visible = True
            Label5.Visible = True
            BypassMessage(Label3PF)
            BypassMessage(Label5PF)
        Else
            lblPositionRadioAndSensor.Text = "1) Plug the XBee into the XBee programmer." + vbCr + "2) Place a sensor into the M3 production fixture and press the programming pins onto the sensor." + vbCr + _
                "When ready, click the mouse button"
            BoldFont(lblPositionRadioAndSensor) : lblPositionRadioAndSensor.Visible = True
            WaitForMouseFrmProduction()
            RegularFont(lblPositionRadioAndSensor)

            ' Label5 and Label3 blink together during programming, one on each blinker, which is
            ' why Label3PF results stop the second blinker.
            BlinkMe(Label5)
            BlinkMe2(Label3)

            ProgramPM3FWandRadio_ProcessResults()
            ' ProgramSensorSucceeded is read after the programming call returns; a failure records
            ' FAIL and goes straight to the failure exit.
            If ProgramSensorSucceeded Then
                DataBase.DataBaseRecord.ProgramFirmwarePF = "pass"
            Else
                DataBase.DataBaseRecord.ProgramFirmwarePF = "FAIL"
                FailureReason = "Programming Sensor"
                GoTo InActivateSensor
            End If
        End If

Contin3:

        '------------------------------------------------------------------------------------
        '2A. PROGRAM RADIO
        '------------------------------------------------------------------------------------

        '-------------------------------------------------------------------------------------------------------------
        '2. Show LED 
        '------------------------------------------------------------------------------------------------------------
        '3. Insert M3 into production Rack/Load Serial Number and Factory Defaults 
        '-------------------------------------------------------------------------------------------------------------
        For W = 1 To MaxLEDTries + 1
            ' The loop runs to MaxLEDTries + 1 = 3, giving the operator two observations. Reaching
            ' W = 3 means both were answered with the space bar, so the LED step fails.
            If W > MaxLEDTries Then
                'LED test failed
                RegularFont(lblInsertRadio)
                Label1.Text = "Operator observed the red and green LED sequence"
                Label1.Visible = True
                FailMessage(Label1PF, , True)
                DataBase.DataBaseRecord.LedPF = "FAIL"
                FailureReason = "LED test"
                GoTo InActivateSensor
            End If
1200:
            '1700 Insert M3 into production Rack/Load Serial Number and Factory Defaults 
            If W > 1 Then
                ' Second and later attempts show retry instructions and flash the label three
                ' times to draw attention.
                lblInsertRadio.Text = "1) Remove the battery pack and ensure that the radio pins are plugged in correctly, and the radio is oriented correctly." & vbCrLf & _
                    "2) Re-insert the battery pack and observe the LED on the sensor." & vbCrLf & _
                    "Press the mouse button if the sequence were green, then red." & vbCrLf & _
                    "Press the space bar if not."
                BoldFont(lblInsertRadio)
                FlashControl(lblInsertRadio, 3, 200)

            Else
                ' Final IS units are not on the programmer, so their first instructions leave out
                ' the pin and radio steps.
                If IntrinsicallySafeFinalTest Then
                    lblInsertRadio.Text = "1) Place the sensor into the M3 production fixture." & vbCrLf & _
                    "2) Insert battery pack and observe the LED on the sensor." & vbCrLf & _
                    "3) Press the mouse button if the sequence were green, then red." & vbCrLf & _
                    "Press the space bar if not."
                Else
                    lblInsertRadio.Text = "1) Remove the sensor programming pins." & vbCrLf & _
                    "2) Remove the XBee from the programmer." & vbCrLf & _
                    "3) Firmly plug the XBee into the sensor." & vbCrLf & _
                    "4) Insert battery pack and observe the LED on the sensor." & vbCrLf & _
                    "5) Press the mouse button if the sequence were green, then red." & vbCrLf & _
                    "Press the space bar if not."
                End If


                BoldFont(lblInsertRadio) : lblInsertRadio.Visible = True
            End If

            ' True means a mouse click, which accepts the LED sequence and leaves the loop. Any
            ' other answer counts as a failed observation and loops again.
            If WaitForMouseClickOrSpaceBarfrmProduction() Then
                'Clicked the mouse button, The M3 LED is RED:RED:RED and Green:Red
                RegularFont(lblInsertRadio)
                Exit For
            End If
        Next W

1300:

        ' Reached only through Exit For, since the failing path jumps away before the loop can end
        ' normally.
        Label1PF.ForeColor = Color.Green
        Label1PF.Text = "Pass"
        DataBase.DataBaseRecord.LedPF = "pass"
        Label1PF.Visible = True
        Label1.Text = "Operator observed the red and green LED sequence"
        Label1.Visible = True



        ' The commission row blinks through the 18 second wake-up wait and discovery.
        BlinkMe(Label7)

        'Wait a little longer for M-3 to wake up from low power
        WaitMSecs(18000)

        '------------------------------------------------------------------------------------
        '4. Press Commission Button (spc bar) discover sensor
        '-------------------------------------------------------------------------------------------------------------

        'Search for one time for both sensors, 2 sensors must be found in this search
        DiscoveryAttempts = 0
SearchForSensors:
        ' DiscoveryAttempts counts every search, including those the operator asked to retry. From
        ' the second attempt on, every further failure goes straight to a prompt instead of an
        ' automatic retry.
        DiscoveryAttempts += 1
        Try
            frmMain.SearchForSensorsExec(False)
        Catch ex As Exception
            'Due to a bug in Discovery firmware causing the sensor to go into a lockup state occasionally
            'Try again 2 seconds later
            If DiscoveryAttempts < MaxDiscoveryTries Then
                ' A search that throws is retried automatically after 2 seconds while attempts are
                ' below MaxDiscoveryTries.
                WaitMSecs(2000)
                GoTo SearchForSensors
            Else
                Select Case MsgBox("Discovery has failed " + DiscoveryAttempts.ToString + " times. Try Again?", MsgBoxStyle.YesNo, "Discovery Failure")
                    Case MsgBoxResult.Yes
                        GoTo SearchForSensors
                    Case MsgBoxResult.No
                        FailMessage(Label7PF, , True)
                        DataBase.DataBaseRecord.CommissionPF = "FAIL"
                        FailureReason = "Commissioning Test"
                        GoTo InActivateSensor
                    Case Else
                        GoTo 1400
                End Select
            End If
        End Try
1400:
        'Analyze returned sensors
        AnalyzeSensorCollection()
        ' Only exactly 3, reference plus one unit, passes. An extra sensor (bit 4) fails even when
        ' both expected units were found.
        If SearchResults = 3 Then 'Bitflags 2 uutsensor and 1 refsensor were found
            'Pass condition
            GoTo 1600
        Else
            If DiscoveryAttempts < MaxDiscoveryTries Then
                'Search again
                WaitMSecs(2000)
                GoTo SearchForSensors
            Else
                Dim ErrString As String = ""
                ' An extra sensor takes precedence over missing ones in the recorded reason. When
                ' both are missing, the reason ends as the unit-under-test text while the message
                ' lists both.
                If (SearchResults And 4) = 4 Then
                    FailureReason = "> 2 units discovered"
                    ErrString = " Too Many Sensors Found."
                Else
                    If (SearchResults And 1) = 0 Then
                        FailureReason = "Ref sensor Not found"
                        ErrString = " Reference Sensor Not Found."
                    End If
                    If (SearchResults And 2) = 0 Then
                        FailureReason = "Sensor not discovered"
                        ErrString += " Sensor Being Tested Not Found."
                    End If
                End If
                Select Case MsgBox("Discovery has failed " + DiscoveryAttempts.ToString + " times." + ErrString + " The controller's power may have to be cycled. Try Again?", MsgBoxStyle.YesNo, "Discovery Failure")
                    Case MsgBoxResult.Yes
                        GoTo SearchForSensors
                    ' This path keeps the FailureReason chosen above; the exception path earlier
                    ' records Commissioning Test instead.
                    Case MsgBoxResult.No
                        DataBase.DataBaseRecord.CommissionPF = "FAIL"
                        FailMessage(Label7PF, , True)
                        GoTo InActivateSensor
                    Case Else
                        'Failed on discovery
                        DataBase.DataBaseRecord.CommissionPF = "FAIL"
                        FailMessage(Label7PF, , True)
                        GoTo InActivateSensor
                End Select
            End If
        End If

1600:

        '-------------------------------------------------------------------------------------------------
        ' Record the Model, MAC and CheckSum in the Database Record and Commissioning Passed
        '-------------------------------------------------------------------------------------------------

        DataBase.DataBaseRecord.CommissionPF = "pass"

        'Check that uProcessor Firmware exists
        If UutSensor.FirmwareExists = False Then
            ' Missing microprocessor firmware fails the commission row, with an extra message.
            FailMessage(Label7PF, "Missing Firmware.", True)
            DataBase.DataBaseRecord.FirmwarePresent = "FALSE"
            FailureReason = "Missing firmware"
            GoTo InActivateSensor
        Else
            DataBase.DataBaseRecord.FirmwarePresent = "true"
            PassMessage(Label7PF)
        End If

        ' This is the first point where UutSensor is known, so the per-model limits are loaded
        ' here, before any limit is used.
        LoadProductionModelValues() 'Loads values that are unique to this sensor type (frequency)

        DataBase.DataBaseRecord.Model = UutSensor.Model
        DataBase.DataBaseRecord.MAC = UutSensor.MACstring
        ' The version text is the main version, a dot, then the ultrasonic version; for example 3
        ' and 12 give 3.12. It must equal the selected version string exactly.
        FwVersionRead2 = UutSensor.MainFWVersion.ToString + "." + UutSensor.UltrasonicFWVersion.ToString
        DataBase.DataBaseRecord.FwVerOk = "true" 'We'll say it is OK until we know otherwise
        If CodeModuleProduction.SelectedSensorFwVer <> FwVersionRead2 Then
            'Firmware version read from sensor does not match the Selected FW version
            DataBase.DataBaseRecord.FwVerOk = "FALSE"
            ' Yes continues the test with FwVerOk left FALSE; No writes the record and exits with
            ' code 30.
            Select Case MsgBox("Firmware Version selected by user (" + CodeModuleProduction.SelectedSensorFwVer + ") does not match the firmware version read back from the sensor (" + FwVersionRead2 + "). Notify Engineering. Continue?", MsgBoxStyle.YesNo)
                Case MsgBoxResult.No
                    'documentation is written at the end of the program
                    DataBase.WriteRecordToDataBases()
                    AppExit(30)
            End Select
        End If


        DataBase.DataBaseRecord.IsStatusOk = "true"

        If IntrinsicallySafePrePotTest Or IntrinsicallySafeFinalTest Then
            ' The model check is a case-sensitive Contains on the lowercase text is. A sales code
            ' containing the second tested token is exempt from this mismatch check.
            If UutSensor.Model.Contains("is") = False And UCase(CodeModuleProduction.SelectedSalesCode).Contains("VELRIREL") = False Then
                DataBase.DataBaseRecord.IsStatusOk = "FALSE"
                Select Case MsgBox("User selected an intrinsically safe part number, but the unit under test is not intrinsically safe. " + vbCrLf + "Notify Engineering." + vbCrLf + "Continue?", MsgBoxStyle.YesNo)
                    Case MsgBoxResult.No
                        'documentation is written at the end of the program
                        DataBase.WriteRecordToDataBases()
                        AppExit(31)
                        Exit Sub
                End Select
            End If
        Else
            ' The reverse mismatch: on a normal run, a model whose name contains is records
            ' IsStatusOk as FALSE and lets the operator stop with exit code 32.
            If UutSensor.Model.Contains("is") = True Then
                DataBase.DataBaseRecord.IsStatusOk = "FALSE"
                Select Case MsgBox("User selected an non-intrinsically part number, but the unit under test is intrinsically safe. " + vbCrLf + "Notify Engineering." + vbCrLf + "Continue?", MsgBoxStyle.YesNo)
                    Case MsgBoxResult.No
                        'documentation is written at the end of the program
                        DataBase.WriteRecordToDataBases()
                        AppExit(32)
                        Exit Sub
                End Select
            End If
        End If
        '-------------------------------------------------------------------------------------------------------------
        '2. Get Reference Sensor Temperature and Voltage and Inform User of Temperature and Volts of Reference Sensor
        '-------------------------------------------------------------------------------------------------------------

        Try

            'Status from Reference Sensor
            Dim MsgBuffer() As Byte 'Variable length storage for message being built up for sending
            ' Eight bytes hold the reference MAC. ReferenceSensorMAC must split on colons into at
            ' least eight hexadecimal fields; otherwise Convert.ToByte or the index throws, and
            ' the catch below restarts at NewSensor.
            ReDim MsgBuffer(7)
            Dim RefMACbytes() As String
            'Load MAC Address of Sensor into buffer, converting hex-ASCII format to Byte format in process 
            RefMACbytes = CodeModuleProduction.ReferenceSensorMAC.Split(":"c)
            Dim I2%
            For I2 = 0 To 7
                MsgBuffer(I2) = Convert.ToByte(RefMACbytes(I2), 16)
            Next I2
            Dim Parameter(1) As Byte '4 element parameter special designation
            Dim ReturnBytes(12) As Byte 'Message for a register of type 02 contains the number of data bytes, which is 9 for this message. From upmdef.h
            ' The response bytes used below are index 10 for temperature and index 11 for voltage.
            Parameter(0) = 5 'number of bytes in address/parameter to be sent to unit
            Parameter(1) = 2 'register type opcode
            'Ignore multi-dropped sensors
            ReturnBytes = M3Communication.SendMessageAndGetResponse(MsgBuffer, 1, 251, Parameter, "frmProduction.RunTest")
            'We're here if we got an ACK from the unit
            RefSensorTemperatureA2D = ReturnBytes(10) 'Reference Sensor A2D temperature value
            Dim strRefTemp As String
            strRefTemp = Format(M3Sensor.DegC(RefSensorTemperatureA2D), "##.0")
            CodeModuleProduction.strRefTemperature = "Reference Temperature = " + strRefTemp + " Degrees C               "
            'BF:107 Reference Power Supply Voltage. Noted to be .7 volts below Arduino regulated voltage.
            '       Reading must be multipled by 0.025 per AVR 8 bit SFR which yields  volts per LSB.
            RefSensorBatteryVolts = ReturnBytes(11) * 0.025! - 0.35!
            ' Voltage is the raw byte times 0.025, minus 0.35; for example a byte of 180 gives
            ' 4.15 V and a byte of 160 gives 3.65 V.
            Dim strRefVoltage As String = "Reference Sensor Voltage = " + Format(RefSensorBatteryVolts, "##.0")
            lblRefTemperatureAndVoltage.Text = CodeModuleProduction.strRefTemperature + strRefVoltage + ExitInstructions
        Catch ex As Exception
            ' Any failure reading the reference abandons this sensor without writing its record
            ' and starts over at NewSensor with a fresh record.
            MsgBox("Notify Engineering: Unable to Acquire status data from Reference Sensor.", vbOKOnly, "Reference Sensor Data Acquisition Problem")
            GoTo NewSensor
        End Try

        DataBase.DataBaseRecord.RefSensorV = Format(RefSensorBatteryVolts, "#.#")

        ' Below 3.5 V the operator is told to replace the reference batteries, and the run
        ' restarts at NewSensor, again without writing a record.
        If RefSensorBatteryVolts < 3.5 Then
            MsgBox("REFERENCE SENSOR battery voltage is " + Format(RefSensorBatteryVolts, "#.#") + " Volts." + vbCrLf + "Install fresh batteries in the REFERENCE SENSOR.", MsgBoxStyle.OkOnly, "REFERENCE SENSOR low battery voltage")
            GoTo NewSensor
        End If

        ' The accepted reference temperature window is A2D 117 through 140 inclusive; outside it
        ' the run restarts at NewSensor.
        If RefSensorTemperatureA2D < 117 Or RefSensorTemperatureA2D > 140 Then
            MsgBox("REFERENCE SENSOR Temperature is out of range (A2D=" + RefSensorTemperatureA2D.ToString + "). Notify Engineering", MsgBoxStyle.OkOnly, "REFERENCE SENSOR Temperature Fault")
            GoTo NewSensor
        End If

        'Unit Under Test's status
        BlinkMe(Label20)
        ' The first status range reading is kept because the 95kHz range test uses it instead of
        ' the reading taken after temperature calibration.
        Dim UUTstatusRangeFractionalIn%
        Try
            'Fill the local eeprom buffer
            UutSensor.AcquireNewData(False)
            UUTstatusRangeFractionalIn = UutSensor.StatusUnstored.RangeFractionalIn
        Catch ex As Exception
            FailMessage(Label20PF, "Unable to acquire status data from the sensor.")
            DataBase.DataBaseRecord.CommOk = "FALSE(1)"
            FailureReason = "Acquire Status (batt.)"
            GoTo InActivateSensor

        End Try

        DataBase.DataBaseRecord.BatteryUutV = Format(UutSensor.StatusUnstored.BatteryVoltageVolts, "#.#")

        ' Uses the local 4.25 V minimum declared at the top of RunTest, which has the same value
        ' as the class constant.
        If UutSensor.StatusUnstored.BatteryVoltageVolts < MinBatteryVoltage Then
            FailMessage(Label20PF, "Battery voltage is " + Format(UutSensor.StatusUnstored.BatteryVoltageVolts, "#.#") + "." + vbCrLf + "Minimum is " + Format(MinBatteryVoltage, "#.#") + " Volts.")
            DataBase.DataBaseRecord.BatteryUutPF = "FAIL"
            FailureReason = "Battery is " + Format(UutSensor.StatusUnstored.BatteryVoltageVolts, "#.#") + " Volts"
            GoTo InActivateSensor
        Else
            DataBase.DataBaseRecord.BatteryUutPF = "pass"
            PassMessage(Label20PF)
        End If

        ' Drives the old-sensor prompts below, which treat a serial inside the valid range as a
        ' unit that has already been through this test.
        OriginalSerialNumberValid = False
        If UutSensor.SerialNumber >= LowestValidSerialNumber And UutSensor.SerialNumber <= HighestValidSerialNumber Then
            OriginalSerialNumberValid = True
        End If

        '-------------------------------------------------------------------------------------
        '4.1 If Errors is not zero, inform the operator, then (at his option) set Errors to zero.
        '-------------------------------------------------------------------------------------

        If UutSensor.Errors <> 0 Then
            'Error active
            If OriginalSerialNumberValid Then
                'This line must be one big line or the string does not appear correctly in the message box
                Dim S$ = "The Unit Under Test, Serial Number " + UutSensor.SerialNumber.ToString + ", has already undergone the M3 Quality Control Test Program." + vbCrLf + "The Error code is " + UutSensor.Errors.ToString + vbCrLf + "Clear Error(s)?"
                ' No leaves Errors as it is and continues. Units without a valid serial get their
                ' errors cleared without being asked.
                If MsgBox(S, MsgBoxStyle.YesNo, "Old Sensor") = MsgBoxResult.No Then
                    GoTo Cont1
                End If
            End If
            Try
                ' sets errorsDC to zero, error bit set
                UutSensor.Errors = 0
            Catch ex As Exception
                MsgBox("Failure writing to Sensor.", vbOKOnly, "Write Failure")
                FailMessage(Label20PF, "Failure clearing error(s) in sensor.")
                DataBase.DataBaseRecord.CommOk = "FALSE(2)"
                FailureReason = "Can't clear Err byte"
                GoTo InActivateSensor
            End Try
Cont1:

        End If

        '-----------------------------------------------------------------------------------------------------------
        '7. Program Defaults into M3 and read back the defaults
        '-----------------------------------------------------------------------------------------------------------

CalibrateTemperatureProbe:
        ' A retest after an error clear skips this prompt and rewrites the defaults. Old units, or
        ' units with a valid serial, ask first, and No skips both writing and checking the
        ' defaults.
        If OldUnitProgramWithProMate = True Then
        ElseIf Old_Unit = True Or OriginalSerialNumberValid Then

            Select Case MsgBox("The Unit Under Test is a pre-existing unit." + vbCrLf + "Overwrite the existing EEPROM values with defaults?", MsgBoxStyle.YesNo, "Old Sensor")
                Case MsgBoxResult.No
                    GoTo SkipSettingDefaults
                Case Else
                    'Set defaults in sensor
            End Select
        End If

        BlinkMe(Label8)

        'Populate application's EEBuffer with default values
        Try
            ' The write must finish before CheckDefaults, which reads the EEPROM back and compares
            ' each field with its default.
            FactoryDefaultsToSensor()
        Catch ex As Exception
            FailMessage(Label8PF)
            DataBase.DataBaseRecord.ProgramFactoryDefaultsPF = "FAIL(1)"
            FailureReason = "Writing defaults"
            GoTo InActivateSensor
        End Try

        If Not CheckDefaults() Then

            FailMessage(Label8PF)
            ' The recorded result includes the failing parameter's address: for example FAIL(2-24)
            ' when the parameter at address 24 differs, or FAIL(2-999) when the read itself
            ' failed.
            DataBase.DataBaseRecord.ProgramFactoryDefaultsPF = "FAIL(2-" + CheckDefaultsCode.ToString + ")"
            FailureReason = "Checking defaults"
            GoTo InActivateSensor
        Else
            DataBase.DataBaseRecord.ProgramFactoryDefaultsPF = "pass"
            PassMessage(Label8PF)
        End If
SkipSettingDefaults:

        '-----------------------------------------------------------------------------------------------------------
        '8. Calibrate the temperature for Unit Under Test
        '-----------------------------------------------------------------------------------------------------------
        DataBase.DataBaseRecord.TemperatureCalPF = "skip"
        ' A retest skips this prompt and recalibrates. A unit whose serial is in the valid range
        ' asks first, and No skips both the calibration and the closeness check.
        If OldUnitProgramWithProMate = True Then
        ElseIf UutSensor.SerialNumber >= LowestValidSerialNumber And UutSensor.SerialNumber <= HighestValidSerialNumber Then
            Select Case MsgBox("The Unit Under Test, Serial Number " + UutSensor.SerialNumber.ToString + ", has already passed the M3 Quality Control Test Program." + vbCrLf + "Re-calibrate the temperature probe?", MsgBoxStyle.YesNo, "Old Sensor")
                Case MsgBoxResult.No
                    GoTo SkipTemperatureProbeCal
                Case Else
            End Select
        End If

        BlinkMe(Label9)

        Dim refsenA2d%
        Dim deltaA2d%
        Dim TempCalNew%

        refsenA2d = RefSensorTemperatureA2D

        DataBase.DataBaseRecord.TempRef = Format(M3Sensor.DegC(RefSensorTemperatureA2D), "##.0")

        Dim uutOrgTempCalibration As Integer

        uutOrgTempCalibration = UutSensor.StatusUnstored.TemperatureA2D

        ' Calibration is written only in the factory build; other builds still read the
        ' temperature back and apply the closeness check.
        If FactoryVersion Then
            Try
                ' The reference-minus-unit offset is added to the unit's current calibration. With
                ' a reference of 128, a unit reading of 125 and a stored calibration of 10, the
                ' new value is 13.
                deltaA2d = refsenA2d - uutOrgTempCalibration
                'Changed TempCalNew% to org cal value
                TempCalNew = UutSensor.TemperatureCal + deltaA2d

                ' A new value outside the sensor's allowed calibration range fails before anything
                ' is written.
                If TempCalNew < UutSensor.TemperatureCalMinimum Or TempCalNew > UutSensor.TemperatureCalMaximum Then
                    FailMessage(Label9PF, "Unit Under Test's required temperature cal value is out of range.")
                    DataBase.DataBaseRecord.TempCalVal = TempCalNew.ToString
                    DataBase.DataBaseRecord.TemperatureCalPF = "FAIL(4)"
                    FailureReason = "Temp cal value = " + TempCalNew.ToString
                    GoTo InActivateSensor
                End If
                UutSensor.TemperatureCal = TempCalNew
                DataBase.DataBaseRecord.TempCalVal = TempCalNew.ToString

            Catch ex As Exception
                FailMessage(Label9PF, "Could not read or write Unit Under Test's Temperature Calibration.")
                DataBase.DataBaseRecord.TemperatureCalPF = "FAIL(1)"
                DataBase.DataBaseRecord.CommOk = "FALSE(3)"
                FailureReason = "Read/write temp cal"
                GoTo InActivateSensor
            End Try
        End If
        Dim uutA2dStr$
        'Read back Unit Under Test's status including temperature
        Try
            ' Status is read again after the write so the check below sees the calibrated
            ' temperature. This reading also supplies the range for models other than 95kHz.
            UutSensor.AcquireNewData(False)
            uutA2dStr = Format(M3Sensor.DegC(UutSensor.StatusUnstored.TemperatureA2D), "##.0")
            DataBase.DataBaseRecord.TempUUT = uutA2dStr
        Catch ex As Exception
            FailMessage(Label9PF, "Unable to Acquire status data for Unit Under Test.")
            DataBase.DataBaseRecord.TemperatureCalPF = "FAIL(2)"
            DataBase.DataBaseRecord.CommOk = "FALSE(4)"
            FailureReason = "Status acquisition (temperature)"
            FailureReason = "Acquire Status (temp)"
            GoTo InActivateSensor
        End Try

        Label9B.Text = uutA2dStr
        Label9A.Visible = True
        Label9B.Visible = True
        Label9C.Visible = True

        'See if our sensor and reference sensor voltages are "close"
        If Math.Abs(UutSensor.StatusUnstored.TemperatureA2D - RefSensorTemperatureA2D) > 2 Then
            FailMessage(Label9PF, "Unit Under Test's Temperature is not sufficiently close to the Reference.")
            DataBase.DataBaseRecord.TemperatureCalPF = "FAIL(3)"
            FailureReason = "Temp not near ref"
            GoTo InActivateSensor
        End If

        DataBase.DataBaseRecord.TemperatureCalPF = "pass"
        PassMessage(Label9PF)
SkipTemperatureProbeCal:

        '----------------------------------------------------------------------------------------------------------
        '9. Run Range Test
        '----------------------------------------------------------------------------------------------------------

        BlinkMe(Label10)

        'Make sure the Unit Under Test's range is good now
        Dim multiplier As Double
        ' The divisor turns raw range units into inches for display and for the record: 64 for the
        ' 50kHz model, 128 for the others. The limit checks themselves compare raw values.
        If UutSensor.ModelFreq = 50 Then
            multiplier = 64
        Else
            multiplier = 128
        End If

        Dim uutR%
        If UutSensor.ModelFreq = 95 Then
            uutR = UUTstatusRangeFractionalIn
        Else
            uutR = UutSensor.StatusUnstored.RangeFractionalIn
        End If

        Dim uutRstr$
        ' Example: a raw 2560 on a 150kHz unit shows 20.0 and passes. A raw 2368 shows 18.5 and
        ' fails as too close, because it is below 2432.
        uutRstr = Format((uutR / multiplier), "##.0")
        ' Empty formatted text is replaced so the record and the message never hold an empty
        ' range.
        If uutRstr = "" Then
            uutRstr = "0.0"
        End If

        DataBase.DataBaseRecord.RangeIn = uutRstr

        ' The limits are recorded in inches, for example 19 and 21 for 150kHz units.
        DataBase.DataBaseRecord.RangeInMin = (MinRange / multiplier).ToString
        DataBase.DataBaseRecord.RangeInMax = (MaxRange / multiplier).ToString

        If uutR < MinRange Then
            FailMessage(Label10PF, "Range too close (" + uutRstr + " in., " + Format((MinRange / multiplier), "##.#") + " min)")
            DataBase.DataBaseRecord.RangePF = "FAIL"
            FailureReason = "Range too close"
            GoTo InActivateSensor
        End If

        If uutR > MaxRange Then
            FailMessage(Label10PF, "Range too far (" + Format((uutR / multiplier), "##.#") + " in. " + Format((MaxRange / multiplier), "##.#") + " max)")
            DataBase.DataBaseRecord.RangePF = "FAIL"
            FailureReason = "Range too far"
            GoTo InActivateSensor
        End If

        'Range test passed
        DataBase.DataBaseRecord.RangePF = "pass"
        PassMessage(Label10PF)

        '--------------------------------------------------------------------------------------------------------
        '10. Collect Pure Noise and Tx Voltage:  Record data from Acquired Waveform for Ring Test and Noise Level
        '--------------------------------------------------------------------------------------------------------

        BlinkMe(Label11)

        ' Low-gain capture settings: the 50kHz model uses 1 and 0 for the two command values, the
        ' others 10 and 0. The high-gain capture later sets the second value to 1.
        If UutSensor.ModelFreq = 50 Then
            ComLine1 = 1
            ComLine2 = 0
        Else
            ComLine1 = 10
            ComLine2 = 0
        End If

        ' W counts successful low-gain captures, so the start-of-waveform check below runs only on
        ' the first one.
        W = 0
AcquireTestA: 'Ring Low Gain Test and Noise Test Low Gain
        'Attempt acquisition of waveform
        Try
            UutSensor.WaveformAcquisition(ComLine1, ComLine2, Nothing, 6)
        Catch ex As Exception
            ' The operator can retry a failed capture any number of times; No fails the low-gain
            ' waveform row.
            Select Case MsgBox("Failure acquiring waveform. Retry?", vbYesNo, "Waveform Problem")
                Case MsgBoxResult.Yes
                    GoTo AcquireTestA
                Case MsgBoxResult.No
                    FailMessage(Label11PF, "Waveform Acquisition Failure (low gain).")
                    DataBase.DataBaseRecord.WaveformLowPF = "FAIL"
                    FailureReason = "Waveform acq-low gain"
                    GoTo InActivateSensor
                Case Else
            End Select
        End Try
        DataBase.DataBaseRecord.WaveformLowPF = "pass"

        Dim unitdatas() As Byte
        unitdatas = UutSensor.WaveformData 'Get Waveform data from Unit Under Test

        '*** Ring test -- Only run the first time through the retry loop.
        W += 1
        ' On the first capture, any of bytes 0 through 4 below 150 triggers one new capture. The
        ' second capture has W = 2 and skips this check, so it is used whatever those bytes hold.
        If W = 1 Then

            'Zeroth entry in SampleTime array is the difference between requested startup and actual startup
            'When actual sample occurs. This is part of the factory file initialization process.

            For I = 0 To 4
                If unitdatas(I) < 150 Then
                    GoTo AcquireTestA
                End If
            Next I
        End If


        ' The sensor object is saved to a fixed file path, and a timestamped name is built from
        ' the MAC without colons. A failure here is ignored and the test goes on.
        Try
            ' Use the assembly in class Routines to XML Serialize the application physical objects to a file
            Routines.XmlSerialize(UutSensor, "C:\M3\ProductionFilesRequired\LowGain.m3")
            SensorFileNameLowGain = MacNoColons(UutSensor.MACstring) + "-LowGain-" + DataBase.JamDateAndTime(Now()) + ".m3"
        Catch ex As Exception
            Application.DoEvents()
        End Try

        'Record Data in database
        DataBase.DataBaseRecord.RTLowSample = RingLowGainSample.ToString
        DataBase.DataBaseRecord.RTLowMaxOK = RingLowGainMaxA2D.ToString

        SampleValue = unitdatas(RingLowGainSample)
        DataBase.DataBaseRecord.RTLowValue = SampleValue.ToString

        ' Only a value above the maximum fails; for a 150kHz unit, byte 37 reading 70 passes and
        ' 71 fails.
        If SampleValue > RingLowGainMaxA2D Then
            'Fail due to exceeding ring test maximum value that is a function of the ModelFrequency
            FailMessage(Label11PF, "Ring Test, Low Gain Failure. Max = " + RingLowGainMaxA2D.ToString + " at Sample # " + RingLowGainSample.ToString + " Value = " + SampleValue.ToString)
            DataBase.DataBaseRecord.RingTestLowPF = "FAIL"
            FailureReason = "Ring test, low gain"
            GoTo InActivateSensor
        Else
            DataBase.DataBaseRecord.RingTestLowPF = "pass"
            PassMessage(Label11PF)
        End If


        BlinkMe(Label12)


        DataBase.DataBaseRecord.SSTLowStart = SignalStrengthLowGainStartSample.ToString
        DataBase.DataBaseRecord.SSTLowEnd = SignalStrengthLowGainEndSample.ToString
        DataBase.DataBaseRecord.SSTLowMinOK = SignalStrengthLowGainMinA2D.ToString
        DataBase.DataBaseRecord.SSTLowMaxOK = SignalStrengthLowGainMaxA2D.ToString

        SampleValue = 0
        ' Keeps the largest byte in the window and, in W, the index where it first appears, since
        ' only a strictly larger byte replaces it. Example for 150kHz low gain: a peak of 80 at
        ' index 131 passes the 53..100 window.
        For I = SignalStrengthLowGainStartSample To SignalStrengthLowGainEndSample
            If unitdatas(I) > SampleValue Then
                SampleValue = unitdatas(I)
                W = I
            End If
        Next

        DataBase.DataBaseRecord.SSTLowValue = SampleValue.ToString
        DataBase.DataBaseRecord.SSTLowSampleNumberOfHighest = W.ToString

        ' A pass jumps over the failure code below; the failure path records which side of the
        ' window was missed.
        If SampleValue >= SignalStrengthLowGainMinA2D And SampleValue <= SignalStrengthLowGainMaxA2D Then
            'Pass
            DataBase.DataBaseRecord.SignalStrengthLowPF = "pass"
            PassMessage(Label12PF)
            GoTo CheckBaselineLowGain
        End If
        'Fall thru fail
        FailMessage(Label12PF, "Signal Strength Test, Low Gain Failure. Min=" + SignalStrengthLowGainMinA2D.ToString + "; Max=" + SignalStrengthLowGainMaxA2D.ToString + " Value=" + SampleValue.ToString + " at sample # " + W.ToString)
        DataBase.DataBaseRecord.SignalStrengthLowPF = "FAIL"
        If SampleValue > SignalStrengthLowGainMaxA2D Then
            FailureReason = "Sig stren L Gain,high"
        End If
        If SampleValue < SignalStrengthLowGainMinA2D Then
            FailureReason = "Sig stren L Gain,low"
        End If

        GoTo InActivateSensor

CheckBaselineLowGain:

        '*** Noise test, Low Gain

        BlinkMe(Label13)

Check001:

        Dim SampleMaxValue As Integer
        Dim SampleMinValue As Integer
        DataBase.DataBaseRecord.NTLowStart = BaselineLowGainStartSample.ToString
        DataBase.DataBaseRecord.NTLowEnd = BaselineLowGainEndSample.ToString
        DataBase.DataBaseRecord.NTLowMaxOK = BaselineLowGainMaxA2D.ToString
        DataBase.DataBaseRecord.NTLowMinOK = BaselineLowGainMinA2D.ToString

        ' Start values lie outside any byte range, so the first sample always sets both extremes.
        SampleMaxValue = -1
        SampleMinValue = 1000

        ' Stops at the first byte outside the window, so the recorded highest and lowest values
        ' only cover the samples examined up to that point.
        For I = BaselineLowGainStartSample To BaselineLowGainEndSample
            SampleValue = unitdatas(I)
            If SampleValue > SampleMaxValue Then
                SampleMaxValue = SampleValue
                DataBase.DataBaseRecord.NTLowHighestValue = SampleMaxValue.ToString
            End If
            If SampleValue < SampleMinValue Then
                SampleMinValue = SampleValue
                DataBase.DataBaseRecord.NTLowLowestValue = SampleMinValue.ToString
            End If

            ' Every sample must lie within both limits, inclusive; for example, for 150kHz low
            ' gain a byte of 51 at index 103 fails as high.
            If SampleValue < BaselineLowGainMinA2D OrElse SampleValue > BaselineLowGainMaxA2D Then
                'Fail due to noise value being too high
                FailMessage(Label13PF, "Baseline Test, Low Gain Failure. Min=" + BaselineLowGainMinA2D.ToString + "; Max=" + BaselineLowGainMaxA2D.ToString + "; Sample #" + I.ToString + "=" + unitdatas(I).ToString)
                DataBase.DataBaseRecord.NoiseTestLowPF = "FAIL"
                If SampleValue > BaselineLowGainMaxA2D Then
                    FailureReason = "Baseline L Gain, high"
                End If
                If SampleValue < BaselineLowGainMinA2D Then
                    FailureReason = "Baseline L Gain, low"
                End If
                GoTo InActivateSensor
            End If
        Next I
        DataBase.DataBaseRecord.NoiseTestLowPF = "pass"
        PassMessage(Label13PF)

        '*** High Gain Test Stage

        BlinkMe(Label14)

        ' High-gain capture settings per model: 95kHz uses 1 and 1, 50kHz uses 4 and 1, and the
        ' others use 10 and 1.
        If UutSensor.ModelFreq = 95 Then
            ComLine1 = 1
            ComLine2 = 1
        ElseIf UutSensor.ModelFreq = 50 Then
            ComLine1 = 4
            ComLine2 = 1
        Else
            ComLine1 = 10
            ComLine2 = 1
        End If

        W = 0
AcquireTestB:
        'Attempt acquisition of waveform
        Try
            UutSensor.WaveformAcquisition(ComLine1, ComLine2, Nothing, 6)
        Catch ex As Exception
            Select Case MsgBox("Failure acquiring waveform. Retry?", vbYesNo, "Waveform Problem")
                Case MsgBoxResult.Yes
                    GoTo AcquireTestB
                Case MsgBoxResult.No
                    FailMessage(Label14PF, "Waveform Acquisition Failure (high gain).")
                    DataBase.DataBaseRecord.WaveformHighPF = "FAIL"
                    FailureReason = "Waveform acquisition (high gain)"
                    FailureReason = "Waveform acq-hi gain"
                    GoTo InActivateSensor
                Case Else
            End Select
        End Try

        DataBase.DataBaseRecord.WaveformHighPF = "pass"

        unitdatas = UutSensor.WaveformData 'Get Waveform data from Unit Under Test

        W += 1
        ' The start-of-waveform check is skipped for the 95kHz model. When MonitorComm is on, a
        ' note is added to the monitor text before the retry; either way the capture repeats once.
        If W = 1 AndAlso UutSensor.ModelFreq <> 95 Then

            'Zeroth entry in SampleTime array is the difference between requested startup and actual startup
            'When actual sample occurs. This is part of the factory file initialization process.
            For I = 0 To 4
                If unitdatas(I) < 150 Then
                    If M3Communication.MonitorComm = False Then
                        GoTo AcquireTestB
                    End If

                    Try
                        M3Communication.AutoSendMonitorCommMsg += vbCrLf + "Start of Waveform data suspect - retry"
                    Catch ex As Exception
                    End Try
                    GoTo AcquireTestB
                End If
            Next I
        End If

        Application.DoEvents()

        Try ' Use the assembly in class Routines to XML Serialize the application physical objects to a file
            Routines.XmlSerialize(UutSensor, "C:\M3\ProductionFilesRequired\HighGain.m3")
            SensorFileNameHighGain = MacNoColons(UutSensor.MACstring) + "-HighGain-" + DataBase.JamDateAndTime(Now()) + ".m3"
        Catch ex As Exception
            Application.DoEvents()
        End Try


        'Record Data in database
        DataBase.DataBaseRecord.RTHighSample = RingHighGainSample.ToString
        DataBase.DataBaseRecord.RTHighMaxOK = RingHighGainMaxA2D.ToString
        ' Same ring rule as low gain, at the model's high-gain index; for example, byte 65 on a
        ' 150kHz unit must be 70 or less.
        SampleValue = unitdatas(RingHighGainSample)
        DataBase.DataBaseRecord.RTHighValue = SampleValue.ToString
        If SampleValue > RingHighGainMaxA2D Then
            'Fail due to exceeding ring test maximum value that is a function of the ModelFrequency
            'Fail
            FailMessage(Label14PF, "Ring Test, High Gain Failure. Max = " + RingHighGainMaxA2D.ToString + " at Sample # " + RingHighGainSample.ToString + " Value = " + unitdatas(RingHighGainSample).ToString)
            DataBase.DataBaseRecord.RingTestHighPF = "FAIL"
            FailureReason = "Ring test"
            GoTo InActivateSensor
        End If
        DataBase.DataBaseRecord.RingTestHighPF = "pass"
        PassMessage(Label14PF) 'Pass

        DataBase.DataBaseRecord.SSTHighStart = SignalStrengthHighGainStartSample.ToString
        DataBase.DataBaseRecord.SSTHighEnd = SignalStrengthHighGainEndSample.ToString
        DataBase.DataBaseRecord.SSTHighMinOK = SignalStrengthHighGainMinA2D.ToString
        DataBase.DataBaseRecord.SSTHighMaxOK = SignalStrengthHighGainMaxA2D.ToString

        BlinkMe(Label15)

        'For all M-3 models
        'Note: When using three-sided analysis, thresh4 >4 degrees gives NaN.  This is a prior bug.
        '      Set Thresh4 < 4 degrees
CheckSignalLevelHighGain:
        SampleValue = 0
        ' Same peak search as low gain; for 150kHz high gain the peak of indices 120..140 must be
        ' 95..195.
        For I = SignalStrengthHighGainStartSample To SignalStrengthHighGainEndSample
            If unitdatas(I) > SampleValue Then
                SampleValue = unitdatas(I)
                W = I
            End If
        Next

        DataBase.DataBaseRecord.SSTHighValue = SampleValue.ToString
        DataBase.DataBaseRecord.SSTHighSampleNumberOfHighest = W.ToString

        If SampleValue >= SignalStrengthHighGainMinA2D And SampleValue <= SignalStrengthHighGainMaxA2D Then
            'We're in limits.  We pass
            DataBase.DataBaseRecord.SignalStrengthHighPF = "pass"
            PassMessage(Label15PF)
            GoTo CheckNoiseLevelHighGain
        End If
        'FAIL
        FailMessage(Label15PF, "Signal Strength Test, High Gain Failure. Min=" + SignalStrengthHighGainMinA2D.ToString + "; Max=" + SignalStrengthHighGainMaxA2D.ToString + ". Highest Value=" + SampleValue.ToString + " at sample # " + W.ToString)
        DataBase.DataBaseRecord.SignalStrengthHighPF = "FAIL"
        If SampleValue > SignalStrengthHighGainMaxA2D Then
            FailureReason = "Sig stren H Gain,High"
        End If
        If SampleValue < SignalStrengthHighGainMinA2D Then
            FailureReason = "Sig stren H Gain,Low"
        End If
        GoTo InActivateSensor
CheckNoiseLevelHighGain:

        DataBase.DataBaseRecord.NTHighStart = BaselineHighGainStartSample.ToString
        DataBase.DataBaseRecord.NTHighEnd = BaselineHighGainEndSample.ToString
        DataBase.DataBaseRecord.NTHighMinOK = BaselineHighGainMinA2D.ToString
        DataBase.DataBaseRecord.NTHighMaxOK = BaselineHighGainMaxA2D.ToString

        BlinkMe(Label16)

CheckSignalNoiseHigh:
        ' Same baseline rule as low gain with the high-gain window; for example, 150kHz bytes
        ' 100..105 must each be 40..65.
        SampleMaxValue = -1
        SampleMinValue = 1000
        For I = BaselineHighGainStartSample To BaselineHighGainEndSample
            SampleValue = unitdatas(I)
            If SampleValue > SampleMaxValue Then
                SampleMaxValue = SampleValue
                DataBase.DataBaseRecord.NTHighHighestValue = SampleMaxValue.ToString
            End If
            If SampleValue < SampleMinValue Then
                SampleMinValue = SampleValue
                DataBase.DataBaseRecord.NTHighLowestValue = SampleMinValue.ToString
            End If

            If SampleValue < BaselineHighGainMinA2D OrElse SampleValue > BaselineHighGainMaxA2D Then
                'Fail due to noise value being out of range
                FailMessage(Label16PF, "Baseline Test, High Gain Failure. Min=" + BaselineHighGainMinA2D.ToString + "; Max=" + BaselineHighGainMaxA2D.ToString + "; Sample #" + I.ToString + "=" + unitdatas(I).ToString)
                DataBase.DataBaseRecord.NoiseTestHighPF = "FAIL"
                If SampleValue > BaselineHighGainMaxA2D Then
                    FailureReason = "Baseline H Gain,high"
                End If
                If SampleValue < BaselineHighGainMinA2D Then
                    FailureReason = "Baseline H Gain,low"
                End If
                GoTo InActivateSensor
            End If
        Next I

        'The Unit Under Test has passed
        DataBase.DataBaseRecord.NoiseTestHighPF = "pass"
        PassMessage(Label16PF)


SN:
        '------------------------------------------------------------------------------------------------------------------------------------
        '12. Set the Serial Number from the next available serial number list stored for each sensor model (150kHz, 95kHz, 50kHz).
        '------------------------------------------------------------------------------------------------------------------------------------
        If NoSerialNumber = True Then
            ' With NoSerialNumber set, serial programming is recorded as bypass and the run moves
            ' straight to the final error check.
            DataBase.DataBaseRecord.ProgramSNPF = "bypass"
            Label19.Visible = True
            BypassMessage(Label19PF)
            GoTo HaveDoneOverAllTestsNeedToReactivateTheSensor
        End If

        ' Pre-pot runs skip numbering silently: no bypass text is shown and ProgramSNPF is not
        ' set.
        If IntrinsicallySafePrePotTest Then
            GoTo HaveDoneOverAllTestsNeedToReactivateTheSensor
        End If

        BlinkMe(Label19)

        ' A serial already in the valid range is protected. A retest keeps it; otherwise the
        ' operator must agree to overwrite it.
        If UutSensor.SerialNumber >= LowestValidSerialNumber And UutSensor.SerialNumber <= HighestValidSerialNumber Then
            If OldUnitProgramWithProMate = True Then GoTo HaveDoneOverAllTestsNeedToReactivateTheSensor
            Dim S$ = "The existing Serial Number, " + UutSensor.SerialNumber.ToString + ", is in the protected range." + vbCrLf + "Notify Engineering." + vbCrLf + "Overwrite the existing serial number ?"
            Dim MRi%
            MRi = MsgBox(S, MsgBoxStyle.YesNo, "Serial Number Conflict")
            ' MsgBox returns 7 for No, which keeps the existing serial.
            If MRi = 7 Then '7 is no and 6 is yes
                GoTo HaveDoneOverAllTestsNeedToReactivateTheSensor
            End If
        End If

        ' The next serial is the model's last used serial plus one. On a final IS run, the non-IS
        ' model names draw from the IS counter instead. Example: with LastUsedSerialNumber150 at
        ' 1000, a normal 150kHz unit gets 1001.
        Select Case UutSensor.Model
            Case "M-3/150"
                SerialNumberToProgram = LastUsedSerialNumber150 + 1
                If IntrinsicallySafeFinalTest Then
                    SerialNumberToProgram = LastUsedSerialNumber150is + 1
                End If
            Case "M-3/95"
                SerialNumberToProgram = LastUsedSerialNumber95 + 1
                If IntrinsicallySafeFinalTest Then
                    SerialNumberToProgram = LastUsedSerialNumber95is + 1
                End If
            Case "M-3/150is"
                SerialNumberToProgram = LastUsedSerialNumber150is + 1
            Case "M-3/95is"
                SerialNumberToProgram = LastUsedSerialNumber95is + 1
            Case "M-3/50"
                SerialNumberToProgram = LastUsedSerialNumber50 + 1
                If IntrinsicallySafeFinalTest Then
                    SerialNumberToProgram = LastUsedSerialNumber50is + 1
                End If
            Case "M-3/50is"
                SerialNumberToProgram = LastUsedSerialNumber50is + 1
        End Select

        'Failsafe test
        If SerialNumberToProgram < LowestValidSerialNumber Or SerialNumberToProgram > HighestValidSerialNumber Then
            ' A next serial outside LowestValidSerialNumber..HighestValidSerialNumber writes the
            ' record and stops the program with exit code 33.
            MsgBox("The next Serial Number is not in the valid range. Notify Engineering. Program will terminate", MsgBoxStyle.OkOnly, "Invalid Serial Number")
            DataBase.DataBaseRecord.ProgramSNPF = "FAIL(1)"
            'documentation is written at the end of the program
            DataBase.WriteRecordToDataBases()
            AppExit(33)
            Exit Sub
        End If
        'Program Serial Number into M3
        W = 0
' W counts thrown writes and read-back mismatches together, so at most five write attempts are
' made before FAIL(2) or FAIL(3).
Contin2365:
        ' Set the Serial Number Property to the Sensor instance
        If FactoryVersion = True Then
            Try
                UutSensor.SerialNumber = SerialNumberToProgram
            Catch ex As Exception
                W += 1
                If W <= 4 Then
                    'Retry
                    GoTo Contin2365
                End If
                FailMessage(Label19PF, "Write Serial Number Failure.")
                DataBase.DataBaseRecord.ProgramSNPF = "FAIL(2)"
                FailureReason = "Write Serial Number"
                GoTo InActivateSensor
            End Try
        Else
            ' Non-factory builds cannot write serial numbers, so the program ends with exit code
            ' 38.
            MsgBox("Serial Number cannot be written because this program is not a factory version. Program will end.", MsgBoxStyle.OkOnly, "Serial Number Problem")
            AppExit(38)
        End If

        'Read back serial number from the sensor.
        UutSensor.HighEepromToArray() 'Rewrite Eeprom Array with only High Eeprom Values
        'Check the sensor's serial number against what should have been written
        ' NOTE:  There is the potential for failures duee to 
        ' the Serial Number not having been written correctly
        If UutSensor.SerialNumber = SerialNumberToProgram Then GoTo Contin2366

        W += 1
        If W <= 4 Then GoTo Contin2365
        'Write serial number failure has already been tried the maximum number of times
        FailMessage(Label19PF, "Write Serial Number Failure.")
        DataBase.DataBaseRecord.ProgramSNPF = "FAIL(3)"
        FailureReason = "Write Serial Number"
        GoTo InActivateSensor
Contin2366:
        DataBase.DataBaseRecord.SerialNumber = SerialNumberToProgram.ToString
' The used serial is stored in the counter it was drawn from, then saved locally and, unless
' NoServer is set, to the server. A failure offers a retry of the whole save or ends with exit
' code 34. My.Settings.Save runs on every pass, including retries.
contin1366:
        Try
            Select Case UutSensor.Model
                Case "M-3/150"
                    If IntrinsicallySafeFinalTest Then
                        CodeModuleProduction.LastUsedSerialNumber150is = SerialNumberToProgram
                    Else
                        CodeModuleProduction.LastUsedSerialNumber150 = SerialNumberToProgram
                    End If
                Case "M-3/95"
                    If IntrinsicallySafeFinalTest Then
                        CodeModuleProduction.LastUsedSerialNumber95is = SerialNumberToProgram
                    Else
                        CodeModuleProduction.LastUsedSerialNumber95 = SerialNumberToProgram
                    End If
                Case "M-3/150is"
                    CodeModuleProduction.LastUsedSerialNumber150is = SerialNumberToProgram
                Case "M-3/95is"
                    CodeModuleProduction.LastUsedSerialNumber95is = SerialNumberToProgram
                Case "M-3/50"
                    If IntrinsicallySafeFinalTest Then
                        CodeModuleProduction.LastUsedSerialNumber50is = SerialNumberToProgram
                    Else
                        CodeModuleProduction.LastUsedSerialNumber50 = SerialNumberToProgram
                    End If
                Case "M-3/50is"
                    CodeModuleProduction.LastUsedSerialNumber50is = SerialNumberToProgram
            End Select

            CodeModuleProduction.SaveSerialNumbersToFile("C")
            If NoServer = False Then
                CodeModuleProduction.SaveSerialNumbersToFile("S")
            End If

        Catch ex As Exception
            Select Case MsgBox("Problem Saving/Backup of the Last Used Serial Number to the hard drive or server. " + vbCrLf + Err.Description + vbCrLf + "Notify Engineering." + vbCrLf + "Retry? ('No' terminates Program)", MsgBoxStyle.YesNo, "Serial Number Problem")
                Case MsgBoxResult.Yes
                    GoTo contin1366
                Case MsgBoxResult.No
                    AppExit(34)
            End Select
        Finally
            'Make sure that these settings get written
            My.Settings.Save()
        End Try

        Label19A.Text = SerialNumberToProgram.ToString
        Label19A.Visible = True
        DataBase.DataBaseRecord.ProgramSNPF = "pass"
        PassMessage(Label19PF)


HaveDoneOverAllTestsNeedToReactivateTheSensor:
        '-----------------------------------------------------------------------------------------
        ' 13 Check that the no error state is set in the Unit Under Test
        ' 13.1 Look for error state.
        '-----------------------------------------------------------------------------------------
        While (1) ' Forever loop until an exit
            ' The loop repeats the status read until it succeeds or the operator answers No, which
            ' fails the sensor.
            Try
                UutSensor.AcquireNewData(False)
                Exit While
            Catch ex As Exception
                Select Case MsgBox("Failure acquiring 'Errors' status of the Unit Under Test. Retry?", MsgBoxStyle.YesNo, "Problem Reading Sensor Data")
                    Case MsgBoxResult.Yes
                        Continue While
                    Case MsgBoxResult.No
                        DataBase.DataBaseRecord.CommOk = "FALSE(5)"
                        FailMessage(Nothing, "Failure acquiring 'Errors' status.")
                        FailureReason = "Acq Status (Error)"
                        GoTo InActivateSensor
                    Case Else
                        GoTo checkerror
                End Select
            End Try
        End While

checkerror:

        ' On the first pass, an active error is cleared and the same sensor is tested again from
        ' contin with OldUnitProgramWithProMate set. That flag skips programming, the old-sensor
        ' prompts and renumbering. If the error is still present on that retest, the sensor fails
        ' with a persistent error.
        If UutSensor.StatusUnstored.ErrorDetected <> 0 Then
            Dim S$
            'Error active
            If OldUnitProgramWithProMate = True Then
                'The error is still active after it was cleared and the sensor was tested again
                OldUnitProgramWithProMate = False
                FailMessage(Nothing, "Persistent error in the Sensor being tested.")
                DataBase.DataBaseRecord.ErrorsPF = "FAIL"
                FailureReason = "Can't Clear Errors"
                GoTo InActivateSensor
            End If
            S = "An error is active for the Unit Under Test, Serial Number " + UutSensor.SerialNumber.ToString + ". A re-test is required."
            MsgBox(S, MsgBoxStyle.OkOnly, "Sensor Error Active")
            Try
                ' sets errorsDC to zero, error bit set
                UutSensor.Errors = 0
            Catch ex As Exception
                FailMessage(Nothing, "Failure clearing Sensor's 'Errors' value.")
                DataBase.DataBaseRecord.CommOk = "FALSE(6)"
                FailureReason = "Can't Clear Errors"
                GoTo InActivateSensor
            End Try
            ' Set only after the clear succeeded, so the retest knows one clear has already been
            ' tried.
            OldUnitProgramWithProMate = True
            'Test the same sensor again
            GoTo contin
        Else
            DataBase.DataBaseRecord.ErrorsPF = "pass"
        End If

        BlinkMe(Label17)

        '----------------------------------------------------------------------------------------------------------------------------------
        '17 Commission button test
        '----------------------------------------------------------------------------------------------------------------------------------
        lblCommmssion.Text = "Press the sensor’s commission button and observe the sensor's LED." + vbCrLf + "Click the mouse button if the red LED blinks fast." + vbCrLf + _
                  "Press the space bar if not."
        BoldFont(lblCommmssion)
        lblCommmssion.Visible = True
        ' One beep calls the operator to the commission-button check, whose answer decides pass or
        ' fail directly.
        DoBeeps(NumberOfBeepsAlert)
        If WaitForMouseClickOrSpaceBarfrmProduction() Then
            'PASS
            DataBase.DataBaseRecord.CommsisionPF = "pass"
            RegularFont(lblCommmssion)
            PassMessage(Label17PF)
        Else
            DataBase.DataBaseRecord.CommsisionPF = "FAIL"
            RegularFont(lblCommmssion)
            FailMessage(Label17PF, "Commission button failed by operator.")
            FailureReason = "Commission button"
            GoTo InActivateSensor
        End If

        If Me.IntrinsicallySafePrePotTest = False Then

            ' Three labels are printed for passing units, except on pre-pot runs.
            PrintLabels(UutSensor.MACstring, CodeModuleProduction.SelectedLabelText, 3)
        End If

        'Farewell message!
        OverallPassMessages()

        NumberOfBeeps = NumberOfBeepsPass
        DataBase.DataBaseRecord.OverallPF = "pass"

        ' Jumps over the failure block, so passing and failing sensors share the beep and
        ' record-writing steps.
        GoTo sounder

' Every failed step jumps here after setting its record fields and FailureReason. One failure
' label is printed with the start time and the reason.
InActivateSensor:
        'Run this if there is an error in the test and we won't be using the sensor
        PrintLabelFail(DataBase.DataBaseRecord.DateAndTimeStart, FailureReason, 1)

        DataBase.DataBaseRecord.OverallPF = "FAIL"
        NumberOfBeeps = NumberOfBeepsFail

sounder:
        DoBeeps(NumberOfBeeps)

        'Set OldUnitProgramWithProMate back to false, in case this is the first time through
        'this routine for the next unit.
        OldUnitProgramWithProMate = False

        'write record
        DataBase.DataBaseRecord.DateAndTimeEnd = DataBase.DataBaseDateAndTime(Now)
        ' The record is written once per sensor, after the end time is set. Restarts from the
        ' reference checks never reach this point.
        DataBase.WriteRecordToDataBases()

        ' A mouse click starts the next sensor with a new record at NewSensor. Any other answer
        ' opens the part-number screen and disposes this form, which ends RunTest.
        If WaitForMouseClickOrSpaceBarfrmProduction() Then
            GoTo NewSensor
        Else
            ' ESCAPE CLAUSE. 
            '
            ' Transfer control to the forms main screen and Dispose the production screen
            ' after opening the next form
            frmScanPartNumber.Show()

            Dispose()
        End If

    End Sub

#Region "prints"

    ''' <summary>
    ''' Prints the failure reason and start time on the label printer, retrying as long as the
    ''' operator answers Yes. The inner Catch rethrows after DoEvents so the outer handler shows the
    ''' prompt, and Finally disposes each PrintDocument.
    ''' </summary>
    Friend Sub PrintFailureMessage()

        Dim pd As Printing.PrintDocument

TryAgain:
        Try
            pd = New Printing.PrintDocument()
            Try
                'Control print font 
                FontForFailure = New Font("Arial", 8)         'create new font 

                pd.PrinterSettings.PrinterName = "\\labelprinter.example\ZDesigner GX430t"
                ' A fresh PrintDocument is built on every attempt, so the handler is attached once
                ' per document.
                AddHandler pd.PrintPage, AddressOf pd_PrintPage
                pd.Print()
            Catch
                Application.DoEvents()
                Throw
            Finally
                pd.Dispose()
            End Try
        Catch ex As Exception
            Dim S$
            S = "FAIL: " + FailureReason + vbCrLf + DataBase.DataBaseRecord.DateAndTimeStart

            Select Case MsgBox(Err.Description + vbCrLf + "Problem printing the Failure Message." + vbCrLf + "The failure message is:" + vbCrLf + S + vbCrLf + vbCrLf + "Try again?", MsgBoxStyle.YesNo, "Failure Message Print-out Problem")
                Case MsgBoxResult.Yes
                    GoTo TryAgain
                Case Else
                    Exit Sub
            End Select

        End Try

    End Sub

    ''' <summary>
    ''' Draws the failure reason and start time as one string at the top-left margin and reports
    ''' that there are no more pages.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        Dim linesPerPage As Single = 0
        Dim yPos As Single = 0
        Dim count As Integer = 0
        Dim leftMargin As Single = ev.MarginBounds.Left
        Dim topMargin As Single = ev.MarginBounds.Top
        Dim line As String = Nothing

        ' Calculate the number of lines per page.
        linesPerPage = ev.MarginBounds.Height / FontForFailure.GetHeight(ev.Graphics)

        ' The line break inside the string puts the start time on a second printed line.
        line = "FAILURE: " + FailureReason + vbCrLf + DataBase.DataBaseRecord.DateAndTimeStart
        yPos = topMargin + (count * FontForFailure.GetHeight(ev.Graphics))
        ev.Graphics.DrawString(line, FontForFailure, Brushes.Black, leftMargin, yPos, New StringFormat())
        count += 1

        ' Only one page is printed.
        ev.HasMorePages = False

    End Sub

    ''' <summary>
    ''' Printer variant that prints at 10 point instead of 8. The text is first written to a memory
    ''' stream, then a PrintDocument prints through pd_PrintPageDeskjet. A print error offers the
    ''' same Yes-to-retry prompt, rebuilding the stream on each attempt.
    ''' </summary>
    Friend Sub PrintFailureMessageDeskjet(ByVal FailureMessage As String)
        Dim pd2 As Printing.PrintDocument

        Dim ms As MemoryStream
        Dim SW As StreamWriter
        Dim sr As StreamReader

TryAgain:
        ms = New MemoryStream()
        SW = New StreamWriter(ms)
        Try
            SW.WriteLine("FAILURE: " + FailureReason)
            SW.WriteLine(DataBase.DataBaseRecord.DateAndTimeStart)


        Catch ex As Exception

        End Try

        ' Flush pushes the buffered lines into the memory stream before the reader is opened on
        ' it.
        SW.Flush()

        'sending to Printer
        Try
            sr = New StreamReader(ms)
            pd2 = New Printing.PrintDocument()
            Try
                'Control print font 
                FontForFailure = New Font("Arial", 10)         'create new font 

                pd2.PrinterSettings.PrinterName = "HP DeskJet 812C"


                AddHandler pd2.PrintPage, AddressOf pd_PrintPageDeskjet
                pd2.Print()
            Finally
                sr.Close()
                pd2.Dispose()
            End Try
        Catch ex As Exception
            Select Case MsgBox(Err.Description + vbCrLf + "Problem printing the Failure Message." + vbCrLf + "The failure message is:" + vbCrLf + FailureReason + vbCrLf + vbCrLf + "Try again?", MsgBoxStyle.YesNo, "Failure Message Print-out Problem")
                Case MsgBoxResult.Yes
                    GoTo TryAgain
                Case Else
                    Exit Sub
            End Select

        End Try

    End Sub

    ''' <summary>
    ''' Draws only FailureReason, without the start time, at the top-left margin as a single page.
    ''' </summary>
    Private Sub pd_PrintPageDeskjet(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        Dim linesPerPage As Single = 0
        Dim yPos As Single = 0
        Dim count As Integer = 0
        Dim leftMargin As Single = ev.MarginBounds.Left
        Dim topMargin As Single = ev.MarginBounds.Top
        Dim line As String = Nothing

        ' Calculate the number of lines per page.
        linesPerPage = ev.MarginBounds.Height / FontForFailure.GetHeight(ev.Graphics)

        line = FailureReason
        yPos = topMargin + (count * FontForFailure.GetHeight(ev.Graphics))
        ev.Graphics.DrawString(line, FontForFailure, Brushes.Black, leftMargin, yPos, New StringFormat())
        count += 1

        ' Only one page is printed.
        ev.HasMorePages = False

    End Sub

#End Region

    ''' <summary>
    ''' Turns the timer off on its first tick, so each enabling lasts one interval.
    ''' </summary>
    Private Sub tmrTimeOutPM3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrTimeOutPM3.Tick
        tmrTimeOutPM3.Enabled = False
    End Sub

    ''' <summary>
    ''' Turns the timer off on its first tick, so each enabling lasts one interval.
    ''' </summary>
    Private Sub tmrTimeOutRadioProgrammer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrTimeOutRadioProgrammer.Tick
        tmrTimeOutRadioProgrammer.Enabled = False
    End Sub

    ''' <summary>
    ''' Sets both shared click flags for a click on the form's own surface; clicks on child controls
    ''' raise their own events instead.
    ''' </summary>
    Private Sub frmProduction_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick

        UserClickedMouse = True
        MouseClicked = True

    End Sub

End Class
