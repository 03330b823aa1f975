''' <summary>
''' CBin turns a numeric value into binary digits, returning an empty string for non-numeric input
''' and "0" for zero. It tests bits from the lowest up, using Long.MinValue for bit 63, prepends
''' each digit, and stops once no set bits remain, so 6 gives "0", "10", then "110". A negative
''' value gives all 64 digits. XmlSerialize snapshots a sensor into M3Data and writes it as XML,
''' replacing any existing file at the path.
''' </summary>
Public Class Routines
    Public Shared Function CBin(ByVal Obj As Object) As String

        Dim s As String
        Dim n As Integer
        Dim lN, lM As Long

        s = ""
        If Not (IsNumeric(Obj)) Then
            s = ""
        Else
            lN = CLng(Obj)
            If lN = 0 Then
                s = "0"
            Else
                For n = 0 To 63
                    If n = 63 Then
                        lM = Long.MinValue
                    Else
                        lM = CLng(2 ^ n)
                    End If
                    If lM And lN Then
                        s = "1" & s
                        lN = lN Xor lM
                        If lN = 0 Then Exit For
                    Else
                        s = "0" & s
                    End If
                Next
            End If
        End If

        Return s
    End Function

    Public Shared Sub XmlSerialize(ByVal sensor As M3Sensor, ByVal FilePath As String)
        Dim oData As M3Data = New M3Data()
        oData.InitM3Data(sensor, FilePath)
        Dim x As System.Xml.Serialization.XmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(M3Data))
        Dim writer As New System.IO.StreamWriter(FilePath)
        x.Serialize(writer, oData)
        writer.Close()
    End Sub

End Class
