' Part of the sensor settings form: on load it hides the gbM150only group unless the sensor's
' model frequency is 150 and makes btnOK the Enter-key button. SpMpGroupBoxesEnablement switches
' the SP and MP threshold controls on or off as one unit.
Partial Public Class frmM3SensorSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Twelve threshold combo boxes, four per LP, SP and MP group, declared WithEvents so Handles
    ''' clauses can bind to their events.
    ''' </summary>
    Private WithEvents cboThresh1LP As frmM3SensorSettings.cboThreshold
    Private WithEvents cboThresh2LP As frmM3SensorSettings.cboThreshold
    Private WithEvents cboThresh3LP As frmM3SensorSettings.cboThreshold
    Private WithEvents cboThresh4LP As frmM3SensorSettings.cboThreshold
    Private WithEvents cboThresh1SP As frmM3SensorSettings.cboThreshold
    Private WithEvents cboThresh2SP As frmM3SensorSettings.cboThreshold
    Private WithEvents cboThresh3SP As frmM3SensorSettings.cboThreshold
    Private WithEvents cboThresh4SP As frmM3SensorSettings.cboThreshold
    Private WithEvents cboThresh1MP As frmM3SensorSettings.cboThreshold
    Private WithEvents cboThresh2MP As frmM3SensorSettings.cboThreshold
    Private WithEvents cboThresh3MP As frmM3SensorSettings.cboThreshold
    Private WithEvents cboThresh4MP As frmM3SensorSettings.cboThreshold


    Private Sub frmM3SensorSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles MyBase.Load
        Try
            ' If reading ModelFreq throws, the catch only shows a generic error, so the group box
            ' keeps its designer visibility.
            If Sensor.ModelFreq <> 150 Then Me.gbM150only.Visible = False
        Catch ex As Exception
            frmM3Sensor.GenericErrorMessage("")
        End Try
        ' Placed after the Try so Enter still triggers OK when the frequency check fails.
        Me.AcceptButton = btnOK
    End Sub


    ''' <summary>
    ''' LP controls are left alone. Threshold 1 has no time box in either group, so each group sets
    ''' four combos and three text boxes.
    ''' </summary>
    Public Sub SpMpGroupBoxesEnablement(ByVal Enabled As Boolean)
        cboThresh1SP.Enabled = Enabled
        cboThresh2SP.Enabled = Enabled
        cboThresh3SP.Enabled = Enabled
        cboThresh4SP.Enabled = Enabled
        txtThresh2TimeSp.Enabled = Enabled
        txtThresh3TimeSp.Enabled = Enabled
        txtThresh4TimeSp.Enabled = Enabled

        cboThresh1MP.Enabled = Enabled
        cboThresh2MP.Enabled = Enabled
        cboThresh3MP.Enabled = Enabled
        cboThresh4MP.Enabled = Enabled
        txtThresh2TimeMp.Enabled = Enabled
        txtThresh3TimeMp.Enabled = Enabled
        txtThresh4TimeMp.Enabled = Enabled
    End Sub

End Class
