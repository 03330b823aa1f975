<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEEPROM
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
        Me.lbEEPROM = New System.Windows.Forms.ListBox
        Me.tmrEEstartup = New System.Windows.Forms.Timer(Me.components)
        Me.pbEEPROM = New System.Windows.Forms.ProgressBar
        Me.SuspendLayout()
        '
        'lbEEPROM
        '
        Me.lbEEPROM.FormattingEnabled = True
        Me.lbEEPROM.ItemHeight = 16
        Me.lbEEPROM.Location = New System.Drawing.Point(37, 44)
        Me.lbEEPROM.Name = "lbEEPROM"
        Me.lbEEPROM.Size = New System.Drawing.Size(300, 692)
        Me.lbEEPROM.TabIndex = 0
        '
        'pbEEPROM
        '
        Me.pbEEPROM.Location = New System.Drawing.Point(37, 13)
        Me.pbEEPROM.Name = "pbEEPROM"
        Me.pbEEPROM.Size = New System.Drawing.Size(298, 19)
        Me.pbEEPROM.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pbEEPROM.TabIndex = 1
        '
        'frmEEPROM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(365, 745)
        Me.Controls.Add(Me.pbEEPROM)
        Me.Controls.Add(Me.lbEEPROM)
        Me.Name = "frmEEPROM"
        Me.Text = "EEPROM"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbEEPROM As System.Windows.Forms.ListBox
    Friend WithEvents tmrEEstartup As System.Windows.Forms.Timer
    Friend WithEvents pbEEPROM As System.Windows.Forms.ProgressBar
End Class
