' Keeps the sensor form's on-screen state in step with the sensor. It enables or disables the
' command buttons together, sizes the tab control to the window, and shows the save-to-file menu
' item only when firmware exists. It also trims tabs and buttons for offline or firmware-less
' sensors. When the user closes the form, it is hidden rather than destroyed. Its window state,
' size, position, selected tab, MAC and file path are written to application settings under the
' sensor's MAC string, replacing any earlier record.
Partial Public Class frmM3Sensor
    Inherits System.Windows.Forms.Form

    Public WithEvents btnWaveformToFile As System.Windows.Forms.Button
    Public WithEvents cboWaveformCycles As System.Windows.Forms.ComboBox
    Public WithEvents cboGain As System.Windows.Forms.ComboBox
    Public WithEvents lblTemperatureWF As System.Windows.Forms.Label

    ''' <summary>
    ''' Toggles every command button in one call, such as while a sensor operation runs. The abort
    ''' buttons are included, so passing False also disables them.
    ''' </summary>
    Private Sub AllButtonsEnabled(ByVal State As Boolean)
        btnEditSettings.Enabled = State
        btnRefreshSettings.Enabled = State

        btnDataPicker.Enabled = State
        btnGetHistory.Enabled = State
        btnClearHistory.Enabled = State
        btnAcquireDataStore.Enabled = State
        btnAcquireDataDontStore.Enabled = State
        btnResetEventCounter.Enabled = State
        btnClearTable.Enabled = State

        btnRefreshChart.Enabled = State

        btnAbort1.Enabled = State
        btnProgramFirmware.Enabled = State
        btnAbort.Enabled = State
    End Sub

    ''' <summary>
    ''' The text comes from the current Err object, so it is only meaningful when called inside an
    ''' error handler. ExtraMessage, when given, appears on its own line above the error
    ''' description.
    ''' </summary>
    Public Shared Sub GenericErrorMessage(Optional ByVal ExtraMessage As String = "")
        Dim Message As String = ""
        If ExtraMessage <> "" Then Message = ExtraMessage + vbCrLf
        Message += Err.Description
        MsgBox(Message, , "Exception Encountered")
    End Sub

    Private Sub TabSizePosition()
        ' Gives the tab control 98% of the form's width and height with a 1% margin. For example,
        ' a 1000-pixel-wide form gives a width of 980 and a Left of 10.
        TabControl1.Width = CInt(0.98 * Me.Width)
        TabControl1.Left = CInt(0.01 * Me.Width)
        TabControl1.Height = CInt(0.98 * Me.Height)
        TabControl1.Top = CInt(0.01 * Me.Height)

    End Sub

    Private Sub frmM3Sensor_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Try
            ' Any exception here, such as Sensor not being set yet, is swallowed and leaves the
            ' menu item unchanged.
            If Sensor.FirmwareExists Then
                SaveSensorToFileToolStripMenuItem.Visible = True
            Else
                SaveSensorToFileToolStripMenuItem.Visible = False
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub frmM3Sensor_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Deselection is raised before the close reason is checked, so it fires even when the
        ' close is cancelled and the form is only hidden.
        EventSource.CauseFormDeselectedEvent(Sensor.MACstring)

        Try
            Dim SensorFormDetails As New SensorFormInfo

            ' Compares the enum's name as text. For a user close the form is hidden and the close
            ' is cancelled, so the instance and its data stay available for reuse.
            If e.CloseReason.ToString = "UserClosing" Then  'This will prevent information from being lost when the form is closed
                Me.Visible = False
                e.Cancel = True

                Try
                    If Sensor.OffLine Then
                        Me.MdiParent = Nothing 'this keeps the mdi parent form from being shutdown (raising this form's closing event).
                    End If
                Catch ex As Exception
                End Try
            End If

            'Save Form Location and Data====================================================
            SensorFormDetails.FormName = "frmM3Sensor"
            SensorFormDetails.WindowState = Me.WindowState
            SensorFormDetails.Top = Me.Top
            SensorFormDetails.Left = Me.Left
            SensorFormDetails.Height = Me.Height
            SensorFormDetails.Width = Me.Width
            SensorFormDetails.MAC = Sensor.MACstring
            SensorFormDetails.FilePath = Sensor.FilePath
            SensorFormDetails.SelectedTab = TabControl1.SelectedTab

            Try
                ' Removing the earlier record first lets the Add below store a fresh one under the
                ' same MAC key. A failure here, for example when there is no earlier record, is
                ' caught so the save still goes ahead.
                My.Settings.frmM3SensorStates.Remove(Sensor.MACstring)
            Catch ex As Exception
                Dim ErrMsg As String
                ErrMsg = Err.Description
                Application.DoEvents()
            End Try

            ' Any exception in this block is silently ignored, so a settings problem never stops
            ' the form from closing.
            My.Settings.frmM3SensorStates.Add(SensorFormDetails, Sensor.MACstring)
            My.Settings.Save()
        Catch ex As Exception
        End Try

    End Sub

    Public Sub AdjustFormForOfflineUnit(ByVal Programming As Integer, ByVal Settings As Integer,
                                        ByVal Data As Integer, ByVal Waveform As Integer, ByVal Factory As Integer)
        ' Resume Next keeps each step independent, so a tab that is already removed or a missing
        ' control does not stop the later adjustments.
        On Error Resume Next
        'Identifies which tabs to show or hide based on offline file
        '   0 = not to be shown
        '   1 = don't change from default
        '   2 = tabpage should be shown and have it set as the default (active) tab.
        '   Setting more than one tabpage as active indicates an error

        Select Case Programming
            ' Code 1 leaves the tab as it is. Selections run in order, so if several tabs are
            ' given code 2, the last one processed becomes the active tab.
            Case 0 : TabControl1.TabPages.Remove(tabProgramming)
            Case 1
            Case 2 : TabControl1.SelectedTab = tabProgramming
        End Select

        Select Case Settings
            Case 0 : TabControl1.TabPages.Remove(tabSettings)
            Case 1
            Case 2 : TabControl1.SelectedTab = tabSettings
        End Select

        Select Case Data
            Case 0 : TabControl1.TabPages.Remove(tabData)
            Case 1
            Case 2 : TabControl1.SelectedTab = tabData
        End Select

        Select Case Waveform
            Case 0 : TabControl1.TabPages.Remove(tabWaveform)
            Case 1
            Case 2 : TabControl1.SelectedTab = tabWaveform
        End Select

        Select Case Factory
            Case 0 'this tabpage should not be displayed, so remove from tabcontrol which removes it from view
                TabControl1.TabPages.Remove(TabFactory)
            ' With code 1 or 2, the factory tab is kept only in a factory build. There, every
            ' control on the page is hidden, and then only the waveform-to-file and EEPROM buttons
            ' are shown again.
            Case 1, 2
                If GeneralData.FactoryVersion Then
                    If Factory = 2 Then TabControl1.SelectedTab = TabFactory

                    Dim TabPage As Control
                    'hide every control on the factory tab page
                    Dim Index As Integer = TabControl1.TabPages.IndexOf(TabFactory)
                    Dim Enumerator As System.Collections.IEnumerator = TabControl1.TabPages(Index).Controls.GetEnumerator
                    While Enumerator.MoveNext
                        TabPage = CType(Enumerator.Current, Control)
                        TabPage.Visible = False
                    End While
                    If TypeOf (Enumerator) Is IDisposable Then TryCast(Enumerator, IDisposable).Dispose()
                    btnWaveformToFile.Visible = True
                    btnShowEEPROM128.Visible = True

                Else  'if not factory version, the factory tab page should not be displayed,
                    'so remove from tabcontrol which removes it from view
                    TabControl1.TabPages.Remove(TabFactory)
                End If

        End Select

        ' Buttons that send commands to a live sensor are hidden for offline units, whatever tab
        ' codes were passed.
        btnRefreshChart.Visible = False   'Needs to be added to offline unit data
        btnGetHistory.Visible = False
        btnClearHistory.Visible = False
        btnAcquireDataStore.Visible = False
        btnAcquireDataDontStore.Visible = False
        btnResetEventCounter.Visible = False
        btnClearTable.Visible = False
        btnEditSettings.Visible = False
        btnRefreshSettings.Visible = False
        SettingsForm.btnClearError.Visible = False        'Needs to be added to offline unit data

    End Sub

    ''' <summary>
    ''' Reduces the form to the programming tab, shows a message naming the sensor's MAC, fills the
    ''' firmware list and preselects cbFWSelectedItem. Any exception from that selection is ignored.
    ''' </summary>
    Private Sub AdjustFormForNoFirmware(Optional ByVal cbFWSelectedItem As String = "")

        Me.Text = "Syrifen M3 Series Sensor"

        ' The programming tab is selected before the other tabs are removed, so it stays the
        ' active tab once they are gone.
        TabControl1.SelectedTab = tabProgramming
        TabControl1.TabPages.Remove(TabFactory)
        TabControl1.TabPages.Remove(tabSettings)
        TabControl1.TabPages.Remove(tabWaveform)
        TabControl1.TabPages.Remove(tabData)

        lblNoFirmware.Text = "This sensor (MAC = " + Sensor.MACstring + ") requires firmware. "
        lblNoFirmware.Visible = True

        PopulateFirmwareComboBox()

        Try
            cbFirmware.SelectedItem = cbFWSelectedItem
        Catch ex As Exception
        End Try

    End Sub

End Class
