''' <summary>
''' Checks that EventLogItem keeps its message and entry type, returns the message from ToString,
''' and gives the local time as the stored UTC time converted.
''' </summary>
Public Class EventLogItemTests

    <Fact>
    Public Sub Item_KeepsMessageAndType_AndShowsTimeLocally()
        Dim item As New EventLogItem("encoder started", EventLogItem.EventLogEntryType.Warning)
        item.ItemDateTimeUtc = New DateTime(2026, 6, 1, 12, 0, 0, DateTimeKind.Utc)

        Assert.Equal(EventLogItem.EventLogEntryType.Warning, item.EventType)
        Assert.Equal("encoder started", item.ToString)
        Assert.Equal(item.ItemDateTimeUtc.ToLocalTime, item.ItemDateTimeLocal)
    End Sub

End Class
