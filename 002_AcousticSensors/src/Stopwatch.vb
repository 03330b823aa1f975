' Measures elapsed milliseconds: StartTimer records a start timestamp, ElapsedTime reads the
' interval without stopping, and StopTimer returns the interval and clears the start so IsRunning
' turns false.
Option Strict Off
Option Explicit On
Public Class Stopwatch
	Private mlngStart As Long
	Private Function timeGetTime() As Long
		' The full name is needed because Stopwatch here means this class; ticks times 1000 over
		' ticks per second gives whole milliseconds.
		Return System.Diagnostics.Stopwatch.GetTimestamp() * 1000 \ System.Diagnostics.Stopwatch.Frequency
	End Function
	
	Public Sub StartTimer()
		mlngStart = timeGetTime
	End Sub
	
	Public ReadOnly Property IsRunning() As Boolean
		Get
			
			If mlngStart Then
				IsRunning = True
			Else
				IsRunning = False
			End If
			
		End Get
	End Property
	
	Public ReadOnly Property ElapsedTime() As Long
		Get
			
			If IsRunning Then
				ElapsedTime = timeGetTime - mlngStart
			Else
				ElapsedTime = 0
			End If
			
		End Get
	End Property
	
	Public ReadOnly Property TimerStarted() As Long
		Get
			TimerStarted = mlngStart
		End Get
	End Property
	
	Public Function StopTimer() As Long
		If IsRunning Then
			StopTimer = timeGetTime - mlngStart
		Else
			StopTimer = 0
		End If
		
		mlngStart = 0
		
	End Function

End Class
