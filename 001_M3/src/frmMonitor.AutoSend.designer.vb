<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMonitorAutoSend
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
        Me.lblBR = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblDateTime = New System.Windows.Forms.Label
        Me.btnEditDateAndTime = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.rbTimedDisableDST = New System.Windows.Forms.RadioButton
        Me.rbDoNotDisableDST = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.gbDataFilter = New System.Windows.Forms.GroupBox
        Me.rbSaveAll = New System.Windows.Forms.RadioButton
        Me.rbSaveRecent = New System.Windows.Forms.RadioButton
        Me.lblAutoSendFilePath = New System.Windows.Forms.Label
        Me.btnEditFilePath = New System.Windows.Forms.Button
        Me.lblUsedFilePath = New System.Windows.Forms.Label
        Me.lblUFP = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.rbOverwriteFile = New System.Windows.Forms.RadioButton
        Me.rbAppendNumber = New System.Windows.Forms.RadioButton
        Me.cbSaveData = New System.Windows.Forms.CheckBox
        Me.tmrAutoSendStartUp = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.gbDataFilter.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblBR
        '
        Me.lblBR.Location = New System.Drawing.Point(12, 10)
        Me.lblBR.Name = "lblBR"
        Me.lblBR.Size = New System.Drawing.Size(127, 19)
        Me.lblBR.TabIndex = 8
        Me.lblBR.Text = "Bytes Received:"
        Me.lblBR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(218, 539)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(226, 31)
        Me.btnClose.TabIndex = 10
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(33, 139)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(119, 29)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Base File Path:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblDateTime)
        Me.GroupBox1.Controls.Add(Me.btnEditDateAndTime)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.rbTimedDisableDST)
        Me.GroupBox1.Controls.Add(Me.rbDoNotDisableDST)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 359)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(637, 165)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Deep Sleep Control"
        '
        'lblDateTime
        '
        Me.lblDateTime.Location = New System.Drawing.Point(436, 62)
        Me.lblDateTime.Name = "lblDateTime"
        Me.lblDateTime.Size = New System.Drawing.Size(164, 19)
        Me.lblDateTime.TabIndex = 9
        '
        'btnEditDateAndTime
        '
        Me.btnEditDateAndTime.Location = New System.Drawing.Point(439, 90)
        Me.btnEditDateAndTime.Name = "btnEditDateAndTime"
        Me.btnEditDateAndTime.Size = New System.Drawing.Size(162, 33)
        Me.btnEditDateAndTime.TabIndex = 8
        Me.btnEditDateAndTime.Text = "&Edit Date and Time"
        Me.btnEditDateAndTime.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(9, 133)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(524, 21)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Note: This Deep Sleep Control is only in effect while this window is active."
        '
        'rbTimedDisableDST
        '
        Me.rbTimedDisableDST.AutoSize = True
        Me.rbTimedDisableDST.Location = New System.Drawing.Point(12, 60)
        Me.rbTimedDisableDST.Name = "rbTimedDisableDST"
        Me.rbTimedDisableDST.Size = New System.Drawing.Size(417, 21)
        Me.rbTimedDisableDST.TabIndex = 2
        Me.rbTimedDisableDST.TabStop = True
        Me.rbTimedDisableDST.Text = "Disable Deep Sleep When Sensors Awake the First Time After"
        Me.rbTimedDisableDST.UseVisualStyleBackColor = True
        '
        'rbDoNotDisableDST
        '
        Me.rbDoNotDisableDST.AutoSize = True
        Me.rbDoNotDisableDST.Location = New System.Drawing.Point(12, 33)
        Me.rbDoNotDisableDST.Name = "rbDoNotDisableDST"
        Me.rbDoNotDisableDST.Size = New System.Drawing.Size(330, 21)
        Me.rbDoNotDisableDST.TabIndex = 0
        Me.rbDoNotDisableDST.TabStop = True
        Me.rbDoNotDisableDST.Text = "Don't Disable Deep Sleep When Sensors Awake"
        Me.rbDoNotDisableDST.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.gbDataFilter)
        Me.GroupBox2.Controls.Add(Me.lblAutoSendFilePath)
        Me.GroupBox2.Controls.Add(Me.btnEditFilePath)
        Me.GroupBox2.Controls.Add(Me.lblUsedFilePath)
        Me.GroupBox2.Controls.Add(Me.lblUFP)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.rbOverwriteFile)
        Me.GroupBox2.Controls.Add(Me.rbAppendNumber)
        Me.GroupBox2.Controls.Add(Me.cbSaveData)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(15, 57)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(637, 296)
        Me.GroupBox2.TabIndex = 15
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Data Storage"
        '
        'gbDataFilter
        '
        Me.gbDataFilter.Controls.Add(Me.rbSaveAll)
        Me.gbDataFilter.Controls.Add(Me.rbSaveRecent)
        Me.gbDataFilter.Location = New System.Drawing.Point(53, 54)
        Me.gbDataFilter.Name = "gbDataFilter"
        Me.gbDataFilter.Size = New System.Drawing.Size(389, 82)
        Me.gbDataFilter.TabIndex = 24
        Me.gbDataFilter.TabStop = False
        Me.gbDataFilter.Text = "Data Filter"
        '
        'rbSaveAll
        '
        Me.rbSaveAll.AutoSize = True
        Me.rbSaveAll.Location = New System.Drawing.Point(39, 49)
        Me.rbSaveAll.Name = "rbSaveAll"
        Me.rbSaveAll.Size = New System.Drawing.Size(111, 21)
        Me.rbSaveAll.TabIndex = 1
        Me.rbSaveAll.TabStop = True
        Me.rbSaveAll.Text = "Save All Data"
        Me.rbSaveAll.UseVisualStyleBackColor = True
        '
        'rbSaveRecent
        '
        Me.rbSaveRecent.AutoSize = True
        Me.rbSaveRecent.Location = New System.Drawing.Point(39, 22)
        Me.rbSaveRecent.Name = "rbSaveRecent"
        Me.rbSaveRecent.Size = New System.Drawing.Size(224, 21)
        Me.rbSaveRecent.TabIndex = 0
        Me.rbSaveRecent.TabStop = True
        Me.rbSaveRecent.Text = "Save Most Recent Record Only"
        Me.rbSaveRecent.UseVisualStyleBackColor = True
        '
        'lblAutoSendFilePath
        '
        Me.lblAutoSendFilePath.AutoSize = True
        Me.lblAutoSendFilePath.Location = New System.Drawing.Point(165, 145)
        Me.lblAutoSendFilePath.Name = "lblAutoSendFilePath"
        Me.lblAutoSendFilePath.Size = New System.Drawing.Size(135, 17)
        Me.lblAutoSendFilePath.TabIndex = 23
        Me.lblAutoSendFilePath.Text = "lblAutoSendFilePath"
        Me.lblAutoSendFilePath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnEditFilePath
        '
        Me.btnEditFilePath.Location = New System.Drawing.Point(467, 27)
        Me.btnEditFilePath.Name = "btnEditFilePath"
        Me.btnEditFilePath.Size = New System.Drawing.Size(162, 33)
        Me.btnEditFilePath.TabIndex = 22
        Me.btnEditFilePath.Text = "&Edit File Path"
        Me.btnEditFilePath.UseVisualStyleBackColor = True
        '
        'lblUsedFilePath
        '
        Me.lblUsedFilePath.AutoSize = True
        Me.lblUsedFilePath.Location = New System.Drawing.Point(261, 170)
        Me.lblUsedFilePath.Name = "lblUsedFilePath"
        Me.lblUsedFilePath.Size = New System.Drawing.Size(106, 17)
        Me.lblUsedFilePath.TabIndex = 20
        Me.lblUsedFilePath.Text = "lblUsedFilePath"
        Me.lblUsedFilePath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblUFP
        '
        Me.lblUFP.Location = New System.Drawing.Point(33, 164)
        Me.lblUFP.Name = "lblUFP"
        Me.lblUFP.Size = New System.Drawing.Size(222, 29)
        Me.lblUFP.TabIndex = 19
        Me.lblUFP.Text = "File Path Used for this Session:"
        Me.lblUFP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(14, 253)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(586, 21)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Note: This Data Storage to a file only occurs while this window is active."
        '
        'rbOverwriteFile
        '
        Me.rbOverwriteFile.AutoSize = True
        Me.rbOverwriteFile.Location = New System.Drawing.Point(92, 223)
        Me.rbOverwriteFile.Name = "rbOverwriteFile"
        Me.rbOverwriteFile.Size = New System.Drawing.Size(178, 21)
        Me.rbOverwriteFile.TabIndex = 15
        Me.rbOverwriteFile.TabStop = True
        Me.rbOverwriteFile.Text = "Overwtrite Specified File"
        Me.rbOverwriteFile.UseVisualStyleBackColor = True
        '
        'rbAppendNumber
        '
        Me.rbAppendNumber.AutoSize = True
        Me.rbAppendNumber.Location = New System.Drawing.Point(92, 196)
        Me.rbAppendNumber.Name = "rbAppendNumber"
        Me.rbAppendNumber.Size = New System.Drawing.Size(373, 21)
        Me.rbAppendNumber.TabIndex = 14
        Me.rbAppendNumber.TabStop = True
        Me.rbAppendNumber.Text = "Append Sequential Number to Specified Base File Path"
        Me.rbAppendNumber.UseVisualStyleBackColor = True
        '
        'cbSaveData
        '
        Me.cbSaveData.AutoSize = True
        Me.cbSaveData.Location = New System.Drawing.Point(17, 27)
        Me.cbSaveData.Name = "cbSaveData"
        Me.cbSaveData.Size = New System.Drawing.Size(305, 21)
        Me.cbSaveData.TabIndex = 13
        Me.cbSaveData.Text = "Enable Data Receiver and Save Data to File"
        Me.cbSaveData.UseVisualStyleBackColor = True
        '
        'tmrAutoSendStartUp
        '
        Me.tmrAutoSendStartUp.Interval = 10
        '
        'frmMonitorAutoSend
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(656, 578)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblBR)
        Me.Name = "frmMonitorAutoSend"
        Me.Text = "M3 Auto-Send Monitor"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.gbDataFilter.ResumeLayout(False)
        Me.gbDataFilter.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblBR As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbTimedDisableDST As System.Windows.Forms.RadioButton
    Friend WithEvents rbDoNotDisableDST As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblDateTime As System.Windows.Forms.Label
    Friend WithEvents btnEditDateAndTime As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbOverwriteFile As System.Windows.Forms.RadioButton
    Friend WithEvents rbAppendNumber As System.Windows.Forms.RadioButton
    Friend WithEvents cbSaveData As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblUsedFilePath As System.Windows.Forms.Label
    Friend WithEvents lblUFP As System.Windows.Forms.Label
    Friend WithEvents btnEditFilePath As System.Windows.Forms.Button
    Friend WithEvents lblAutoSendFilePath As System.Windows.Forms.Label
    Friend WithEvents gbDataFilter As System.Windows.Forms.GroupBox
    Friend WithEvents rbSaveAll As System.Windows.Forms.RadioButton
    Friend WithEvents rbSaveRecent As System.Windows.Forms.RadioButton
    Friend WithEvents tmrAutoSendStartUp As System.Windows.Forms.Timer
End Class
