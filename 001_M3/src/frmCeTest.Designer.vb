'This form facilitates Syrifen CE testing.
'There is a textbox for entering the path of the text file in which the data collected by the program is to be stored.
'If the file already exists, the operator is warned and asked if the present file should be overwritten.
'If the operator clicks the exit button, the program terminates.
'When the start test button is clicked, a query is sent to the sensor every seven seconds.
'If a valid record is received from the sensor, then a line containing the request time, response time, event number and range
' is written to the data file, the 'records stored' counter is incremented,
' and the label displaying the latest record is filled with the record contents.
'If something happens to prevent a query from returning a record, then a line is written containing
' the request time, response time, cause of failure, and a zero in place of the range.
'Causes of failure listed so far are as follows:
'   NVR - No Valid Response from the sensor
'   CP  - Comm Problem
'   CSE - RC_CANNOT_SLEEP
'   ICR# - Invalid Command in Response (# is the command received)
'   EGR - NOT able to build message From "Get Data Response"
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
 Partial Class frmCeTest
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
        Me.txtFilePath = New System.Windows.Forms.TextBox
        Me.lblDataStoragePath = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblMac = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblRecordsStored = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnExit = New System.Windows.Forms.Button
        Me.tmrCeTest = New System.Windows.Forms.Timer(Me.components)
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblRecord = New System.Windows.Forms.Label
        Me.lstMessages = New System.Windows.Forms.ListBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.btnStartTest = New System.Windows.Forms.Button
        Me.btnSelectCommPort = New System.Windows.Forms.Button
        Me.btnEndTest = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'txtFilePath
        '
        Me.txtFilePath.Location = New System.Drawing.Point(222, 12)
        Me.txtFilePath.Name = "txtFilePath"
        Me.txtFilePath.Size = New System.Drawing.Size(357, 22)
        Me.txtFilePath.TabIndex = 0
        '
        'lblDataStoragePath
        '
        Me.lblDataStoragePath.Location = New System.Drawing.Point(2, 15)
        Me.lblDataStoragePath.Name = "lblDataStoragePath"
        Me.lblDataStoragePath.Size = New System.Drawing.Size(214, 19)
        Me.lblDataStoragePath.TabIndex = 1
        Me.lblDataStoragePath.Text = "Next Data Storage Path:"
        Me.lblDataStoragePath.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(126, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 17)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Sensor MAC:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMac
        '
        Me.lblMac.BackColor = System.Drawing.Color.White
        Me.lblMac.Location = New System.Drawing.Point(219, 47)
        Me.lblMac.Name = "lblMac"
        Me.lblMac.Size = New System.Drawing.Size(231, 17)
        Me.lblMac.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(219, 100)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(302, 26)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Send Time,Receive Time,Event,Range(in.)"
        '
        'lblRecordsStored
        '
        Me.lblRecordsStored.BackColor = System.Drawing.Color.White
        Me.lblRecordsStored.Location = New System.Drawing.Point(219, 158)
        Me.lblRecordsStored.Name = "lblRecordsStored"
        Me.lblRecordsStored.Size = New System.Drawing.Size(151, 17)
        Me.lblRecordsStored.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(105, 158)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(111, 17)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Records Stored:"
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(462, 413)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(119, 37)
        Me.btnExit.TabIndex = 4
        Me.btnExit.Text = "E&xit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'tmrCeTest
        '
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(101, 129)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(115, 17)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Latest Record:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRecord
        '
        Me.lblRecord.BackColor = System.Drawing.Color.White
        Me.lblRecord.Location = New System.Drawing.Point(219, 129)
        Me.lblRecord.Name = "lblRecord"
        Me.lblRecord.Size = New System.Drawing.Size(350, 17)
        Me.lblRecord.TabIndex = 1
        '
        'lstMessages
        '
        Me.lstMessages.FormattingEnabled = True
        Me.lstMessages.ItemHeight = 16
        Me.lstMessages.Location = New System.Drawing.Point(151, 195)
        Me.lstMessages.Name = "lstMessages"
        Me.lstMessages.Size = New System.Drawing.Size(428, 196)
        Me.lstMessages.TabIndex = 5
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(69, 195)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(76, 17)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Messages:"
        '
        'btnStartTest
        '
        Me.btnStartTest.Location = New System.Drawing.Point(185, 413)
        Me.btnStartTest.Name = "btnStartTest"
        Me.btnStartTest.Size = New System.Drawing.Size(119, 37)
        Me.btnStartTest.TabIndex = 4
        Me.btnStartTest.Text = "Start &Test"
        Me.btnStartTest.UseVisualStyleBackColor = True
        '
        'btnSelectCommPort
        '
        Me.btnSelectCommPort.Location = New System.Drawing.Point(12, 413)
        Me.btnSelectCommPort.Name = "btnSelectCommPort"
        Me.btnSelectCommPort.Size = New System.Drawing.Size(143, 37)
        Me.btnSelectCommPort.TabIndex = 4
        Me.btnSelectCommPort.Text = "&Select Comm Port"
        Me.btnSelectCommPort.UseVisualStyleBackColor = True
        '
        'btnEndTest
        '
        Me.btnEndTest.Location = New System.Drawing.Point(321, 413)
        Me.btnEndTest.Name = "btnEndTest"
        Me.btnEndTest.Size = New System.Drawing.Size(119, 37)
        Me.btnEndTest.TabIndex = 4
        Me.btnEndTest.Text = "&End Test"
        Me.btnEndTest.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(30, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 23)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Label1"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Red
        Me.Label6.Location = New System.Drawing.Point(30, 103)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 23)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Label6"
        '
        'frmCeTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(593, 470)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lstMessages)
        Me.Controls.Add(Me.btnSelectCommPort)
        Me.Controls.Add(Me.btnEndTest)
        Me.Controls.Add(Me.btnStartTest)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.lblRecordsStored)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblRecord)
        Me.Controls.Add(Me.lblMac)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblDataStoragePath)
        Me.Controls.Add(Me.txtFilePath)
        Me.Name = "frmCeTest"
        Me.Text = "Syrifen M3 CE Test"
        Me.ResumeLayout(False)
        Me.PerformLayout()

	End Sub
    Friend WithEvents txtFilePath As System.Windows.Forms.TextBox
    Friend WithEvents lblDataStoragePath As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblMac As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblRecordsStored As System.Windows.Forms.Label
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents btnExit As System.Windows.Forms.Button
	Friend WithEvents tmrCeTest As System.Windows.Forms.Timer
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents lblRecord As System.Windows.Forms.Label
    Friend WithEvents lstMessages As System.Windows.Forms.ListBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnStartTest As System.Windows.Forms.Button
    Friend WithEvents btnSelectCommPort As System.Windows.Forms.Button
    Friend WithEvents btnEndTest As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
End Class
