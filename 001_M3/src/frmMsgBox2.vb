''' <summary>
''' Message box for the production screens. MsgBox2 shows it without waiting and polls the four
''' answer flags; MouseOkOnlyMsgBox sets OkOnly and shows it as a dialog that OK closes.
''' </summary>
Public Class frmMsgBox2

    Public Yes As Boolean
    Public No As Boolean
    Public Ok As Boolean
    Public Cancel As Boolean
    ''' <summary>
    ''' Set for the dialog shown by MouseOkOnlyMsgBox: OK then also closes the form.
    ''' </summary>
    Public OkOnly As Boolean

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Ok = True
        If OkOnly Then Me.Close()
    End Sub

    Private Sub btnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYes.Click
        Yes = True
    End Sub

    Private Sub btnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo.Click
        No = True
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Cancel = True
    End Sub

End Class
