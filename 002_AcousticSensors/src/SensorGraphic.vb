Option Explicit On

Imports System.Math

''' <summary>
''' Draws the waveform chart: title, axes with tics and labels, the 1664 samples against distance,
''' and the four thresholds in the order they take effect. Zeroed data still draws the axes.
''' </summary>
Partial Public Class SensorGraphic

    Private Painting As Boolean
    ' made once, not on every paint
    Private Shared ReadOnly AxisFont As New Font("Arial", 8)
    Private Shared ReadOnly TitleFont As New Font("Arial", 10, FontStyle.Bold)

    Private Sub PaintHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Mono repaints the chart while the lost-sensor box below is up; that paint is skipped.
        If Painting Then Return
        Painting = True
        Try
            Dim g As Graphics = e.Graphics
            Dim Data() As Byte = CallingSensor.WaveformData
            Dim Temperature As Integer = CallingSensor.WaveformTemperatureA2D
            Dim Cycles As Integer = CallingSensor.WaveformTransmitCycles
            Dim StartTime As Double = CallingSensor.WaveformStartTime(Cycles)
            Dim EndTime As Double = CallingSensor.WaveformEndTime(Cycles)
            Dim i As Integer

            ' The chart fills the tab below the zoom box.
            If Parent IsNot Nothing Then
                Dim NewSize As New Size(Parent.ClientSize.Width - 2 * Left, Parent.ClientSize.Height - Top - 10)
                If NewSize.Width > 100 And NewSize.Height > 100 And NewSize <> Size Then
                    Size = NewSize
                    Return
                End If
            End If

            If Zoom < 1 Then Zoom = 1
            XMin = 0
            XMax = SecondsToInches(EndTime / 1000000, Temperature) / Zoom
            YMin = 0
            YMax = CallingSensor.A2DFullScaleVolts
            If XTic <= 0 Then XTic = 20
            If YTic <= 0 Then YTic = 1

            Dim Left0 As Single = px(PctXMargin)
            Dim Bottom0 As Single = VoltsToY(YMin)
            g.Clear(BackColor)

            ' axes, tics and labels
            g.DrawLine(Pens.Black, Left0, 0, Left0, Bottom0)
            g.DrawLine(Pens.Black, Left0, Bottom0, Width, Bottom0)
            Dim Tic As Double = XMin
            Do While Tic <= XMax
                Dim x As Single = InchesToX(Tic)
                g.DrawLine(Pens.LightGray, x, 0, x, Bottom0)
                g.DrawString(Format(Tic, "0"), AxisFont, Brushes.Black, x - 8, Bottom0 + 2)
                Tic += XTic / Zoom
            Loop
            Tic = YMin
            Do While Tic <= YMax
                Dim y As Single = VoltsToY(Tic)
                g.DrawLine(Pens.LightGray, Left0, y, Width, y)
                g.DrawString(Format(Tic, "0.0"), AxisFont, Brushes.Black, 2, Max(y - 6, 0))
                Tic += YTic
            Loop
            g.DrawString(XLabel, AxisFont, Brushes.Black, Width / 2 - 40, Bottom0 + py(5))
            g.DrawString(YLabel, AxisFont, Brushes.Black, 2, py(45))
            g.DrawString(Title, TitleFont, Brushes.Black, Width / 2 - 60, 2)

            ' samples, spread evenly from the start to the end time; zeroed data leaves the axes alone
            If Data IsNot Nothing AndAlso Array.Exists(Data, Function(b) b <> 0) Then
                Dim Points(Data.Length - 1) As PointF
                For i = 0 To Data.Length - 1
                    Dim Microseconds As Double = StartTime + (EndTime - StartTime) * i / (Data.Length - 1)
                    Points(i) = New PointF(CSng(MicrosecondsToXPixel(Microseconds, Temperature)), A2DtoYPixel(Data(i)))
                Next i
                g.SetClip(New RectangleF(Left0, 0, Width - Left0, Bottom0))
                g.DrawLines(Pens.Blue, Points)

                ' thresholds as steps: each holds from its time to the next one's
                GetThresholdChronology()
                For i = 1 To 4
                    Dim x1 As Single = CSng(MicrosecondsToXPixel(ChronologicalThresholdTimes(i) * 1000, Temperature))
                    Dim x2 As Single = Width
                    If i < 4 Then x2 = CSng(MicrosecondsToXPixel(ChronologicalThresholdTimes(i + 1) * 1000, Temperature))
                    Dim y As Single = VoltsToY(ChronologicalThresholds(i))
                    If x2 > x1 Then g.DrawLine(Pens.Red, Max(x1, Left0), y, Min(x2, Width), y)
                Next i
                g.ResetClip()
            End If
        Catch ex As Exception
            ' A sensor read that fails here (an abort, a silent sensor) ends the drawing and goes to
            ' the sensor window, as where the chart is refreshed; it must not leave Paint.
            CallingSensor.SensorForm.ProcessCommError()
        Finally
            Painting = False
        End Try
    End Sub

End Class
