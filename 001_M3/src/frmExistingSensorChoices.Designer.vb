<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExistingSensorChoices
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
        Me.chkProgramRadio = New System.Windows.Forms.CheckBox
        Me.chkProgramSensorProgram = New System.Windows.Forms.CheckBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.chkProgramSensorEEPROM = New System.Windows.Forms.CheckBox
        Me.chkProgramSensorID = New System.Windows.Forms.CheckBox
        Me.chkProgramSensorConfiguration = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'chkProgramRadio
        '
        Me.chkProgramRadio.Location = New System.Drawing.Point(98, 42)
        Me.chkProgramRadio.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkProgramRadio.Name = "chkProgramRadio"
        Me.chkProgramRadio.Size = New System.Drawing.Size(195, 28)
        Me.chkProgramRadio.TabIndex = 0
        Me.chkProgramRadio.Text = "Program the Radio"
        Me.chkProgramRadio.UseVisualStyleBackColor = True
        '
        'chkProgramSensorProgram
        '
        Me.chkProgramSensorProgram.Location = New System.Drawing.Point(98, 80)
        Me.chkProgramSensorProgram.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkProgramSensorProgram.Name = "chkProgramSensorProgram"
        Me.chkProgramSensorProgram.Size = New System.Drawing.Size(536, 35)
        Me.chkProgramSensorProgram.TabIndex = 1
        Me.chkProgramSensorProgram.Text = "Program the Sensor's Program Memory"
        Me.chkProgramSensorProgram.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(119, 301)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(151, 38)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(309, 301)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(151, 38)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'chkProgramSensorEEPROM
        '
        Me.chkProgramSensorEEPROM.Location = New System.Drawing.Point(98, 215)
        Me.chkProgramSensorEEPROM.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkProgramSensorEEPROM.Name = "chkProgramSensorEEPROM"
        Me.chkProgramSensorEEPROM.Size = New System.Drawing.Size(536, 63)
        Me.chkProgramSensorEEPROM.TabIndex = 4
        Me.chkProgramSensorEEPROM.Text = "Program the Sensor's EEPROM (OVERWRITES SERIAL NUMBER)..."
        Me.chkProgramSensorEEPROM.UseVisualStyleBackColor = True
        '
        'chkProgramSensorID
        '
        Me.chkProgramSensorID.Location = New System.Drawing.Point(98, 125)
        Me.chkProgramSensorID.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkProgramSensorID.Name = "chkProgramSensorID"
        Me.chkProgramSensorID.Size = New System.Drawing.Size(536, 35)
        Me.chkProgramSensorID.TabIndex = 5
        Me.chkProgramSensorID.Text = "Program the Sensor's ID Memory"
        Me.chkProgramSensorID.UseVisualStyleBackColor = True
        '
        'chkProgramSensorConfiguration
        '
        Me.chkProgramSensorConfiguration.Location = New System.Drawing.Point(98, 170)
        Me.chkProgramSensorConfiguration.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkProgramSensorConfiguration.Name = "chkProgramSensorConfiguration"
        Me.chkProgramSensorConfiguration.Size = New System.Drawing.Size(536, 35)
        Me.chkProgramSensorConfiguration.TabIndex = 6
        Me.chkProgramSensorConfiguration.Text = "Program the Sensor's Configuration Memory"
        Me.chkProgramSensorConfiguration.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(73, 372)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(488, 17)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "If OK is not selected, the program will assume this is NOT a pre-existing unit."
        '
        'frmExistingSensorChoices
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(657, 437)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.chkProgramSensorConfiguration)
        Me.Controls.Add(Me.chkProgramSensorID)
        Me.Controls.Add(Me.chkProgramSensorEEPROM)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.chkProgramSensorProgram)
        Me.Controls.Add(Me.chkProgramRadio)
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Name = "frmExistingSensorChoices"
        Me.Text = "Choices For Pre-Existing Sensors"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkProgramRadio As System.Windows.Forms.CheckBox
    Friend WithEvents chkProgramSensorProgram As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents chkProgramSensorEEPROM As System.Windows.Forms.CheckBox
    Friend WithEvents chkProgramSensorID As System.Windows.Forms.CheckBox
    Friend WithEvents chkProgramSensorConfiguration As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
