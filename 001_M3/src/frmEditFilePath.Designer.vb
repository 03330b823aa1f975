<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditFilePath
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtAutoSendFilePath = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.bnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(138, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(277, 20)
        Me.Label5.TabIndex = 25
        Me.Label5.Text = "e.g.    C:\M3 AutoSend Data"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtAutoSendFilePath
        '
        Me.txtAutoSendFilePath.Location = New System.Drawing.Point(141, 22)
        Me.txtAutoSendFilePath.Name = "txtAutoSendFilePath"
        Me.txtAutoSendFilePath.Size = New System.Drawing.Size(426, 22)
        Me.txtAutoSendFilePath.TabIndex = 24
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(573, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(386, 29)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = ".csv  filename extension is automatically appended"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(25, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(119, 29)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Base File Path:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'bnOK
        '
        Me.bnOK.Location = New System.Drawing.Point(287, 109)
        Me.bnOK.Name = "bnOK"
        Me.bnOK.Size = New System.Drawing.Size(116, 37)
        Me.bnOK.TabIndex = 26
        Me.bnOK.Text = "&OK"
        Me.bnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(479, 109)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(116, 37)
        Me.btnCancel.TabIndex = 27
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmEditFilePath
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(926, 199)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.bnOK)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtAutoSendFilePath)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmEditFilePath"
        Me.Text = "Edit File Path for Auto Send Data"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtAutoSendFilePath As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents bnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
