''' <summary>
''' Part number choice for a batch of sensors. Choosing a row of PartNumbersEtc runs
''' GetInfoForPartNumber, which sets the Selected... values; Start Test then opens frmProduction,
''' which tests sensors of that part number until the operator returns here.
''' </summary>
Public Class frmScanPartNumber

    ''' <summary>
    ''' Row of PartNumbersEtc whose details GetInfoForPartNumber has set, or -1 while there is none.
    ''' </summary>
    Private ChosenRow As Integer = -1

    Private Sub frmScanPartNumber_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = "Syrifen Products Model M3 Quality Control Test Program, Version " & My.Application.Info.Version.ToString
        ' Item I of the list is row I of PartNumbersEtc (part number and sales code).
        cbPartNumbers.Items.Clear()
        For I As Integer = 0 To PneTopIndex
            cbPartNumbers.Items.Add(PartNumbersEtc(I, 0) & "    " & PartNumbersEtc(I, 1))
        Next
        ChosenRow = -1
        btnOK.Enabled = False
    End Sub

    ''' <summary>
    ''' A part number given on the command line (an argument starting with "100") is chosen without
    ''' the operator the first time this form is shown; it is then cleared, so a return here for a
    ''' new batch waits for the operator.
    ''' </summary>
    Private Sub frmScanPartNumber_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If AutoChoose = "" Then Exit Sub
        Dim Row As Integer = RowOf(AutoChoose)
        AutoChoose = ""
        If Row < 0 Then Exit Sub
        cbPartNumbers.SelectedIndex = Row
        If ChosenRow = Row Then StartProduction()
    End Sub

    ''' <summary>
    ''' Row of PartNumbersEtc whose part number equals PartNumber (letter case and outer spaces
    ''' aside), or -1.
    ''' </summary>
    Private Function RowOf(ByVal PartNumber As String) As Integer
        For I As Integer = 0 To PneTopIndex
            If UCase(Trim(PartNumbersEtc(I, 0))) = UCase(Trim(PartNumber)) Then Return I
        Next
        Return -1
    End Function

    Private Sub cbPartNumbers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbPartNumbers.SelectedIndexChanged
        Choose(cbPartNumbers.SelectedIndex)
    End Sub

    ''' <summary>
    ''' A part number typed or scanned (the scanner types it, then Enter, which is Start Test
    ''' below) chooses the row whose part number equals it; other text chooses none.
    ''' </summary>
    Private Sub cbPartNumbers_TextUpdate(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbPartNumbers.TextUpdate
        Choose(RowOf(cbPartNumbers.Text))
    End Sub

    Private Sub cbPartNumbers_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbPartNumbers.KeyDown
        If e.KeyCode = Keys.Enter Then btnOK.PerformClick()
    End Sub

    Private Sub Choose(ByVal Row As Integer)
        ChosenRow = -1
        btnOK.Enabled = False
        If Row < 0 Then Exit Sub
        ' GetInfoForPartNumber ends the program itself when the row cannot be interpreted.
        If GetInfoForPartNumber(Row) Then
            ChosenRow = Row
            btnOK.Enabled = True
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If ChosenRow >= 0 Then StartProduction()
    End Sub

    Private Sub StartProduction()
        frmProduction.Show()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' KeyPreview is set, so the production keys (ES for pre-existing sensors, Esc, ...) work here
    ''' as on the other production screens.
    ''' </summary>
    Private Sub frmScanPartNumber_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ProcessKey(e)
    End Sub

    Private Sub frmScanPartNumber_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' As on the other production screens, only a close by the user ends the program.
        If e.CloseReason.ToString = "UserClosing" Then AppExit(0)
    End Sub

End Class
