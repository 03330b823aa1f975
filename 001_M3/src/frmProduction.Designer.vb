Imports System.IO.Ports

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProduction
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProduction))
        Me.StartUpTimer = New System.Windows.Forms.Timer(Me.components)
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label7PF = New System.Windows.Forms.Label
        Me.Label15PF = New System.Windows.Forms.Label
        Me.Label14PF = New System.Windows.Forms.Label
        Me.Label13PF = New System.Windows.Forms.Label
        Me.Label12PF = New System.Windows.Forms.Label
        Me.Label11PF = New System.Windows.Forms.Label
        Me.Label10PF = New System.Windows.Forms.Label
        Me.Label9PF = New System.Windows.Forms.Label
        Me.Label8PF = New System.Windows.Forms.Label
        Me.Label9C = New System.Windows.Forms.Label
        Me.Label9B = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label16PF = New System.Windows.Forms.Label
        Me.Label19PF = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label19A = New System.Windows.Forms.Label
        Me.BlinkTimer = New System.Windows.Forms.Timer(Me.components)
        Me.Label9A = New System.Windows.Forms.Label
        Me.lblPassFailMsg1 = New System.Windows.Forms.Label
        Me.Label20PF = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.lblRefTemperatureAndVoltage = New System.Windows.Forms.Label
        Me.Label1PF = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblModelAndFwVers1 = New System.Windows.Forms.Label
        Me.lblModelAndFwVers2 = New System.Windows.Forms.Label
        Me.lblPositionRadioAndSensor = New System.Windows.Forms.Label
        Me.tmrTimeOutPM3 = New System.Windows.Forms.Timer(Me.components)
        Me.tmrTimeOutRadioProgrammer = New System.Windows.Forms.Timer(Me.components)
        Me.Label3PF = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label5PF = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.BlinkTimer2 = New System.Windows.Forms.Timer(Me.components)
        Me.lblInsertRadio = New System.Windows.Forms.Label
        Me.lblEnvironment = New System.Windows.Forms.Label
        Me.lblPassFailMsg2 = New System.Windows.Forms.Label
        Me.lblCommmssion = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label17PF = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'StartUpTimer
        '
        Me.StartUpTimer.Interval = 200
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(166, 522)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(209, 25)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Sensor commissioning"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(166, 594)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(272, 25)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Factory Defaults programming"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(166, 630)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(279, 25)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "Temperature Probe Calibration"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(166, 666)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(113, 25)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "Range Test"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(166, 702)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(188, 25)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "Ring Test: Low Gain"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(166, 738)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(283, 25)
        Me.Label12.TabIndex = 11
        Me.Label12.Text = "Signal Strength Test: Low Gain"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(166, 774)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(224, 25)
        Me.Label13.TabIndex = 12
        Me.Label13.Text = "Baseline Test: Low Gain"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(905, 182)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(192, 25)
        Me.Label14.TabIndex = 13
        Me.Label14.Text = "Ring Test: High Gain"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(905, 218)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(287, 25)
        Me.Label15.TabIndex = 14
        Me.Label15.Text = "Signal Strength Test: High Gain"
        '
        'Label7PF
        '
        Me.Label7PF.AutoSize = True
        Me.Label7PF.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7PF.Location = New System.Drawing.Point(34, 522)
        Me.Label7PF.Name = "Label7PF"
        Me.Label7PF.Size = New System.Drawing.Size(96, 25)
        Me.Label7PF.TabIndex = 15
        Me.Label7PF.Text = "Label7PF"
        '
        'Label15PF
        '
        Me.Label15PF.AutoSize = True
        Me.Label15PF.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15PF.Location = New System.Drawing.Point(773, 218)
        Me.Label15PF.Name = "Label15PF"
        Me.Label15PF.Size = New System.Drawing.Size(107, 25)
        Me.Label15PF.TabIndex = 23
        Me.Label15PF.Text = "Label15PF"
        '
        'Label14PF
        '
        Me.Label14PF.AutoSize = True
        Me.Label14PF.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14PF.Location = New System.Drawing.Point(773, 182)
        Me.Label14PF.Name = "Label14PF"
        Me.Label14PF.Size = New System.Drawing.Size(107, 25)
        Me.Label14PF.TabIndex = 22
        Me.Label14PF.Text = "Label14PF"
        '
        'Label13PF
        '
        Me.Label13PF.AutoSize = True
        Me.Label13PF.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13PF.Location = New System.Drawing.Point(34, 774)
        Me.Label13PF.Name = "Label13PF"
        Me.Label13PF.Size = New System.Drawing.Size(107, 25)
        Me.Label13PF.TabIndex = 21
        Me.Label13PF.Text = "Label13PF"
        '
        'Label12PF
        '
        Me.Label12PF.AutoSize = True
        Me.Label12PF.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12PF.Location = New System.Drawing.Point(34, 738)
        Me.Label12PF.Name = "Label12PF"
        Me.Label12PF.Size = New System.Drawing.Size(107, 25)
        Me.Label12PF.TabIndex = 20
        Me.Label12PF.Text = "Label12PF"
        '
        'Label11PF
        '
        Me.Label11PF.AutoSize = True
        Me.Label11PF.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11PF.Location = New System.Drawing.Point(34, 702)
        Me.Label11PF.Name = "Label11PF"
        Me.Label11PF.Size = New System.Drawing.Size(107, 25)
        Me.Label11PF.TabIndex = 19
        Me.Label11PF.Text = "Label11PF"
        '
        'Label10PF
        '
        Me.Label10PF.AutoSize = True
        Me.Label10PF.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10PF.Location = New System.Drawing.Point(34, 666)
        Me.Label10PF.Name = "Label10PF"
        Me.Label10PF.Size = New System.Drawing.Size(107, 25)
        Me.Label10PF.TabIndex = 18
        Me.Label10PF.Text = "Label10PF"
        '
        'Label9PF
        '
        Me.Label9PF.AutoSize = True
        Me.Label9PF.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9PF.Location = New System.Drawing.Point(34, 630)
        Me.Label9PF.Name = "Label9PF"
        Me.Label9PF.Size = New System.Drawing.Size(96, 25)
        Me.Label9PF.TabIndex = 17
        Me.Label9PF.Text = "Label9PF"
        '
        'Label8PF
        '
        Me.Label8PF.AutoSize = True
        Me.Label8PF.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8PF.Location = New System.Drawing.Point(34, 594)
        Me.Label8PF.Name = "Label8PF"
        Me.Label8PF.Size = New System.Drawing.Size(96, 25)
        Me.Label8PF.TabIndex = 16
        Me.Label8PF.Text = "Label8PF"
        '
        'Label9C
        '
        Me.Label9C.AutoSize = True
        Me.Label9C.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9C.Location = New System.Drawing.Point(625, 629)
        Me.Label9C.Name = "Label9C"
        Me.Label9C.Size = New System.Drawing.Size(65, 25)
        Me.Label9C.TabIndex = 25
        Me.Label9C.Text = "deg C"
        '
        'Label9B
        '
        Me.Label9B.AutoSize = True
        Me.Label9B.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9B.Location = New System.Drawing.Point(549, 630)
        Me.Label9B.Name = "Label9B"
        Me.Label9B.Size = New System.Drawing.Size(59, 25)
        Me.Label9B.TabIndex = 26
        Me.Label9B.Text = "XX.X"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(905, 254)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(228, 25)
        Me.Label16.TabIndex = 28
        Me.Label16.Text = "Baseline Test: High Gain"
        '
        'Label16PF
        '
        Me.Label16PF.AutoSize = True
        Me.Label16PF.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16PF.Location = New System.Drawing.Point(773, 254)
        Me.Label16PF.Name = "Label16PF"
        Me.Label16PF.Size = New System.Drawing.Size(107, 25)
        Me.Label16PF.TabIndex = 29
        Me.Label16PF.Text = "Label16PF"
        '
        'Label19PF
        '
        Me.Label19PF.AutoSize = True
        Me.Label19PF.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19PF.Location = New System.Drawing.Point(773, 290)
        Me.Label19PF.Name = "Label19PF"
        Me.Label19PF.Size = New System.Drawing.Size(107, 25)
        Me.Label19PF.TabIndex = 36
        Me.Label19PF.Text = "Label19PF"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(905, 290)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(324, 25)
        Me.Label19.TabIndex = 35
        Me.Label19.Text = "Serial Number Accepted by Sensor:"
        '
        'Label19A
        '
        Me.Label19A.AutoSize = True
        Me.Label19A.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19A.Location = New System.Drawing.Point(1267, 290)
        Me.Label19A.Name = "Label19A"
        Me.Label19A.Size = New System.Drawing.Size(194, 25)
        Me.Label19A.TabIndex = 37
        Me.Label19A.Text = "XXXXXXXXXXXXX"
        '
        'BlinkTimer
        '
        Me.BlinkTimer.Interval = 200
        '
        'Label9A
        '
        Me.Label9A.AutoSize = True
        Me.Label9A.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9A.Location = New System.Drawing.Point(463, 629)
        Me.Label9A.Name = "Label9A"
        Me.Label9A.Size = New System.Drawing.Size(80, 25)
        Me.Label9A.TabIndex = 24
        Me.Label9A.Text = "Temp ="
        '
        'lblPassFailMsg1
        '
        Me.lblPassFailMsg1.Font = New System.Drawing.Font("Microsoft Sans Serif", 28.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPassFailMsg1.Location = New System.Drawing.Point(768, 531)
        Me.lblPassFailMsg1.Name = "lblPassFailMsg1"
        Me.lblPassFailMsg1.Size = New System.Drawing.Size(715, 68)
        Me.lblPassFailMsg1.TabIndex = 44
        Me.lblPassFailMsg1.Text = "lblPassFailMsg1"
        '
        'Label20PF
        '
        Me.Label20PF.AutoSize = True
        Me.Label20PF.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20PF.Location = New System.Drawing.Point(34, 558)
        Me.Label20PF.Name = "Label20PF"
        Me.Label20PF.Size = New System.Drawing.Size(107, 25)
        Me.Label20PF.TabIndex = 49
        Me.Label20PF.Text = "Label20PF"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(166, 558)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(117, 25)
        Me.Label20.TabIndex = 48
        Me.Label20.Text = "Battery Test"
        '
        'lblRefTemperatureAndVoltage
        '
        Me.lblRefTemperatureAndVoltage.AutoSize = True
        Me.lblRefTemperatureAndVoltage.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRefTemperatureAndVoltage.Location = New System.Drawing.Point(43, 846)
        Me.lblRefTemperatureAndVoltage.Name = "lblRefTemperatureAndVoltage"
        Me.lblRefTemperatureAndVoltage.Size = New System.Drawing.Size(275, 25)
        Me.lblRefTemperatureAndVoltage.TabIndex = 50
        Me.lblRefTemperatureAndVoltage.Text = "lblRefTemperatureAndVoltage"
        '
        'Label1PF
        '
        Me.Label1PF.AutoSize = True
        Me.Label1PF.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1PF.Location = New System.Drawing.Point(34, 486)
        Me.Label1PF.Name = "Label1PF"
        Me.Label1PF.Size = New System.Drawing.Size(96, 25)
        Me.Label1PF.TabIndex = 52
        Me.Label1PF.Text = "Label1PF"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(166, 486)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(467, 25)
        Me.Label1.TabIndex = 51
        Me.Label1.Text = "Operator observed the red and green LED sequence"
        '
        'lblModelAndFwVers1
        '
        Me.lblModelAndFwVers1.AutoSize = True
        Me.lblModelAndFwVers1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModelAndFwVers1.Location = New System.Drawing.Point(32, 3)
        Me.lblModelAndFwVers1.Name = "lblModelAndFwVers1"
        Me.lblModelAndFwVers1.Size = New System.Drawing.Size(199, 25)
        Me.lblModelAndFwVers1.TabIndex = 53
        Me.lblModelAndFwVers1.Text = "lblModelAndFwVers1"
        '
        'lblModelAndFwVers2
        '
        Me.lblModelAndFwVers2.AutoSize = True
        Me.lblModelAndFwVers2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModelAndFwVers2.Location = New System.Drawing.Point(32, 32)
        Me.lblModelAndFwVers2.Name = "lblModelAndFwVers2"
        Me.lblModelAndFwVers2.Size = New System.Drawing.Size(199, 25)
        Me.lblModelAndFwVers2.TabIndex = 53
        Me.lblModelAndFwVers2.Text = "lblModelAndFwVers2"
        '
        'lblPositionRadioAndSensor
        '
        Me.lblPositionRadioAndSensor.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPositionRadioAndSensor.Location = New System.Drawing.Point(34, 102)
        Me.lblPositionRadioAndSensor.Name = "lblPositionRadioAndSensor"
        Me.lblPositionRadioAndSensor.Size = New System.Drawing.Size(721, 120)
        Me.lblPositionRadioAndSensor.TabIndex = 54
        Me.lblPositionRadioAndSensor.Text = "Plug in radio... Place Sensor...      lblPositionRadioAndSensor"
        '
        'tmrTimeOutPM3
        '
        '
        'tmrTimeOutRadioProgrammer
        '
        '
        'Label3PF
        '
        Me.Label3PF.AutoSize = True
        Me.Label3PF.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3PF.Location = New System.Drawing.Point(36, 254)
        Me.Label3PF.Name = "Label3PF"
        Me.Label3PF.Size = New System.Drawing.Size(96, 25)
        Me.Label3PF.TabIndex = 56
        Me.Label3PF.Text = "Label3PF"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(168, 254)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(183, 25)
        Me.Label3.TabIndex = 55
        Me.Label3.Text = "Radio Programming"
        '
        'Label5PF
        '
        Me.Label5PF.AutoSize = True
        Me.Label5PF.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5PF.Location = New System.Drawing.Point(36, 229)
        Me.Label5PF.Name = "Label5PF"
        Me.Label5PF.Size = New System.Drawing.Size(96, 25)
        Me.Label5PF.TabIndex = 58
        Me.Label5PF.Text = "Label5PF"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(168, 229)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(281, 25)
        Me.Label5.TabIndex = 57
        Me.Label5.Text = "Sensor Firmware Programming"
        '
        'BlinkTimer2
        '
        Me.BlinkTimer2.Interval = 200
        '
        'lblInsertRadio
        '
        Me.lblInsertRadio.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsertRadio.Location = New System.Drawing.Point(34, 288)
        Me.lblInsertRadio.Name = "lblInsertRadio"
        Me.lblInsertRadio.Size = New System.Drawing.Size(672, 198)
        Me.lblInsertRadio.TabIndex = 59
        Me.lblInsertRadio.Text = "Remove pins, insert radio..."
        '
        'lblEnvironment
        '
        Me.lblEnvironment.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEnvironment.Location = New System.Drawing.Point(32, 61)
        Me.lblEnvironment.Name = "lblEnvironment"
        Me.lblEnvironment.Size = New System.Drawing.Size(701, 41)
        Me.lblEnvironment.TabIndex = 60
        Me.lblEnvironment.Text = "Loading Environment into the MPLAB PM3"
        '
        'lblPassFailMsg2
        '
        Me.lblPassFailMsg2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPassFailMsg2.Location = New System.Drawing.Point(775, 599)
        Me.lblPassFailMsg2.Name = "lblPassFailMsg2"
        Me.lblPassFailMsg2.Size = New System.Drawing.Size(676, 148)
        Me.lblPassFailMsg2.TabIndex = 45
        Me.lblPassFailMsg2.Text = "lblPassFailMsg2"
        '
        'lblCommmssion
        '
        Me.lblCommmssion.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCommmssion.Location = New System.Drawing.Point(773, 379)
        Me.lblCommmssion.Name = "lblCommmssion"
        Me.lblCommmssion.Size = New System.Drawing.Size(728, 132)
        Me.lblCommmssion.TabIndex = 62
        Me.lblCommmssion.Text = "Press Commission button..."
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(908, 326)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(225, 25)
        Me.Label17.TabIndex = 28
        Me.Label17.Text = "Commission Button Test"
        '
        'Label17PF
        '
        Me.Label17PF.AutoSize = True
        Me.Label17PF.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17PF.Location = New System.Drawing.Point(773, 326)
        Me.Label17PF.Name = "Label17PF"
        Me.Label17PF.Size = New System.Drawing.Size(107, 25)
        Me.Label17PF.TabIndex = 29
        Me.Label17PF.Text = "Label17PF"
        '
        'frmProduction
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1535, 1028)
        Me.Controls.Add(Me.lblCommmssion)
        Me.Controls.Add(Me.lblEnvironment)
        Me.Controls.Add(Me.lblInsertRadio)
        Me.Controls.Add(Me.Label5PF)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3PF)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblPositionRadioAndSensor)
        Me.Controls.Add(Me.lblModelAndFwVers2)
        Me.Controls.Add(Me.lblModelAndFwVers1)
        Me.Controls.Add(Me.Label1PF)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblRefTemperatureAndVoltage)
        Me.Controls.Add(Me.Label20PF)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.lblPassFailMsg2)
        Me.Controls.Add(Me.lblPassFailMsg1)
        Me.Controls.Add(Me.Label19A)
        Me.Controls.Add(Me.Label19PF)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label17PF)
        Me.Controls.Add(Me.Label16PF)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label9B)
        Me.Controls.Add(Me.Label9C)
        Me.Controls.Add(Me.Label9A)
        Me.Controls.Add(Me.Label15PF)
        Me.Controls.Add(Me.Label14PF)
        Me.Controls.Add(Me.Label13PF)
        Me.Controls.Add(Me.Label12PF)
        Me.Controls.Add(Me.Label11PF)
        Me.Controls.Add(Me.Label10PF)
        Me.Controls.Add(Me.Label9PF)
        Me.Controls.Add(Me.Label8PF)
        Me.Controls.Add(Me.Label7PF)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmProduction"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StartUpTimer As System.Windows.Forms.Timer
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label7PF As System.Windows.Forms.Label
    Friend WithEvents Label15PF As System.Windows.Forms.Label
    Friend WithEvents Label14PF As System.Windows.Forms.Label
    Friend WithEvents Label13PF As System.Windows.Forms.Label
    Friend WithEvents Label12PF As System.Windows.Forms.Label
    Friend WithEvents Label11PF As System.Windows.Forms.Label
    Friend WithEvents Label10PF As System.Windows.Forms.Label
    Friend WithEvents Label9PF As System.Windows.Forms.Label
    Friend WithEvents Label8PF As System.Windows.Forms.Label
    Friend WithEvents Label9C As System.Windows.Forms.Label
    Friend WithEvents Label9B As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label16PF As System.Windows.Forms.Label
    Friend WithEvents Label19PF As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label19A As System.Windows.Forms.Label
    Friend WithEvents BlinkTimer As System.Windows.Forms.Timer
    Friend WithEvents Label9A As System.Windows.Forms.Label
    Friend WithEvents lblPassFailMsg1 As System.Windows.Forms.Label
    Friend WithEvents Label20PF As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents lblRefTemperatureAndVoltage As System.Windows.Forms.Label
    Friend WithEvents Label1PF As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblModelAndFwVers1 As System.Windows.Forms.Label
    Friend WithEvents lblModelAndFwVers2 As System.Windows.Forms.Label
    Friend WithEvents lblPositionRadioAndSensor As System.Windows.Forms.Label
    Friend WithEvents tmrTimeOutPM3 As System.Windows.Forms.Timer
    Friend WithEvents tmrTimeOutRadioProgrammer As System.Windows.Forms.Timer
    Friend WithEvents Label3PF As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5PF As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents BlinkTimer2 As System.Windows.Forms.Timer
    Friend WithEvents lblInsertRadio As System.Windows.Forms.Label
    Friend WithEvents lblEnvironment As System.Windows.Forms.Label
    Friend WithEvents lblPassFailMsg2 As System.Windows.Forms.Label
    Friend WithEvents lblCommmssion As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label17PF As System.Windows.Forms.Label
End Class
