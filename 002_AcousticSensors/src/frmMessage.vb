''' <summary>
''' Small notice dialog that shows the Message field in lblMessage under the title "Setting's Scope"
''' and hides Label1. On load it places itself so the OK button is centred roughly on the mouse
''' pointer horizontally and about 35 pixels above it; clicking OK disposes the form.
''' </summary>
Public Class frmMessage
    Public rbClicked As System.Windows.Forms.RadioButton

    Public Message As String


    Private Sub frmMessage_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Label1.Visible = False
        Me.Text = "Setting's Scope"
        Me.lblMessage.Text = Me.Message
        Me.Left = System.Windows.Forms.Control.MousePosition.X - (Me.btnOK.Left + CInt(Me.btnOK.Width / 2))
        Me.Top = System.Windows.Forms.Control.MousePosition.Y - (Me.btnOK.Top + CInt(Me.btnOK.Height / 2)) - 35
    End Sub

    Private Sub lblMessage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblMessage.Click

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Dispose()
    End Sub
End Class
