''' <summary>
''' Exercises ServerInfo host handling and copying. Setting PrimaryHost trims the value, stores
''' Nothing as empty and also raises IsPrimaryHostGaldeLio, which matches either of two domain
''' suffixes without regard to case. Toggling IsSecondaryHostEnabled rewrites only one specific
''' streaming host. CopySettingsFrom must leave every writable property equal.
''' </summary>
Public Class ServerInfoTests

    <Fact>
    Public Sub PrimaryHost_TrimsStoresNothingAsEmpty_AndRaisesIsPrimaryHostGaldeLio()
        Dim server As New ServerInfo

        Assert.Equal({"PrimaryHost", "IsPrimaryHostGaldeLio"}, Raised(server, Sub() server.PrimaryHost = "  a.local  "))
        Assert.Equal("a.local", server.PrimaryHost)
        server.PrimaryHost = Nothing
        Assert.Equal("", server.PrimaryHost)
    End Sub

    <Fact>
    Public Sub IsPrimaryHostGaldeLio_MatchesEitherSuffixIgnoringCase()
        Dim server As New ServerInfo
        ' The first host has mixed case and an extra leading label, and the second has a regional
        ' prefix, so the match is on the suffix, not on the exact text.
        For Each host In {"x.STREAMING.encoderhost.example", "UKSouthA.streaming.encodercloud.example"}
            server.PrimaryHost = host
            Assert.True(server.IsPrimaryHostGaldeLio, host)
        Next
        ' An unrelated streaming domain and the empty string both fail to match.
        For Each host In {"streaming.example.com", ""}
            server.PrimaryHost = host
            Assert.False(server.IsPrimaryHostGaldeLio, host)
        Next
    End Sub

    <Fact>
    Public Sub SecondaryHost_SwapsOnlyTheStreamingPrimaryBackAndForth()
        Dim server As New ServerInfo With {.PrimaryHost = "streaming.encoderhost.example"}

        server.IsSecondaryHostEnabled = True
        ' Enabling the secondary host appends "a" to the first label of that host, and disabling
        ' it restores the original.
        Assert.Equal("streaminga.encoderhost.example", server.PrimaryHost)
        server.IsSecondaryHostEnabled = False
        Assert.Equal("streaming.encoderhost.example", server.PrimaryHost)

        ' Any other host is left unchanged by the flag.
        server.PrimaryHost = "a.local"
        server.IsSecondaryHostEnabled = True
        Assert.Equal("a.local", server.PrimaryHost)
    End Sub

    <Fact>
    Public Sub CopySettingsFrom_CopiesEverySetting_EvenWhereTheSecondaryFlagDiffers()
        Dim source As New ServerInfo With {.Name = "n", .Description = "d", .Genre = "g", .PrimaryHost = "streaminga.encoderhost.example",
            .SecondaryHost = "b.local", .Port = 8000, .Protocol = ServerInfo.ProtocolsEnum.SHOUT_PROTOCOL_ICY, .Username = "u", .Password = "p",
            .Mount = "m", .NonBlocking = True, .OutAudioFormat = ServerInfo.FormatsEnum.SHOUT_FORMAT_AACPLUS,
            .OutSampleRate = ServerInfo.SampleRateEnum.BR48000, .OutBitRate = ServerInfo.BitRateEnum.BR64, .OutChannels = ServerInfo.ChannelsEnum.Mono}
        ' The target starts with the secondary flag on, and the source's host is already in its
        ' secondary form. Copying the flag must therefore not trigger the host swap shown above
        ' and alter the copied host.
        Dim target As New ServerInfo With {.IsSecondaryHostEnabled = True}

        target.CopySettingsFrom(source)

        ' Reflection compares every writable property, so any property that CopySettingsFrom skips
        ' fails, with its name as the message.
        For Each p In GetType(ServerInfo).GetProperties().Where(Function(x) x.CanWrite)
            Assert.True(Equals(p.GetValue(source), p.GetValue(target)), p.Name)
        Next
    End Sub

End Class
