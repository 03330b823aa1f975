''' <summary>
''' Lets the user edit the auto-send base file path. Load fills the text box from saved settings and
''' remembers that starting value. OK writes the text to settings and to the auto-send selections,
''' drops the current writer only if the path changed, updates the monitor's label and closes.
''' Cancel closes without saving.
''' </summary>
Public Class frmEditFilePath

    Dim InitialAutoSendFilePath As String

    Private Sub frmEditFilePath_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtAutoSendFilePath.Text = My.Settings.AutoSendFilePath
        ' Captured once at load so OK can tell whether the user actually changed the path.
        InitialAutoSendFilePath = My.Settings.AutoSendFilePath
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub bnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnOK.Click
        My.Settings.AutoSendFilePath = txtAutoSendFilePath.Text
        AcousticSensors.M3Communication.AutoSendUserSelections.BaseFilePath = txtAutoSendFilePath.Text

        ' An unchanged path leaves the existing writer in place; only a different path clears it.
        If (txtAutoSendFilePath.Text <> InitialAutoSendFilePath) Then
            AcousticSensors.M3Communication.AutoSendWriter = Nothing
        End If
        ' The monitor that opened this dialog shows the new base path.
        frmMonitorAutoSend.lblAutoSendFilePath.Text = txtAutoSendFilePath.Text
        Me.Close()
    End Sub

End Class
