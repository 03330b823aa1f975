' Holds the designer-managed part of the M3 sensor settings form: WinForms control fields declared
' WithEvents, the Dispose override for the designer's component container, and private form state
' such as the sensor object, Boolean flags and three public threshold control groups.
Option Explicit On
Option Strict On

Imports System.IO.Ports


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmM3SensorSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the component container throws,
        ' so the form's own resources are still released.
        Try
            ' The container is disposed only when disposing is True, that is, through an explicit
            ' Dispose call rather than finalization; the Nothing check covers a container that was
            ' never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods in this class bind to these controls' events with Handles clauses,
    ''' and assigning a new control to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents txtThresh4TimeSp As System.Windows.Forms.TextBox
    Friend WithEvents lblThresh2TimeSpUnits As System.Windows.Forms.Label
    Friend WithEvents lblThresh4SpUnits As System.Windows.Forms.Label
    Friend WithEvents lblThresh3TimeSpUnits As System.Windows.Forms.Label
    Friend WithEvents lblExtendedBlanking2Units As System.Windows.Forms.Label
    Friend WithEvents txtExtendedBlanking2 As System.Windows.Forms.TextBox
    Friend WithEvents lblExtendedBlanking2 As System.Windows.Forms.Label
    Friend WithEvents lblExtendedBlanking1Units As System.Windows.Forms.Label
    Friend WithEvents txtExtendedBlanking1 As System.Windows.Forms.TextBox
    Friend WithEvents lblExtendedBlanking1 As System.Windows.Forms.Label
    Friend WithEvents rbMpThreshFromEE As System.Windows.Forms.RadioButton
    Friend WithEvents rbMpThreshStandard As System.Windows.Forms.RadioButton
    Friend WithEvents rbSpThreshFromEE As System.Windows.Forms.RadioButton
    Friend WithEvents rbSpThreshStandard As System.Windows.Forms.RadioButton
    Friend WithEvents lblRbSpThreshStandard As System.Windows.Forms.Label
    Friend WithEvents lblRbSpThreshFromEE As System.Windows.Forms.Label
    Friend WithEvents lblRbMpThreshStandard As System.Windows.Forms.Label
    Friend WithEvents lblRbMpThreshFromEE As System.Windows.Forms.Label

    Private Sensor As M3Sensor  'Keeps track of all the settings for the M3 Sensor
    Private DoNotProcessRadioButtons As Boolean
    Private frmM3SensorSettingsFirstShown As Boolean
    Private TemperatureA2DForThresholds As Integer 'Temperature of Sensor when Thresholds are read
    Private ProcessExtendedBlanking1ChangeEvent As Boolean

    ''' <summary>
    ''' Shared, so a single value is seen by every instance of this form.
    ''' </summary>
    Public Shared ClearDeepSleepTimerOnDiscover As Boolean

    Private ValidSettings As Boolean
    Private Response As Integer 'used to pop up a MessageBox
    Private SupressCboSensitivityEvent As Boolean
    Private SupressThresholdChangeEvent As Boolean

    Private OriginalThresholds As M3Sensor.ThresholdStructure

    ''' <summary>
    ''' Public, so code outside the form can reach the long, mid and short ping control groups
    ''' directly.
    ''' </summary>
    Public LongPingThresholdControls As ThresholdSwitchTimesControls
    Public MidPingThresholdControls As ThresholdSwitchTimesControls
    Public ShortPingThresholdControls As ThresholdSwitchTimesControls

End Class
