Imports System.IO

Partial Public Class frmM3SensorSettings
    Inherits System.Windows.Forms.Form

    '-------------------------------------------------------------------


    '----------------------------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------------------------
    '
    '   Function:       ReadAndDisplaySpMpThresholds()
    '
    '   Description:    Reads all short ping (SP) and mini ping (MP) threshold sensitivity parameters
    '                   from the sensor and displays them on the screen. All the settings are read from
    '                   the EEprom and show the present state of the sensor. The function is called 
    '                   occasionally to update the screen after updates.
    '
    '   Parameters:     'DisplayEepromValues' specifies whetehr to display the value in the EEprom or 
    '                   the standard value from the XML file. All fields can have values from the XML
    '                   file stored in them, using the button on the right of the Frequency Selection
    '                   ComboBox. If 'DisplayEepromValues' is set to FALSE then the values stored in 
    '                   the StandardM3Settings.xml file will be displayed instead. 
    '
    '   Returns:        0   All settings are read correctly from the sensor
    '                   3   User has clicked on 'Abort' button
    '
    Public Function ReadAndDisplaySpMpThresholds(ByVal DisplayEepromValues As Boolean) As Integer

        ' Stays 0 when every read succeeds or every failure is ignored. Only Abort changes it, to
        ' 3.
        ReadAndDisplaySpMpThresholds = 0

        Dim Item As String                              ' Specifies the ultra-short ping (US) or short ping (SP) setting being read
        Dim ShowAbortButton As Boolean = False
        Dim DoubleCheck As Boolean = False

' The first pass uses the sensor's data as it stands. The first Retry answer sets DoubleCheck and
' jumps back here. Sensor.EepromToArray() is then called and every item from threshold 1 onward is
' read again, including those already shown. DoubleCheck is never reset within a call, so this
' reload happens at most once per call.
Retry:
        If DoubleCheck Then
            Sensor.EepromToArray()
        End If

        '--- SHORT PING AND ULTRASHORT PING SENSITIVITY VALUES

        If (Sensor.ModelFreq = 150) And (Sensor.UltrasonicFWVersion >= 23) Or _
           ((Sensor.ModelFreq = 95) And (Sensor.UltrasonicFWVersion >= 10)) Or _
           ((Sensor.ModelFreq = 50) And (Sensor.UltrasonicFWVersion >= 6)) Then
            '--- THRESHOLD 1 SENSITIVITY AND SLOPE FOR SHORT PING

            Item = "Threshold 1 for the Short Ping"
