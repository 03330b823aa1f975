''' <summary>
''' Exposes process-wide events that any code can raise through the matching shared Cause method,
''' reporting a communication error code for a MAC, a reprogrammed sensor, a deselected form, a
''' received byte count, an opened auto-send file or a generic error message. Because both the
''' events and the raisers are Shared, handlers attach to the class itself and each raise reaches
''' every attached handler; with none attached, RaiseEvent does nothing.
''' </summary>
Public Class EventSource
    Public Shared Event CommError(ByVal MAC As String, ByVal ErrorCode As Integer)
    Public Shared Sub CauseEvent(ByVal MAC As String, ByVal ErrorCode As Integer)
        RaiseEvent CommError(MAC, ErrorCode)
    End Sub

    Public Shared Event ReProgrammedSensor(ByVal MAC As String)
    Public Shared Sub CauseReProgrammedSensorEvent(ByVal MAC As String)
        RaiseEvent ReProgrammedSensor(MAC)
    End Sub

    Public Shared Event FormDeselected(ByVal MAC As String)
    Public Shared Sub CauseFormDeselectedEvent(ByVal MAC As String)
        RaiseEvent FormDeselected(MAC)
    End Sub

    Public Shared Event NumberOfBytesReceived(ByVal NumberOfBytes As Long)
    Public Shared Sub CauseNumberOfBytesReceivedEvent(ByVal NumberOfBytes As Long)
        RaiseEvent NumberOfBytesReceived(NumberOfBytes)
    End Sub

    Public Shared Event AutoSendFileOpened(ByVal FileName As String)
    Public Shared Sub CauseAutoSendFileOpenedEvent(ByVal FileName As String)
        RaiseEvent AutoSendFileOpened(FileName)
    End Sub

    Public Shared Event GenericError(ByVal ErrorMessage As String)
    Public Shared Sub CauseGenericErrorEvent(ByVal ErrorMessage As String)
        RaiseEvent GenericError(ErrorMessage)
    End Sub
End Class
