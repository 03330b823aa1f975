''' <summary>
''' Wait notice that centres itself in the primary screen's working area when it loads.
''' </summary>
Public Class frmPleaseWait

    Private Sub frmPleaseWait_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Left = (My.Computer.Screen.WorkingArea.Width - Me.Width) / 2
        Me.Top = (My.Computer.Screen.WorkingArea.Height - Me.Height) / 2
    End Sub

End Class
