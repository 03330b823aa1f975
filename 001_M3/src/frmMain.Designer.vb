<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecallSensorFromFIleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SensorListOnLineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SensorListOffLineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProgramSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SearchForSensorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SearchAgainForAllSensorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SearchForUnavailableSensorsOnlyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AutoSendMonitorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CascadeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TileHorizontalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TileVerticalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArrangeIconsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemFactory = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrStartUp = New System.Windows.Forms.Timer(Me.components)
        Me.pbDiscovery = New System.Windows.Forms.ProgressBar()
        Me.tmrDiscoveryProgress = New System.Windows.Forms.Timer(Me.components)
        Me.lblSearchingForSensors = New System.Windows.Forms.Label()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExitToolStripMenuItem, Me.ViewToolStripMenuItem, Me.SearchForSensorsToolStripMenuItem, Me.AutoSendMonitorToolStripMenuItem, Me.WindowToolStripMenuItem, Me.AboutToolStripMenuItem, Me.ToolStripMenuItemFactory})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1105, 26)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RecallSensorFromFIleToolStripMenuItem, Me.ExitToolStripMenuItem1})
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(40, 22)
        Me.ExitToolStripMenuItem.Text = "&File"
        '
        'RecallSensorFromFIleToolStripMenuItem
        '
        Me.RecallSensorFromFIleToolStripMenuItem.MergeIndex = 1
        Me.RecallSensorFromFIleToolStripMenuItem.Name = "RecallSensorFromFIleToolStripMenuItem"
        Me.RecallSensorFromFIleToolStripMenuItem.Size = New System.Drawing.Size(222, 22)
        Me.RecallSensorFromFIleToolStripMenuItem.Text = "Recall Sensor from File"
        '
        'ExitToolStripMenuItem1
        '
        Me.ExitToolStripMenuItem1.MergeIndex = 2
        Me.ExitToolStripMenuItem1.Name = "ExitToolStripMenuItem1"
        Me.ExitToolStripMenuItem1.Size = New System.Drawing.Size(222, 22)
        Me.ExitToolStripMenuItem1.Text = "E&xit"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SensorListOnLineToolStripMenuItem, Me.SensorListOffLineToolStripMenuItem, Me.ProgramSettingsToolStripMenuItem})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(49, 22)
        Me.ViewToolStripMenuItem.Text = "&View"
        '
        'SensorListOnLineToolStripMenuItem
        '
        Me.SensorListOnLineToolStripMenuItem.Name = "SensorListOnLineToolStripMenuItem"
        Me.SensorListOnLineToolStripMenuItem.Size = New System.Drawing.Size(206, 22)
        Me.SensorListOnLineToolStripMenuItem.Text = "&Sensor List (on-line)"
        '
        'SensorListOffLineToolStripMenuItem
        '
        Me.SensorListOffLineToolStripMenuItem.Name = "SensorListOffLineToolStripMenuItem"
        Me.SensorListOffLineToolStripMenuItem.Size = New System.Drawing.Size(206, 22)
        Me.SensorListOffLineToolStripMenuItem.Text = "S&ensor List (off-line)"
        '
        'ProgramSettingsToolStripMenuItem
        '
        Me.ProgramSettingsToolStripMenuItem.Name = "ProgramSettingsToolStripMenuItem"
        Me.ProgramSettingsToolStripMenuItem.Size = New System.Drawing.Size(206, 22)
        Me.ProgramSettingsToolStripMenuItem.Text = "&Program Settings"
        '
        'SearchForSensorsToolStripMenuItem
        '
        Me.SearchForSensorsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SearchAgainForAllSensorsToolStripMenuItem, Me.SearchForUnavailableSensorsOnlyToolStripMenuItem})
        Me.SearchForSensorsToolStripMenuItem.Name = "SearchForSensorsToolStripMenuItem"
        Me.SearchForSensorsToolStripMenuItem.Size = New System.Drawing.Size(143, 22)
        Me.SearchForSensorsToolStripMenuItem.Text = "&Search for Sensors"
        '
        'SearchAgainForAllSensorsToolStripMenuItem
        '
        Me.SearchAgainForAllSensorsToolStripMenuItem.Name = "SearchAgainForAllSensorsToolStripMenuItem"
        Me.SearchAgainForAllSensorsToolStripMenuItem.Size = New System.Drawing.Size(310, 22)
        Me.SearchAgainForAllSensorsToolStripMenuItem.Text = "Search for All Sensors"
        '
        'SearchForUnavailableSensorsOnlyToolStripMenuItem
        '
        Me.SearchForUnavailableSensorsOnlyToolStripMenuItem.Name = "SearchForUnavailableSensorsOnlyToolStripMenuItem"
        Me.SearchForUnavailableSensorsOnlyToolStripMenuItem.Size = New System.Drawing.Size(310, 22)
        Me.SearchForUnavailableSensorsOnlyToolStripMenuItem.Text = "Search for Unavailable Sensors Only"
        '
        'AutoSendMonitorToolStripMenuItem
        '
        Me.AutoSendMonitorToolStripMenuItem.Name = "AutoSendMonitorToolStripMenuItem"
        Me.AutoSendMonitorToolStripMenuItem.Size = New System.Drawing.Size(135, 22)
        Me.AutoSendMonitorToolStripMenuItem.Text = "AutoSend &Monitor"
        '
        'WindowToolStripMenuItem
        '
        Me.WindowToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CascadeToolStripMenuItem, Me.TileHorizontalToolStripMenuItem, Me.TileVerticalToolStripMenuItem, Me.ArrangeIconsToolStripMenuItem})
        Me.WindowToolStripMenuItem.Name = "WindowToolStripMenuItem"
        Me.WindowToolStripMenuItem.Size = New System.Drawing.Size(70, 22)
        Me.WindowToolStripMenuItem.Text = "&Window"
        '
        'CascadeToolStripMenuItem
        '
        Me.CascadeToolStripMenuItem.Name = "CascadeToolStripMenuItem"
        Me.CascadeToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.CascadeToolStripMenuItem.Text = "&Cascade"
        '
        'TileHorizontalToolStripMenuItem
        '
        Me.TileHorizontalToolStripMenuItem.Name = "TileHorizontalToolStripMenuItem"
        Me.TileHorizontalToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.TileHorizontalToolStripMenuItem.Text = "Tile &Horizontal"
        '
        'TileVerticalToolStripMenuItem
        '
        Me.TileVerticalToolStripMenuItem.Name = "TileVerticalToolStripMenuItem"
        Me.TileVerticalToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.TileVerticalToolStripMenuItem.Text = "Tile &Vertical"
        '
        'ArrangeIconsToolStripMenuItem
        '
        Me.ArrangeIconsToolStripMenuItem.Name = "ArrangeIconsToolStripMenuItem"
        Me.ArrangeIconsToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.ArrangeIconsToolStripMenuItem.Text = "&Arrange Icons"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(58, 22)
        Me.AboutToolStripMenuItem.Text = "&About"
        '
        'ToolStripMenuItemFactory
        '
        Me.ToolStripMenuItemFactory.Name = "ToolStripMenuItemFactory"
        Me.ToolStripMenuItemFactory.Size = New System.Drawing.Size(25, 22)
        Me.ToolStripMenuItemFactory.Text = " "
        '
        'pbDiscovery
        '
        Me.pbDiscovery.Location = New System.Drawing.Point(299, 210)
        Me.pbDiscovery.Name = "pbDiscovery"
        Me.pbDiscovery.Size = New System.Drawing.Size(468, 33)
        Me.pbDiscovery.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pbDiscovery.TabIndex = 3
        '
        'lblSearchingForSensors
        '
        Me.lblSearchingForSensors.AutoSize = True
        Me.lblSearchingForSensors.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSearchingForSensors.Location = New System.Drawing.Point(438, 181)
        Me.lblSearchingForSensors.Name = "lblSearchingForSensors"
        Me.lblSearchingForSensors.Size = New System.Drawing.Size(206, 25)
        Me.lblSearchingForSensors.TabIndex = 4
        Me.lblSearchingForSensors.Text = "Searching for Sensors"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1105, 547)
        Me.Controls.Add(Me.lblSearchingForSensors)
        Me.Controls.Add(Me.pbDiscovery)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMain"
        Me.Text = "Syrifen Model M3 Wireless Ultrasonic Ranging Sensors"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrStartUp As System.Windows.Forms.Timer
    Friend WithEvents WindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CascadeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TileHorizontalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TileVerticalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ArrangeIconsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SearchForSensorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SensorListOnLineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SensorListOffLineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProgramSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pbDiscovery As System.Windows.Forms.ProgressBar
    Friend WithEvents tmrDiscoveryProgress As System.Windows.Forms.Timer
    Friend WithEvents lblSearchingForSensors As System.Windows.Forms.Label
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutoSendMonitorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SearchAgainForAllSensorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SearchForUnavailableSensorsOnlyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemFactory As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RecallSensorFromFIleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
