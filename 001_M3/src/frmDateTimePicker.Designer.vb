<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDateTimePicker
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.dtpDstDateTime = New System.Windows.Forms.DateTimePicker
        Me.bnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(25, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(420, 29)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Disable Deep Sleep When Sensors Awake the First Time After:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dtpDstDateTime
        '
        Me.dtpDstDateTime.CustomFormat = "yyyy-MM-dd   HH:mm:ss"
        Me.dtpDstDateTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDstDateTime.Location = New System.Drawing.Point(28, 55)
        Me.dtpDstDateTime.Name = "dtpDstDateTime"
        Me.dtpDstDateTime.ShowUpDown = True
        Me.dtpDstDateTime.Size = New System.Drawing.Size(250, 22)
        Me.dtpDstDateTime.TabIndex = 1
        '
        'bnOK
        '
        Me.bnOK.Location = New System.Drawing.Point(75, 100)
        Me.bnOK.Name = "bnOK"
        Me.bnOK.Size = New System.Drawing.Size(116, 37)
        Me.bnOK.TabIndex = 2
        Me.bnOK.Text = "&OK"
        Me.bnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(267, 100)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(116, 37)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmDateTimePicker
        '
        Me.AcceptButton = Me.bnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(460, 160)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.bnOK)
        Me.Controls.Add(Me.dtpDstDateTime)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDateTimePicker"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Date and Time"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dtpDstDateTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents bnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
