''' <summary>
''' Stores one log entry: a message with a severity from EventLogEntryType. It is timestamped in UTC
''' when the object is created, because the property initializer runs before the constructor body.
''' ItemDateTimeLocal converts that time on each read, and ToString returns only the message.
''' </summary>
Public Class EventLogItem

    Public Property ItemDateTimeUtc As DateTime = Date.UtcNow

    Public ReadOnly Property ItemDateTimeLocal As DateTime
        Get
            Return ItemDateTimeUtc.ToLocalTime()
        End Get
    End Property

    Public Enum EventLogEntryType
        [Error] = 1
        Warning = 2
        Information = 4
        SuccessAudit = 8
        FailureAudit = 16
    End Enum

    Public Property EventType As EventLogEntryType = EventLogEntryType.Information

    Public Property Message As String

    Public Sub New(ByVal message As String, ByVal eventType As EventLogEntryType)
        Me.EventType = eventType
        Me.Message = message
    End Sub

    Public Overrides Function ToString() As String
        Return String.Format("{0}", Message)

    End Function

End Class
