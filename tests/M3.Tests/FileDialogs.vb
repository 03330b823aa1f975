''' <summary>
''' Test helper: answers Mono's Open/Save file dialog through its own controls (the file name box
''' and the Open or Save button), so no keystrokes depend on which window has the focus.
''' </summary>
Public Module FileDialogs
    Public Sub AnswerFileDialog(ByVal Dialog As Form, ByVal FilePath As String)
        FindEditableCombo(Dialog).Text = FilePath
        If Not ClickButton(Dialog, "Save") Then ClickButton(Dialog, "Open")
    End Sub

    ''' <summary>Clicks the button captioned Text (without its &amp;) anywhere on Parent.</summary>
    Public Function ClickButton(ByVal Parent As Control, ByVal Text As String) As Boolean
        For Each C As Control In Parent.Controls
            If TypeOf C Is Button AndAlso C.Text.Replace("&", "") = Text Then
                CType(C, Button).PerformClick()
                Return True
            End If
            If ClickButton(C, Text) Then Return True
        Next
        Return False
    End Function

    Private Function FindEditableCombo(ByVal Parent As Control) As Control
        For Each C As Control In Parent.Controls
            If TypeOf C Is ComboBox AndAlso CType(C, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then Return C
            Dim Inner As Control = FindEditableCombo(C)
            If Inner IsNot Nothing Then Return Inner
        Next
        Return Nothing
    End Function
End Module
