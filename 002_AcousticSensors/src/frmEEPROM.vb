''' <summary>
''' Dumps the shared Sensor's EEPROM into the list box as decimal byte lines, ten per line, each
''' prefixed with its starting address. Loading the form only starts a timer whose first tick runs
''' the dump. BytesToShow, set by the caller, selects a 128-byte dump or a 1024-byte dump;
''' ReadAllEEPROM reads the device in blocks into AllEEPROM while advancing the progress bar.
''' </summary>
Public Class frmEEPROM
    Friend Shared Sensor As M3Sensor
    ''' <summary>
    ''' Holds the 1024-byte dump, indexed by EEPROM address.
    ''' </summary>
    Private AllEEPROM(1023) As Byte
    Friend BytesToShow As Integer

    Private Sub ShowAllEEPROM()
        Dim e1, e2, Last As Integer
        Dim S As String
        Dim LastLine As Integer
        Dim j, k As Integer
        Dim M As String

        If BytesToShow = 128 Then
            ReadAllEEPROM(128)
            Last = 9
            For e1 = 0 To 12
                If e1 = 12 Then Last = 7
                S = (10 * e1).ToString & ": "
                For e2 = 0 To Last
                    S = S & Sensor.EEPROM(e1 * 10 + e2).ToString & " "
                Next
                lbEEPROM.Items.Add(S)
            Next
        End If

        ' 1024 mode prints 103 lines from AllEEPROM: 102 lines of 10 bytes and a final line of 4
        ' (addresses 1020 to 1023).
        If BytesToShow = 1024 Then
            ReadAllEEPROM(1024)
            LastLine = 9
            For j = 0 To 102
                If j = 102 Then LastLine = 3
                M = (10 * j).ToString & ": "
                For k = 0 To LastLine
                    M = M & AllEEPROM(j * 10 + k).ToString & " "
                Next
                lbEEPROM.Items.Add(M)
            Next
            pbEEPROM.Visible = False
        End If

    End Sub

    Private Sub ReadAllEEPROM(Optional ByVal Do128 As Integer = 128)
        Dim B() As Byte
        Dim k, j, StartBlock As Integer
        Dim EEPROMSize As Byte
        Dim Read128 As Boolean

        If Do128 = 128 Then
            Read128 = True
        End If

        pbEEPROM.Visible = True
        pbEEPROM.Minimum = 0
        pbEEPROM.Maximum = 1056
        pbEEPROM.Value = 0
        StartBlock = 1008
        Dim BlockStep As Integer = 48
        EEPROMSize = 48
        If Read128 Then
            pbEEPROM.Maximum = 127
            If Read128 Then EEPROMSize = 32
            StartBlock = 96
            BlockStep = 32
        End If

        Dim Last As Integer
        ' The full read makes 22 requests of 48 bytes at k = 0, 48, ..., 1008, the last cut to 16
        ' so it ends at 1024; 128 mode makes four 32-byte reads at 0, 32, 64 and 96.
        For k = 0 To StartBlock Step BlockStep
            If (Not Read128) AndAlso (k = StartBlock) Then
                EEPROMSize = 16
            End If
            B = Sensor.ReadEeprom(k, EEPROMSize)
            Last = B.GetUpperBound(0)
            ' Skips the first 7 bytes and the final byte of each reply, copying the rest to
            ' addresses starting at k.
            For j = 0 To Last - 8
                AllEEPROM(k + j) = B(j + 7)
            Next
            pbEEPROM.Value = k
        Next
        pbEEPROM.Value = pbEEPROM.Maximum

    End Sub

    Private Sub tmrEEstartup_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrEEstartup.Tick
        ' Disabled first so the dump runs only once; the blocking reads start after Load has
        ' returned.
        tmrEEstartup.Enabled = False
        ShowAllEEPROM()
    End Sub

    Private Sub frmEEPROM_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tmrEEstartup.Enabled = True
    End Sub
End Class