' This block runs only for ModelFreq 150 with UltrasonicFWVersion 23 or later, 95 with 10 or
' later, or 50 with 6 or later. And binds tighter than Or, so each frequency is paired with its
' own version limit. For any other sensor the short ping controls keep whatever they showed
' before.
ReadThresh1Sp:
            Try
                ' Threshold 1 is stored one-based and the combo index is zero-based, so a stored 3
                ' selects index 2. Thresholds 2 to 4 use the stored value as the index with no
                ' offset. Keep the two forms apart when changing either.
                If DisplayEepromValues Then cboThresh1SP.SelectedIndex = Sensor.Thresh1Sp - 1 Else cboThresh1SP.SelectedIndex = Sensor.Thresh1SpStandard - 1
            Catch ex As Exception
                ' Err.Description holds the message of the exception just caught. Abort returns 3
                ' at once, leaving earlier controls updated and later ones unchanged. Ignore takes
                ' no action here, so this control keeps its previous contents and reading moves on
                ' to the next item.
                Response = MsgBox("Reading " & Item & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
                If Response = vbAbort Then
                    ReadAndDisplaySpMpThresholds = 3
                    Exit Function
                ElseIf Response = vbRetry Then
                    'added retry in the event of a sensor update fail which appears to cuase the above exception
                    If Not DoubleCheck Then
                        ' Set before the jump, so any later failure retries in place instead of
                        ' reloading again, even one on a different item.
                        DoubleCheck = True
                        GoTo Retry
                    Else
                        ' The second and later Retry answers re-read only this item. The dialog
                        ' comes back on each failure, so repeated Retry keeps the user here until
                        ' the read succeeds or another button is chosen.
                        GoTo ReadThresh1Sp
                    End If
                End If
            End Try

            ' Repaint now and let queued messages run, so each value appears as soon as it is
            ' read. DoEvents also lets other event handlers of this form run before the next read
            ' starts.
            cboThresh1SP.Refresh()
            Application.DoEvents()
            If ShowAbortButton Then Exit Function

            '--- THRESHOLD 2 SENSITIVITY AND SLOPE FOR SHORT PING

            Item = "Threshold 2 for the Short Ping"
ReadThresh2Sp:
            Try
                ' An index outside the combo's list range fails here and is reported through the
                ' same Abort, Retry, Ignore dialog.
                If DisplayEepromValues Then cboThresh2SP.SelectedIndex = Sensor.Thresh2Sp Else cboThresh2SP.SelectedIndex = Sensor.Thresh2SpStandard
            Catch ex As Exception
                Response = MsgBox("Reading " & Item & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
                If Response = vbAbort Then
                    ReadAndDisplaySpMpThresholds = 3
                    Exit Function
                ElseIf Response = vbRetry Then
                    'added retry in the event of a sensor update fail which appears to cuase the above exception
                    If Not DoubleCheck Then
                        DoubleCheck = True
                        GoTo Retry
                    Else
                        GoTo ReadThresh2Sp
                    End If
                End If
            End Try

            cboThresh2SP.Refresh()
            Application.DoEvents()
            If ShowAbortButton Then Exit Function

            '--- THRESHOLD 3 SENSITIVITY AND SLOPE FOR SHORT PING

            Item = "Threshold 3 for the Short Ping"
ReadThresh3Sp:
            Try
                If DisplayEepromValues Then cboThresh3SP.SelectedIndex = Sensor.Thresh3Sp Else cboThresh3SP.SelectedIndex = Sensor.Thresh3SpStandard
            Catch ex As Exception
                Response = MsgBox("Reading " & Item & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
                If Response = vbAbort Then
                    ReadAndDisplaySpMpThresholds = 3
                    Exit Function
                ElseIf Response = vbRetry Then
                    'added retry in the event of a sensor update fail which appears to cuase the above exception
                    If Not DoubleCheck Then
                        DoubleCheck = True
                        GoTo Retry
                    Else
                        GoTo ReadThresh3Sp
                    End If
                End If
            End Try

            cboThresh3SP.Refresh()
            Application.DoEvents()
            If ShowAbortButton Then Exit Function

            '--- THRESHOLD 4 SENSITIVITY AND SLOPE FOR SHORT PING

            Item = "Threshold 4 for the Short Ping"
ReadThresh4Sp:
            Try
                If DisplayEepromValues Then cboThresh4SP.SelectedIndex = Sensor.Thresh4Sp Else cboThresh4SP.SelectedIndex = Sensor.Thresh4SpStandard
            Catch ex As Exception
                Response = MsgBox("Reading " & Item & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
                If Response = vbAbort Then
                    ReadAndDisplaySpMpThresholds = 3
                    Exit Function
                ElseIf Response = vbRetry Then
                    'added retry in the event of a sensor update fail which appears to cuase the above exception
                    If Not DoubleCheck Then
                        DoubleCheck = True
                        GoTo Retry
                    Else
                        GoTo ReadThresh4Sp
                    End If
                End If
            End Try

            cboThresh4SP.Refresh()
            Application.DoEvents()
            If ShowAbortButton Then Exit Function


            '--- THRESHOLD 2 SWITCH TIME FOR SHORT PING

            Item = "Threshold 2 Switch Time for the Short Ping"
ReadThresh2TimeSp:
            Try
                ' An exception thrown inside DisplayThreshTime, or while reading either property,
                ' is handled by the Catch below like any other read failure.
                If DisplayEepromValues Then Call DisplayThreshTime(txtThresh2TimeSp, Sensor.Thresh2TimeSp) Else Call DisplayThreshTime(txtThresh2TimeSp, Sensor.Thresh2TimeSpStandardMs)
            Catch ex As Exception
                Response = MsgBox("Reading " & Item & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
                If Response = vbAbort Then
                    ReadAndDisplaySpMpThresholds = 3
                    Exit Function
                ElseIf Response = vbRetry Then
                    'added retry in the event of a sensor update fail which appears to cuase the above exception
                    If Not DoubleCheck Then
                        DoubleCheck = True
                        GoTo Retry
                    Else
                        GoTo ReadThresh2TimeSp
                    End If
                End If
            End Try

            txtThresh2TimeSp.Refresh()
            Application.DoEvents()
            If ShowAbortButton Then Exit Function

            '--- THRESHOLD 3 SWITCH TIME FOR SHORT PING

            Item = "Threshold 3 Switch Time for the Short Ping"
ReadThresh3TimeSp:
            Try
                If DisplayEepromValues Then Call DisplayThreshTime(txtThresh3TimeSp, Sensor.Thresh3TimeSp) Else Call DisplayThreshTime(txtThresh3TimeSp, Sensor.Thresh3TimeSpStandardMs)
            Catch ex As Exception
                Response = MsgBox("Reading " & Item & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
                If Response = vbAbort Then
                    ReadAndDisplaySpMpThresholds = 3
                    Exit Function
                ElseIf Response = vbRetry Then
                    'added retry in the event of a sensor update fail which appears to cuase the above exception
                    If Not DoubleCheck Then
                        DoubleCheck = True
                        GoTo Retry
                    Else
                        GoTo ReadThresh3TimeSp
                    End If
                End If
            End Try

            txtThresh3TimeSp.Refresh()
            Application.DoEvents()
            If ShowAbortButton Then Exit Function

            '--- THRESHOLD 4 SWITCH TIME FOR SHORT PING

            Item = "Threshold 4 Switch Time for the Short Ping"
ReadThresh4TimeSp:
            Try
                If DisplayEepromValues Then Call DisplayThreshTime(txtThresh4TimeSp, Sensor.Thresh4TimeSp) Else Call DisplayThreshTime(txtThresh4TimeSp, Sensor.Thresh4TimeSpStandardMs)
            Catch ex As Exception
                Response = MsgBox("Reading " & Item & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
                If Response = vbAbort Then
                    ReadAndDisplaySpMpThresholds = 3
                    Exit Function
                ElseIf Response = vbRetry Then
                    'added retry in the event of a sensor update fail which appears to cuase the above exception
                    If Not DoubleCheck Then
                        DoubleCheck = True
                        GoTo Retry
                    Else
                        GoTo ReadThresh4TimeSp
                    End If
                End If
            End Try

            txtThresh4TimeSp.Refresh()
            Application.DoEvents()
            If ShowAbortButton Then Exit Function

        End If

        ' Ultra-short ping values are read only for ModelFreq 50 with UltrasonicFWVersion 6 or
        ' later. Such a sensor goes through both blocks, while 150 and 95 stop after the short
        ' ping block.
        If (Sensor.ModelFreq = 50) And (Sensor.UltrasonicFWVersion >= 6) Then
            '--- THRESHOLD 1 SENSITIVITY AND SLOPE FOR MINI PING

            Item = "Threshold 1 for the Ultra-Short Ping"
ReadThresh1Mp:
            Try
                ' Same one-based offset as threshold 1 of the short ping. A stored 1 selects the
                ' first entry.
                If DisplayEepromValues Then cboThresh1MP.SelectedIndex = Sensor.Thresh1Mp - 1 Else cboThresh1MP.SelectedIndex = Sensor.Thresh1MpStandard - 1
            Catch ex As Exception
                Response = MsgBox("Reading " & Item & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
                If Response = vbAbort Then
                    ReadAndDisplaySpMpThresholds = 3
                    Exit Function
                ElseIf Response = vbRetry Then
                    'added retry in the event of a sensor update fail which appears to cuase the above exception
                    If Not DoubleCheck Then
                        DoubleCheck = True
                        GoTo Retry
                    Else
                        GoTo ReadThresh1Mp
                    End If
                End If
            End Try

            cboThresh1MP.Refresh()
            Application.DoEvents()
            If ShowAbortButton Then Exit Function

            '--- THRESHOLD 2 SENSITIVITY AND SLOPE FOR MINI PING

            Item = "Threshold 2 for the Ultra-Short Ping"
ReadThresh2Mp:
            Try
                If DisplayEepromValues Then cboThresh2MP.SelectedIndex = Sensor.Thresh2Mp Else cboThresh2MP.SelectedIndex = Sensor.Thresh2MpStandard
            Catch ex As Exception
                Response = MsgBox("Reading " & Item & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
                If Response = vbAbort Then
                    ReadAndDisplaySpMpThresholds = 3
                    Exit Function
                ElseIf Response = vbRetry Then
                    'added retry in the event of a sensor update fail which appears to cuase the above exception
                    If Not DoubleCheck Then
                        DoubleCheck = True
                        GoTo Retry
                    Else
                        GoTo ReadThresh2Mp
                    End If
                End If
            End Try

            cboThresh2MP.Refresh()
            Application.DoEvents()
            If ShowAbortButton Then Exit Function

            '--- THRESHOLD 3 SENSITIVITY AND SLOPE FOR MINI PING

            Item = "Threshold 3 for the Ultra-Short Ping"
ReadThresh3Mp:
            Try
                If DisplayEepromValues Then cboThresh3MP.SelectedIndex = Sensor.Thresh3Mp Else cboThresh3MP.SelectedIndex = Sensor.Thresh3MpStandard
            Catch ex As Exception
                Response = MsgBox("Reading " & Item & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
                If Response = vbAbort Then
                    ReadAndDisplaySpMpThresholds = 3
                    Exit Function
                ElseIf Response = vbRetry Then
                    'added retry in the event of a sensor update fail which appears to cuase the above exception
                    If Not DoubleCheck Then
                        DoubleCheck = True
                        GoTo Retry
                    Else
                        GoTo ReadThresh3Mp
                    End If
                End If
            End Try

            cboThresh3MP.Refresh()
            Application.DoEvents()
            If ShowAbortButton Then Exit Function

            '--- THRESHOLD 4 SENSITIVITY AND SLOPE FOR MINI PING

            Item = "Threshold 4 for the Ultra-Short Ping"
ReadThresh4Mp:
            Try
                If DisplayEepromValues Then cboThresh4MP.SelectedIndex = Sensor.Thresh4Mp Else cboThresh4MP.SelectedIndex = Sensor.Thresh4MpStandard
            Catch ex As Exception
                Response = MsgBox("Reading " & Item & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
                If Response = vbAbort Then
                    ReadAndDisplaySpMpThresholds = 3
                    Exit Function
                ElseIf Response = vbRetry Then
                    'added retry in the event of a sensor update fail which appears to cuase the above exception
                    If Not DoubleCheck Then
                        DoubleCheck = True
                        GoTo Retry
                    Else
                        GoTo ReadThresh4Mp
                    End If
                End If
            End Try

            cboThresh4MP.Refresh()
            Application.DoEvents()
            If ShowAbortButton Then Exit Function

            '--- THRESHOLD 2 SWITCH TIME FOR MINI PING

            Item = "Threshold 2 Switch Time for the Ultra-Short Ping"
ReadThresh2TimeMp:
            Try
                ' Ultra-short ping switch times follow the same EEPROM or standard choice as the
                ' short ping ones above.
                If DisplayEepromValues Then Call DisplayThreshTime(txtThresh2TimeMp, Sensor.Thresh2TimeMp) Else Call DisplayThreshTime(txtThresh2TimeMp, Sensor.Thresh2TimeMpStandardMs)
            Catch ex As Exception
                Response = MsgBox("Reading " & Item & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
                If Response = vbAbort Then
                    ReadAndDisplaySpMpThresholds = 3
                    Exit Function
                ElseIf Response = vbRetry Then
                    'added retry in the event of a sensor update fail which appears to cuase the above exception
                    If Not DoubleCheck Then
                        DoubleCheck = True
                        GoTo Retry
                    Else
                        GoTo ReadThresh2TimeMp
                    End If
                End If
            End Try

            txtThresh2TimeMp.Refresh()
            Application.DoEvents()
            If ShowAbortButton Then Exit Function

            '--- THRESHOLD 3 SWITCH TIME FOR MINI PING

            Item = "Threshold 3 Switch Time for the Ultra-Short Ping"
ReadThresh3TimeMp:
            Try
                If DisplayEepromValues Then Call DisplayThreshTime(txtThresh3TimeMp, Sensor.Thresh3TimeMp) Else Call DisplayThreshTime(txtThresh3TimeMp, Sensor.Thresh3TimeMpStandardMs)
            Catch ex As Exception
                Response = MsgBox("Reading " & Item & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
                If Response = vbAbort Then
                    ReadAndDisplaySpMpThresholds = 3
                    Exit Function
                ElseIf Response = vbRetry Then
                    'added retry in the event of a sensor update fail which appears to cuase the above exception
                    If Not DoubleCheck Then
                        DoubleCheck = True
                        GoTo Retry
                    Else
                        GoTo ReadThresh3TimeMp
                    End If
                End If
            End Try

            txtThresh3TimeMp.Refresh()
            Application.DoEvents()
            If ShowAbortButton Then Exit Function

            '--- THRESHOLD 4 SWITCH TIME FOR MINI PING

            Item = "Threshold 4 Switch Time for the Ultra-Short Ping"
ReadThresh4TimeMp:
            Try
                If DisplayEepromValues Then Call DisplayThreshTime(txtThresh4TimeMp, Sensor.Thresh4TimeMp) Else Call DisplayThreshTime(txtThresh4TimeMp, Sensor.Thresh4TimeMpStandardMs)
            Catch ex As Exception
                Response = MsgBox("Reading " & Item & " failed." & vbCrLf & Err.Description, MsgBoxStyle.AbortRetryIgnore, "Parameter Retrieval Problem")
                If Response = vbAbort Then
                    ReadAndDisplaySpMpThresholds = 3
                    Exit Function
                ElseIf Response = vbRetry Then
                    'added retry in the event of a sensor update fail which appears to cuase the above exception
                    If Not DoubleCheck Then
                        DoubleCheck = True
                        GoTo Retry
                    Else
                        GoTo ReadThresh4TimeMp
                    End If
                End If
            End Try

            txtThresh4TimeMp.Refresh()
            Application.DoEvents()
            If ShowAbortButton Then Exit Function
        End If


    End Function
    '.........................................................................................................

End Class
