Imports AcousticSensors

''' <summary>
''' Edits the date and time after which the Auto-Send Monitor disables deep sleep
''' (My.Settings.DstDateTime, a date written as text).
''' </summary>
Public Class frmDateTimePicker

    Private Sub frmDateTimePicker_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Starts at the saved time, or at the current time when none is saved or it cannot be read.
        dtpDstDateTime.Value = Now
        If My.Settings.DstDateTime <> "" Then
            Try
                dtpDstDateTime.Value = CDate(My.Settings.DstDateTime)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub bnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnOK.Click
        My.Settings.DstDateTime = dtpDstDateTime.Value.ToString
        ' The monitor that opened this dialog shows the time and hands it to the receiver.
        frmMonitorAutoSend.lblDateTime.Text = My.Settings.DstDateTime
        M3Communication.AutoSendUserSelections.ClearDstTime = dtpDstDateTime.Value
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
