<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScanPartNumber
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
        Me.lblPartNumber = New System.Windows.Forms.Label
        Me.cbPartNumbers = New System.Windows.Forms.ComboBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblPartNumber
        '
        Me.lblPartNumber.AutoSize = True
        Me.lblPartNumber.Location = New System.Drawing.Point(25, 25)
        Me.lblPartNumber.Name = "lblPartNumber"
        Me.lblPartNumber.Size = New System.Drawing.Size(330, 20)
        Me.lblPartNumber.TabIndex = 0
        Me.lblPartNumber.Text = "Select the part number of the sensors to be tested:"
        '
        'cbPartNumbers
        '
        Me.cbPartNumbers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.cbPartNumbers.FormattingEnabled = True
        Me.cbPartNumbers.Location = New System.Drawing.Point(29, 58)
        Me.cbPartNumbers.MaxDropDownItems = 20
        Me.cbPartNumbers.Name = "cbPartNumbers"
        Me.cbPartNumbers.Size = New System.Drawing.Size(620, 28)
        Me.cbPartNumbers.TabIndex = 1
        '
        'btnOK
        '
        Me.btnOK.Enabled = False
        Me.btnOK.Location = New System.Drawing.Point(264, 110)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(151, 38)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "&Start Test"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'frmScanPartNumber
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(680, 175)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.cbPartNumbers)
        Me.Controls.Add(Me.lblPartNumber)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmScanPartNumber"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Part Number"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblPartNumber As System.Windows.Forms.Label
    Friend WithEvents cbPartNumbers As System.Windows.Forms.ComboBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
