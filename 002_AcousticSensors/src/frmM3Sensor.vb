#Region " Imports "

Imports System
Imports System.Drawing
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports System.Collections.Generic
Imports System.Diagnostics

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmM3Sensor
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base class dispose its window handle even if disposing the
        ' component list throws.
        Try
            ' Components are released only on an explicit Dispose call (disposing True); on the
            ' finalizer path they may already be finalized and must not be touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs on every path, so the form's own handle is always released last, after its
            ' components.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtFrequency As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblFreqRange As System.Windows.Forms.Label
    Friend WithEvents chk50PctDC As System.Windows.Forms.CheckBox
    Friend WithEvents cboZoom As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btnShowEEPROM1024 As System.Windows.Forms.Button
    Friend WithEvents btnShowEEPROM128 As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents btnKeepXbeeAwake As System.Windows.Forms.Button
    Friend WithEvents lblKeepAwakeInstructions As System.Windows.Forms.Label
    Friend WithEvents lblCommandResult As System.Windows.Forms.Label
    Friend WithEvents lblProgrammingMessage As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents chkCustomWaveform As System.Windows.Forms.CheckBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtCustomWaveformCycles As System.Windows.Forms.TextBox
    Friend WithEvents cboCustomWaveformGain As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents btnWriteEE2Bytes As System.Windows.Forms.Button
    Friend WithEvents btnWriteEE1Byte As System.Windows.Forms.Button
    Friend WithEvents txtWriteEEdata As System.Windows.Forms.TextBox
    Friend WithEvents txtWriteEEadr As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label

    ''' <summary>
    ''' Shared, so there is one flag for every open instance of this form. Once any instance sets
    ''' it, all others see it set for the rest of the process.
    ''' </summary>
    Public Shared ParameterScopeMessageWasShown As Boolean

    ''' <summary>
    ''' Handlers must match the SensorFormDeselectingEventHandler delegate signature. Raising the
    ''' event with no subscribers does nothing.
    ''' </summary>
    Public Event SensorFormDeselecting As SensorFormDeselectingEventHandler

#Region " Instance Variables "

    Public Sensor As M3Sensor          ' This instance of class M3sensor represents the one physical M3 on the serial port
    ''' <summary>
    ''' This writer is not in the components container, so the Dispose override above never closes
    ''' it. Whoever opens it must flush and close it.
    ''' </summary>
    Private WDSW As System.IO.StreamWriter

    Private UserTestFreq As Integer       ' Test frequency to be used if Xbee PWM is being forced to a value.

    ''' <summary>
    ''' This is a public field, so code outside the form can replace the ListView it refers to at
    ''' any time.
    ''' </summary>
    Public lvHistoryViewerMirror As ListView

    ''' <summary>
    ''' Stays 0 until assigned, so code reading it has to treat 0 as not yet set.
    ''' </summary>
    Public FWverFromUser As Integer

    Private SettingsForm As frmM3SensorSettings
    Private pnlSettings As Panel

#End Region

#Region " Constants "

#End Region

#Region " Public Declarations "


     Private BrowseIndex As Integer              ' File sequence number for filenames selected using File ... Browse 


     Private StopWaiting As Boolean                 ' User clicked on Wait box that says "click to stop waiting"
 

    ' These are the params used to configure the XBee PWM. The crystal speed and prescalar locations in the XBee
    ' serial number are used to look up the divisor, then the combo box Frequency index is used to offset the look up to 
    ' set that frequency.

    Private FreqVsTemperature() As String

    Private frmDataPicker As frmDataPicker

    ''' <summary>
    ''' Defaults to False, so the form starts out assuming it is not offline until this is set.
    ''' </summary>
    Private OffLine As Boolean

    ' Conversions

#End Region

End Class
