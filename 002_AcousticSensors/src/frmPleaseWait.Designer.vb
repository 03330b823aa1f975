<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPleaseWait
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
    Friend WithEvents lblBusyMessage As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblBusyMessage = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblBusyMessage
        '
        Me.lblBusyMessage.AutoSize = True
        Me.lblBusyMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBusyMessage.Location = New System.Drawing.Point(53, 70)
        Me.lblBusyMessage.Name = "lblBusyMessage"
        Me.lblBusyMessage.Size = New System.Drawing.Size(646, 32)
        Me.lblBusyMessage.TabIndex = 0
        Me.lblBusyMessage.Text = "Please Wait ... Programming Sensor Setting(s)"
        '
        'frmPleaseWait
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(743, 203)
        Me.Controls.Add(Me.lblBusyMessage)
        Me.Name = "frmPleaseWait"
        Me.Text = "Communications Busy"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
