<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWhatVersionFW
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
        Me.lblMessageForUser = New System.Windows.Forms.Label()
        Me.rbVerLT24 = New System.Windows.Forms.RadioButton()
        Me.rbVer24to28 = New System.Windows.Forms.RadioButton()
        Me.rbVerGT28 = New System.Windows.Forms.RadioButton()
        Me.rbAbort = New System.Windows.Forms.RadioButton()
        Me.btnContinue = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMessageForUser
        '
        Me.lblMessageForUser.Location = New System.Drawing.Point(48, 30)
        Me.lblMessageForUser.Name = "lblMessageForUser"
        Me.lblMessageForUser.Size = New System.Drawing.Size(395, 70)
        Me.lblMessageForUser.TabIndex = 0
        Me.lblMessageForUser.Text = "Label1"
        '
        'rbVerLT24
        '
        Me.rbVerLT24.AutoSize = True
        Me.rbVerLT24.Location = New System.Drawing.Point(51, 103)
        Me.rbVerLT24.Name = "rbVerLT24"
        Me.rbVerLT24.Size = New System.Drawing.Size(177, 21)
        Me.rbVerLT24.TabIndex = 1
        Me.rbVerLT24.Text = "Firmware Version < 24.x"
        Me.rbVerLT24.UseVisualStyleBackColor = True
        '
        'rbVer24to28
        '
        Me.rbVer24to28.AutoSize = True
        Me.rbVer24to28.Location = New System.Drawing.Point(51, 130)
        Me.rbVer24to28.Name = "rbVer24to28"
        Me.rbVer24to28.Size = New System.Drawing.Size(235, 21)
        Me.rbVer24to28.TabIndex = 1
        Me.rbVer24to28.Text = "24.x <= FIrmware Version <= 28.x"
        Me.rbVer24to28.UseVisualStyleBackColor = True
        '
        'rbVerGT28
        '
        Me.rbVerGT28.AutoSize = True
        Me.rbVerGT28.Location = New System.Drawing.Point(51, 157)
        Me.rbVerGT28.Name = "rbVerGT28"
        Me.rbVerGT28.Size = New System.Drawing.Size(177, 21)
        Me.rbVerGT28.TabIndex = 1
        Me.rbVerGT28.Text = "Firmware Version > 28.x"
        Me.rbVerGT28.UseVisualStyleBackColor = True
        '
        'rbAbort
        '
        Me.rbAbort.AutoSize = True
        Me.rbAbort.Checked = True
        Me.rbAbort.Location = New System.Drawing.Point(51, 184)
        Me.rbAbort.Name = "rbAbort"
        Me.rbAbort.Size = New System.Drawing.Size(148, 21)
        Me.rbAbort.TabIndex = 1
        Me.rbAbort.TabStop = True
        Me.rbAbort.Text = "Abort Programming"
        Me.rbAbort.UseVisualStyleBackColor = True
        '
        'btnContinue
        '
        Me.btnContinue.Location = New System.Drawing.Point(130, 223)
        Me.btnContinue.Name = "btnContinue"
        Me.btnContinue.Size = New System.Drawing.Size(240, 35)
        Me.btnContinue.TabIndex = 2
        Me.btnContinue.Text = "&Continue"
        Me.btnContinue.UseVisualStyleBackColor = True
        '
        'frmWhatVersionFW
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(515, 283)
        Me.Controls.Add(Me.btnContinue)
        Me.Controls.Add(Me.rbAbort)
        Me.Controls.Add(Me.rbVerGT28)
        Me.Controls.Add(Me.rbVer24to28)
        Me.Controls.Add(Me.rbVerLT24)
        Me.Controls.Add(Me.lblMessageForUser)
        Me.Name = "frmWhatVersionFW"
        Me.Text = "Version Inquiry"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMessageForUser As System.Windows.Forms.Label
    Friend WithEvents rbVerLT24 As System.Windows.Forms.RadioButton
    Friend WithEvents rbVer24to28 As System.Windows.Forms.RadioButton
    Friend WithEvents rbVerGT28 As System.Windows.Forms.RadioButton
    Friend WithEvents rbAbort As System.Windows.Forms.RadioButton
    Friend WithEvents btnContinue As System.Windows.Forms.Button
End Class
