''' <summary>
''' Pins how EncoderSettings copies, displays and notifies. CopySettingsFrom must carry over the
''' Guid, every scalar setting and separate copies of the destination servers, and it must ignore
''' Nothing. ToString changes format once servers exist. Setters notify only on a real change, and
''' the recorder format stays fixed.
''' </summary>
Public Class EncoderSettingsTests

    <Fact>
    Public Sub CopySettingsFrom_CopiesValuesAndServersAsSeparateCopies()
        Dim source As New EncoderSettings With {.EncoderName = "Studio", .AutoStartEncoding = True, .ExternalReference = "Ext", .IsBrPlayerEnabled = True,
            .BRPlayerApiKey = "player", .IsBRMyStationEnabled = True, .BRMyStationApiKey = "station", .WaveDeviceId = 3}
        source.DestinationServers.Add(New ServerInfo With {.PrimaryHost = "a.local", .Port = 8000, .Mount = "live"})
        Dim target As New EncoderSettings

        target.CopySettingsFrom(source)
        ' Changing the source's server after the copy detects a shared instance: the target still
        ' showing "live" proves each ServerInfo was copied, not referenced.
        source.DestinationServers(0).Mount = "changed"

        Assert.Equal(source.Guid, target.Guid)
        Assert.Equal({"Studio", "Ext", "player", "station"}, {target.EncoderName, target.ExternalReference, target.BRPlayerApiKey, target.BRMyStationApiKey})
        Assert.True(target.AutoStartEncoding AndAlso target.IsBrPlayerEnabled AndAlso target.IsBRMyStationEnabled)
        Assert.Equal(3, target.WaveDeviceId)
        ' ServerInfo.ToString renders host:port/mount, so this one check covers the host, port and
        ' mount of the copy.
        Assert.Equal("a.local:8000/live", Assert.Single(target.DestinationServers).ToString)
    End Sub

    <Fact>
    Public Sub CopySettingsFrom_Nothing_LeavesSettingsUnchanged()
        Dim settings As New EncoderSettings
        settings.DestinationServers.Add(New ServerInfo)
        Dim before = settings.ToString

        ' A Nothing source must raise no notifications and leave ToString unchanged, and ToString
        ' includes both the Guid and the servers.
        Assert.Empty(Raised(settings, Sub() settings.CopySettingsFrom(Nothing)))
        Assert.Equal(before, settings.ToString)
    End Sub

    <Fact>
    Public Sub ToString_ShowsNameWithoutServers_AndTheServersWithThem()
        Dim settings As New EncoderSettings With {.EncoderName = "Studio"}
        Assert.Equal($"Studio ({settings.Guid})", settings.ToString)

        settings.DestinationServers.Add(New ServerInfo With {.PrimaryHost = "a.local", .Port = 9999, .Mount = "x"})
        settings.DestinationServers.Add(New ServerInfo With {.PrimaryHost = "b.local", .Port = 8000, .Mount = "y"})
        ' Once servers are present, the name is dropped. The servers are joined by commas in
        ' insertion order, then followed by " - " and the Guid in parentheses.
        Assert.Equal($"a.local:9999/x,b.local:8000/y - ({settings.Guid})", settings.ToString)
    End Sub

    <Fact>
    Public Sub Settings_NotifyOnlyOnChange_AndKeepTheRecorderFormat()
        Dim settings As New EncoderSettings
        Dim change As Action = Sub()
                                   settings.EncoderName = "Studio"
                                   settings.BRPlayerApiKey = "player"
                                   settings.WaveDeviceId = 2
                               End Sub

        Assert.Equal({"EncoderName", "BRPlayerApiKey", "WaveDeviceId"}, Raised(settings, change))
        Assert.Empty(Raised(settings, change))
        ' The recorder format is expected to stay at 44100, 2 and 500 whatever other settings
        ' change.
        Assert.Equal({44100, 2, 500}, {settings.RecorderSampleRate, settings.RecorderChannels, settings.RecorderBufferMilliseconds})
    End Sub

End Class
