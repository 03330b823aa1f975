''' <summary>
''' A single shared Boolean flag, process-wide, False until assigned.
''' </summary>
Public Class GeneralData
    Public Shared FactoryVersion As Boolean
End Class
