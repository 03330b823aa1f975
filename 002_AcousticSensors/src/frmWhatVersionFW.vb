''' <summary>
''' Asks which firmware version is being programmed when a file name is not recognized. The choice
''' is stored as a code in the calling form's FWverFromUser, then the form closes. CallingForm must
''' be set before Continue is clicked.
''' </summary>
Public Class frmWhatVersionFW
    Public CallingForm As frmM3Sensor

    Private Sub frmWhatVersionFW_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblMessageForUser.Text = "The selected file name is not recognized as a firmware file. Please indicate below the firmware version that you are programming."
    End Sub

    Private Sub btnContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinue.Click
        ' The codes are 0 for abort, then 1 to 3 for the rbVerLT24, rbVer24to28 and rbVerGT28
        ' buttons. If no button is checked, FWverFromUser keeps whatever value it already had.
        If rbAbort.Checked Then CallingForm.FWverFromUser = 0
        If rbVerLT24.Checked Then CallingForm.FWverFromUser = 1
        If rbVer24to28.Checked Then CallingForm.FWverFromUser = 2
        If rbVerGT28.Checked Then CallingForm.FWverFromUser = 3
        Me.Close()
        Me.Dispose()
    End Sub
End Class
