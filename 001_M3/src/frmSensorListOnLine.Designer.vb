<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSensorListOnLine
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
        Me.lvSensorListOnLine = New System.Windows.Forms.ListView
        Me.chSensor = New System.Windows.Forms.ColumnHeader
        Me.chAvailable = New System.Windows.Forms.ColumnHeader
        Me.chMAC = New System.Windows.Forms.ColumnHeader
        Me.chSerialNumber = New System.Windows.Forms.ColumnHeader
        Me.SuspendLayout()
        '
        'lvSensorListOnLine
        '
        Me.lvSensorListOnLine.CheckBoxes = True
        Me.lvSensorListOnLine.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chSensor, Me.chAvailable, Me.chMAC, Me.chSerialNumber})
        Me.lvSensorListOnLine.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvSensorListOnLine.FullRowSelect = True
        Me.lvSensorListOnLine.GridLines = True
        Me.lvSensorListOnLine.HideSelection = False
        Me.lvSensorListOnLine.Location = New System.Drawing.Point(0, 0)
        Me.lvSensorListOnLine.MultiSelect = False
        Me.lvSensorListOnLine.Name = "lvSensorListOnLine"
        Me.lvSensorListOnLine.Size = New System.Drawing.Size(544, 261)
        Me.lvSensorListOnLine.TabIndex = 0
        Me.lvSensorListOnLine.UseCompatibleStateImageBehavior = False
        Me.lvSensorListOnLine.View = System.Windows.Forms.View.Details
        '
        'chSensor
        '
        Me.chSensor.Text = "Sensor"
        Me.chSensor.Width = 170
        '
        'chAvailable
        '
        Me.chAvailable.Text = "Available"
        Me.chAvailable.Width = 70
        '
        'chMAC
        '
        Me.chMAC.Text = "MAC"
        Me.chMAC.Width = 180
        '
        'chSerialNumber
        '
        Me.chSerialNumber.Text = "Serial Number"
        Me.chSerialNumber.Width = 100
        '
        'frmSensorListOnLine
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(544, 261)
        Me.Controls.Add(Me.lvSensorListOnLine)
        Me.Name = "frmSensorListOnLine"
        Me.ShowInTaskbar = False
        Me.Text = "Sensor List (On Line) - check a sensor to show its window"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvSensorListOnLine As System.Windows.Forms.ListView
    Friend WithEvents chSensor As System.Windows.Forms.ColumnHeader
    Friend WithEvents chAvailable As System.Windows.Forms.ColumnHeader
    Friend WithEvents chMAC As System.Windows.Forms.ColumnHeader
    Friend WithEvents chSerialNumber As System.Windows.Forms.ColumnHeader
End Class
