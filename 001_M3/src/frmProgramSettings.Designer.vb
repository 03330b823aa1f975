<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProgramSettings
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
        Me.lblTimeoutUnits = New System.Windows.Forms.Label()
        Me.lblDiscovery1TOunits = New System.Windows.Forms.Label()
        Me.txtDiscovery1TO = New System.Windows.Forms.TextBox()
        Me.lblDiscovery1TO = New System.Windows.Forms.Label()
        Me.txtTimeout = New System.Windows.Forms.TextBox()
        Me.lblTimeout = New System.Windows.Forms.Label()
        Me.txtMaxTries = New System.Windows.Forms.TextBox()
        Me.lblMaxTries = New System.Windows.Forms.Label()
        Me.lblSerPort = New System.Windows.Forms.Label()
        Me.cbbCOMPorts = New System.Windows.Forms.ComboBox()
        Me.cbDiscoverOnStartUp = New System.Windows.Forms.CheckBox()
        Me.cbDisableDeepSleep = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblCommTimerUnits = New System.Windows.Forms.Label()
        Me.txtCommTimer = New System.Windows.Forms.TextBox()
        Me.lblCommTimer = New System.Windows.Forms.Label()
        Me.lblWaitAfterDeepSleepDisableUnits = New System.Windows.Forms.Label()
        Me.txtWaitAfterDeepSleepDisable = New System.Windows.Forms.TextBox()
        Me.lblWaitAfterDeepSleepDisable = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblTimeoutUnits
        '
        Me.lblTimeoutUnits.Location = New System.Drawing.Point(432, 168)
        Me.lblTimeoutUnits.Name = "lblTimeoutUnits"
        Me.lblTimeoutUnits.Size = New System.Drawing.Size(61, 30)
        Me.lblTimeoutUnits.TabIndex = 59
        Me.lblTimeoutUnits.Text = "mSec"
        '
        'lblDiscovery1TOunits
        '
        Me.lblDiscovery1TOunits.Location = New System.Drawing.Point(432, 130)
        Me.lblDiscovery1TOunits.Name = "lblDiscovery1TOunits"
        Me.lblDiscovery1TOunits.Size = New System.Drawing.Size(61, 30)
        Me.lblDiscovery1TOunits.TabIndex = 52
        Me.lblDiscovery1TOunits.Text = "Sec."
        '
        'txtDiscovery1TO
        '
        Me.txtDiscovery1TO.Location = New System.Drawing.Point(321, 130)
        Me.txtDiscovery1TO.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtDiscovery1TO.Name = "txtDiscovery1TO"
        Me.txtDiscovery1TO.Size = New System.Drawing.Size(101, 26)
        Me.txtDiscovery1TO.TabIndex = 51
        '
        'lblDiscovery1TO
        '
        Me.lblDiscovery1TO.Location = New System.Drawing.Point(35, 131)
        Me.lblDiscovery1TO.Name = "lblDiscovery1TO"
        Me.lblDiscovery1TO.Size = New System.Drawing.Size(279, 30)
        Me.lblDiscovery1TO.TabIndex = 50
        Me.lblDiscovery1TO.Text = "Discovery Timeout:"
        Me.lblDiscovery1TO.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtTimeout
        '
        Me.txtTimeout.Location = New System.Drawing.Point(321, 165)
        Me.txtTimeout.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtTimeout.Name = "txtTimeout"
        Me.txtTimeout.Size = New System.Drawing.Size(101, 26)
        Me.txtTimeout.TabIndex = 49
        '
        'lblTimeout
        '
        Me.lblTimeout.Location = New System.Drawing.Point(100, 168)
        Me.lblTimeout.Name = "lblTimeout"
        Me.lblTimeout.Size = New System.Drawing.Size(214, 26)
        Me.lblTimeout.TabIndex = 48
        Me.lblTimeout.Text = "Messages Timeout:"
        Me.lblTimeout.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtMaxTries
        '
        Me.txtMaxTries.Location = New System.Drawing.Point(321, 200)
        Me.txtMaxTries.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtMaxTries.Name = "txtMaxTries"
        Me.txtMaxTries.Size = New System.Drawing.Size(101, 26)
        Me.txtMaxTries.TabIndex = 47
        '
        'lblMaxTries
        '
        Me.lblMaxTries.AutoSize = True
        Me.lblMaxTries.Location = New System.Drawing.Point(232, 204)
        Me.lblMaxTries.Name = "lblMaxTries"
        Me.lblMaxTries.Size = New System.Drawing.Size(80, 20)
        Me.lblMaxTries.TabIndex = 46
        Me.lblMaxTries.Text = "Max Tries:"
        Me.lblMaxTries.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSerPort
        '
        Me.lblSerPort.Location = New System.Drawing.Point(65, 14)
        Me.lblSerPort.Name = "lblSerPort"
        Me.lblSerPort.Size = New System.Drawing.Size(244, 26)
        Me.lblSerPort.TabIndex = 45
        Me.lblSerPort.Text = "Serial Communications Port:"
        Me.lblSerPort.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cbbCOMPorts
        '
        Me.cbbCOMPorts.FormattingEnabled = True
        Me.cbbCOMPorts.Location = New System.Drawing.Point(316, 10)
        Me.cbbCOMPorts.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cbbCOMPorts.Name = "cbbCOMPorts"
        Me.cbbCOMPorts.Size = New System.Drawing.Size(114, 28)
        Me.cbbCOMPorts.TabIndex = 44
        '
        'cbDiscoverOnStartUp
        '
        Me.cbDiscoverOnStartUp.AutoSize = True
        Me.cbDiscoverOnStartUp.Location = New System.Drawing.Point(110, 61)
        Me.cbDiscoverOnStartUp.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cbDiscoverOnStartUp.Name = "cbDiscoverOnStartUp"
        Me.cbDiscoverOnStartUp.Size = New System.Drawing.Size(318, 24)
        Me.cbDiscoverOnStartUp.TabIndex = 64
        Me.cbDiscoverOnStartUp.Text = "Search for Sensors when Program Starts"
        Me.cbDiscoverOnStartUp.UseVisualStyleBackColor = True
        '
        'cbDisableDeepSleep
        '
        Me.cbDisableDeepSleep.AutoSize = True
        Me.cbDisableDeepSleep.Location = New System.Drawing.Point(110, 95)
        Me.cbDisableDeepSleep.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cbDisableDeepSleep.Name = "cbDisableDeepSleep"
        Me.cbDisableDeepSleep.Size = New System.Drawing.Size(406, 24)
        Me.cbDisableDeepSleep.TabIndex = 65
        Me.cbDisableDeepSleep.Text = "Disable Deep Sleep when a Sensor is Found (set = 0)"
        Me.cbDisableDeepSleep.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(73, 306)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(130, 39)
        Me.btnOK.TabIndex = 66
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnApply
        '
        Me.btnApply.Location = New System.Drawing.Point(223, 306)
        Me.btnApply.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(130, 39)
        Me.btnApply.TabIndex = 67
        Me.btnApply.Text = "&Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(372, 306)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(130, 39)
        Me.btnCancel.TabIndex = 68
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblCommTimerUnits
        '
        Me.lblCommTimerUnits.Location = New System.Drawing.Point(432, 238)
        Me.lblCommTimerUnits.Name = "lblCommTimerUnits"
        Me.lblCommTimerUnits.Size = New System.Drawing.Size(61, 30)
        Me.lblCommTimerUnits.TabIndex = 72
        Me.lblCommTimerUnits.Text = "mSec"
        '
        'txtCommTimer
        '
        Me.txtCommTimer.Location = New System.Drawing.Point(321, 235)
        Me.txtCommTimer.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtCommTimer.Name = "txtCommTimer"
        Me.txtCommTimer.Size = New System.Drawing.Size(101, 26)
        Me.txtCommTimer.TabIndex = 71
        '
        'lblCommTimer
        '
        Me.lblCommTimer.Location = New System.Drawing.Point(6, 239)
        Me.lblCommTimer.Name = "lblCommTimer"
        Me.lblCommTimer.Size = New System.Drawing.Size(308, 21)
        Me.lblCommTimer.TabIndex = 70
        Me.lblCommTimer.Text = "Minimum Time Between Messages:"
        Me.lblCommTimer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblWaitAfterDeepSleepDisableUnits
        '
        Me.lblWaitAfterDeepSleepDisableUnits.Location = New System.Drawing.Point(431, 268)
        Me.lblWaitAfterDeepSleepDisableUnits.Name = "lblWaitAfterDeepSleepDisableUnits"
        Me.lblWaitAfterDeepSleepDisableUnits.Size = New System.Drawing.Size(61, 30)
        Me.lblWaitAfterDeepSleepDisableUnits.TabIndex = 75
        Me.lblWaitAfterDeepSleepDisableUnits.Text = "mSec"
        '
        'txtWaitAfterDeepSleepDisable
        '
        Me.txtWaitAfterDeepSleepDisable.Location = New System.Drawing.Point(320, 265)
        Me.txtWaitAfterDeepSleepDisable.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtWaitAfterDeepSleepDisable.Name = "txtWaitAfterDeepSleepDisable"
        Me.txtWaitAfterDeepSleepDisable.Size = New System.Drawing.Size(101, 26)
        Me.txtWaitAfterDeepSleepDisable.TabIndex = 74
        '
        'lblWaitAfterDeepSleepDisable
        '
        Me.lblWaitAfterDeepSleepDisable.Location = New System.Drawing.Point(71, 265)
        Me.lblWaitAfterDeepSleepDisable.Name = "lblWaitAfterDeepSleepDisable"
        Me.lblWaitAfterDeepSleepDisable.Size = New System.Drawing.Size(238, 26)
        Me.lblWaitAfterDeepSleepDisable.TabIndex = 73
        Me.lblWaitAfterDeepSleepDisable.Text = "Wait After Disable Deep Sleep:"
        Me.lblWaitAfterDeepSleepDisable.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmProgramSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(567, 391)
        Me.Controls.Add(Me.lblWaitAfterDeepSleepDisableUnits)
        Me.Controls.Add(Me.txtWaitAfterDeepSleepDisable)
        Me.Controls.Add(Me.lblWaitAfterDeepSleepDisable)
        Me.Controls.Add(Me.lblCommTimerUnits)
        Me.Controls.Add(Me.txtCommTimer)
        Me.Controls.Add(Me.cbDisableDeepSleep)
        Me.Controls.Add(Me.lblCommTimer)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.cbDiscoverOnStartUp)
        Me.Controls.Add(Me.lblTimeoutUnits)
        Me.Controls.Add(Me.lblDiscovery1TOunits)
        Me.Controls.Add(Me.txtDiscovery1TO)
        Me.Controls.Add(Me.lblDiscovery1TO)
        Me.Controls.Add(Me.txtTimeout)
        Me.Controls.Add(Me.lblTimeout)
        Me.Controls.Add(Me.txtMaxTries)
        Me.Controls.Add(Me.lblMaxTries)
        Me.Controls.Add(Me.lblSerPort)
        Me.Controls.Add(Me.cbbCOMPorts)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmProgramSettings"
        Me.Text = "Program Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTimeoutUnits As System.Windows.Forms.Label
    Friend WithEvents lblDiscovery1TOunits As System.Windows.Forms.Label
    Friend WithEvents txtDiscovery1TO As TextBox
    Friend WithEvents lblDiscovery1TO As Label
    Friend WithEvents txtTimeout As TextBox
    Friend WithEvents lblTimeout As Label
    Friend WithEvents txtMaxTries As TextBox
    Friend WithEvents lblMaxTries As Label
    Friend WithEvents lblSerPort As Label
    Friend WithEvents cbbCOMPorts As ComboBox
    Friend WithEvents cbDiscoverOnStartUp As CheckBox
    Friend WithEvents cbDisableDeepSleep As CheckBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnApply As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents lblCommTimerUnits As Label
    Friend WithEvents txtCommTimer As TextBox
    Friend WithEvents lblCommTimer As Label
    Friend WithEvents lblWaitAfterDeepSleepDisableUnits As Label
    Friend WithEvents txtWaitAfterDeepSleepDisable As TextBox
    Friend WithEvents lblWaitAfterDeepSleepDisable As Label
End Class
