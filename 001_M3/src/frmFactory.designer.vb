<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFactory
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
        Me.lstMacs = New System.Windows.Forms.ListBox()
        Me.txtManualBytesOut = New System.Windows.Forms.TextBox()
        Me.btnSendCommand = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtOffset = New System.Windows.Forms.TextBox()
        Me.lstBytesSent = New System.Windows.Forms.ListBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.btnStopWaiting = New System.Windows.Forms.Button()
        Me.lblMAC1 = New System.Windows.Forms.Label()
        Me.lstBytesBack = New System.Windows.Forms.ListBox()
        Me.txtResponseTime = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbUseThisMac = New System.Windows.Forms.CheckBox()
        Me.txtManualMac = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lstMacs
        '
        Me.lstMacs.FormattingEnabled = True
        Me.lstMacs.ItemHeight = 16
        Me.lstMacs.Location = New System.Drawing.Point(42, 63)
        Me.lstMacs.Name = "lstMacs"
        Me.lstMacs.Size = New System.Drawing.Size(209, 356)
        Me.lstMacs.TabIndex = 0
        '
        'txtManualBytesOut
        '
        Me.txtManualBytesOut.Location = New System.Drawing.Point(42, 451)
        Me.txtManualBytesOut.Name = "txtManualBytesOut"
        Me.txtManualBytesOut.Size = New System.Drawing.Size(317, 22)
        Me.txtManualBytesOut.TabIndex = 1
        Me.txtManualBytesOut.Text = "1 251 10 25 4 0 2 0 0"
        '
        'btnSendCommand
        '
        Me.btnSendCommand.Location = New System.Drawing.Point(64, 500)
        Me.btnSendCommand.Name = "btnSendCommand"
        Me.btnSendCommand.Size = New System.Drawing.Size(254, 40)
        Me.btnSendCommand.TabIndex = 2
        Me.btnSendCommand.Text = "&Send Command"
        Me.btnSendCommand.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(42, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 17)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Highlight a MAC:"
        '
        'txtOffset
        '
        Me.txtOffset.Location = New System.Drawing.Point(490, 307)
        Me.txtOffset.Name = "txtOffset"
        Me.txtOffset.Size = New System.Drawing.Size(52, 22)
        Me.txtOffset.TabIndex = 39
        '
        'lstBytesSent
        '
        Me.lstBytesSent.FormattingEnabled = True
        Me.lstBytesSent.ItemHeight = 16
        Me.lstBytesSent.Location = New System.Drawing.Point(277, 29)
        Me.lstBytesSent.Name = "lstBytesSent"
        Me.lstBytesSent.Size = New System.Drawing.Size(85, 372)
        Me.lstBytesSent.TabIndex = 38
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(277, 3)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(74, 23)
        Me.Label13.TabIndex = 37
        Me.Label13.Text = "Sent"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(379, 3)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(90, 23)
        Me.Label12.TabIndex = 36
        Me.Label12.Text = "Received"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnStopWaiting
        '
        Me.btnStopWaiting.Location = New System.Drawing.Point(382, 425)
        Me.btnStopWaiting.Name = "btnStopWaiting"
        Me.btnStopWaiting.Size = New System.Drawing.Size(160, 35)
        Me.btnStopWaiting.TabIndex = 35
        Me.btnStopWaiting.Text = "&Stop Waiting"
        Me.btnStopWaiting.UseVisualStyleBackColor = True
        Me.btnStopWaiting.Visible = False
        '
        'lblMAC1
        '
        Me.lblMAC1.Location = New System.Drawing.Point(473, 281)
        Me.lblMAC1.Name = "lblMAC1"
        Me.lblMAC1.Size = New System.Drawing.Size(89, 23)
        Me.lblMAC1.TabIndex = 34
        Me.lblMAC1.Text = "index offset"
        Me.lblMAC1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lstBytesBack
        '
        Me.lstBytesBack.FormattingEnabled = True
        Me.lstBytesBack.ItemHeight = 16
        Me.lstBytesBack.Location = New System.Drawing.Point(382, 31)
        Me.lstBytesBack.Name = "lstBytesBack"
        Me.lstBytesBack.Size = New System.Drawing.Size(85, 388)
        Me.lstBytesBack.TabIndex = 33
        '
        'txtResponseTime
        '
        Me.txtResponseTime.Location = New System.Drawing.Point(340, 568)
        Me.txtResponseTime.Name = "txtResponseTime"
        Me.txtResponseTime.Size = New System.Drawing.Size(90, 22)
        Me.txtResponseTime.TabIndex = 41
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(43, 568)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(291, 17)
        Me.Label14.TabIndex = 40
        Me.Label14.Text = "mSec from last byte sent to 1st byte received"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(43, 475)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(318, 17)
        Me.Label2.TabIndex = 42
        Me.Label2.Text = "1 251 10 25 4 0 2 0 0 to disable deep sleep timer"
        '
        'cbUseThisMac
        '
        Me.cbUseThisMac.AutoSize = True
        Me.cbUseThisMac.Location = New System.Drawing.Point(508, 42)
        Me.cbUseThisMac.Name = "cbUseThisMac"
        Me.cbUseThisMac.Size = New System.Drawing.Size(319, 21)
        Me.cbUseThisMac.TabIndex = 43
        Me.cbUseThisMac.Text = "Use This MAC (e.g. 00:13:A2:00:40:4B:AE:E6)"
        Me.cbUseThisMac.UseVisualStyleBackColor = True
        '
        'txtManualMac
        '
        Me.txtManualMac.Location = New System.Drawing.Point(508, 69)
        Me.txtManualMac.Name = "txtManualMac"
        Me.txtManualMac.Size = New System.Drawing.Size(213, 22)
        Me.txtManualMac.TabIndex = 44
        Me.txtManualMac.Text = " 00:13:A2:00:40:4B:AE:E6"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Red
        Me.Label3.Location = New System.Drawing.Point(519, 145)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(530, 118)
        Me.Label3.TabIndex = 45
        Me.Label3.Text = "SEE frmM3Sensor Factory Tab instead"
        '
        'frmFactory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1103, 656)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtManualMac)
        Me.Controls.Add(Me.cbUseThisMac)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtResponseTime)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.txtOffset)
        Me.Controls.Add(Me.lstBytesSent)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.btnStopWaiting)
        Me.Controls.Add(Me.lblMAC1)
        Me.Controls.Add(Me.lstBytesBack)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnSendCommand)
        Me.Controls.Add(Me.txtManualBytesOut)
        Me.Controls.Add(Me.lstMacs)
        Me.Name = "frmFactory"
        Me.Text = "Factory Form "
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstMacs As System.Windows.Forms.ListBox
    Friend WithEvents txtManualBytesOut As System.Windows.Forms.TextBox
    Friend WithEvents btnSendCommand As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtOffset As System.Windows.Forms.TextBox
    Friend WithEvents lstBytesSent As System.Windows.Forms.ListBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents btnStopWaiting As System.Windows.Forms.Button
    Friend WithEvents lblMAC1 As System.Windows.Forms.Label
    Friend WithEvents lstBytesBack As System.Windows.Forms.ListBox
    Friend WithEvents txtResponseTime As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbUseThisMac As System.Windows.Forms.CheckBox
    Friend WithEvents txtManualMac As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label

End Class
