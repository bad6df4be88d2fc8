''' <summary>
''' Checks EncoderInfo change notification with the Raised helper, which records property names
''' raised during an action. A new instance starts Stopped. Each setter raises only its own name,
''' once and in the order set, and raises nothing when the same value is assigned again.
''' </summary>
Public Class EncoderInfoTests

    <Fact>
    Public Sub NewEncoder_IsStopped_AndReportsItsStatusChange()
        Dim info As New EncoderInfo
        Assert.Equal(EncoderInfo.EncoderStatus.Stopped, info.Status)

        Assert.Equal({"Status"}, Raised(info, Sub() info.Status = EncoderInfo.EncoderStatus.OK))
    End Sub

    <Fact>
    Public Sub EachProperty_NotifiesUnderItsOwnName_OnlyWhenItsValueChanges()
        Dim info As New EncoderInfo
        Dim setAll As Action = Sub()
                                   info.EncoderName = "Studio"
                                   info.IsStreaming = True
                                   info.NowPlayingSimple = "Artist - Title"
                                   info.NowPlayingTitle = "Title"
                                   info.NowPlayingArtist = "Artist"
                                   info.Status = EncoderInfo.EncoderStatus.Warning
                               End Sub

        Assert.Equal({"EncoderName", "IsStreaming", "NowPlayingSimple", "NowPlayingTitle", "NowPlayingArtist", "Status"}, Raised(info, setAll))
        ' Running the same assignments a second time must raise nothing, because every value
        ' already matches.
        Assert.Empty(Raised(info, setAll))
    End Sub

End Class
