Imports System.Collections.ObjectModel

Public Class ServerSettingsTests

    <Fact>
    Public Sub NewSettings_AreFree_WithTheModelRestrictionsOff()
        Dim settings As New ServerSettings
        Assert.Equal(ServerSettings.LicenseModeEnum.Free, settings.LicenseMode)
        ' A new settings object is expected to be in Free mode, with secondary servers, multiple
        ' servers and multiple encoders all disabled.
        Assert.False(settings.SecondaryServersEnabled OrElse settings.MultipleServersEnabled OrElse settings.MultipleEncodersEnabled)
    End Sub

    <Fact>
    Public Sub AddingOrRemovingAnEncoder_RaisesHasEncoders()
        Dim settings As New ServerSettings
        Dim encoder As New EncoderSettings

        ' Adding or removing an encoder raises only HasEncoders, not Encoders, because the
        ' collection itself is not replaced.
        Assert.Equal({"HasEncoders"}, Raised(settings, Sub() settings.Encoders.Add(encoder)))
        Assert.True(settings.HasEncoders)
        Assert.Equal({"HasEncoders"}, Raised(settings, Sub() settings.Encoders.Remove(encoder)))
        Assert.False(settings.HasEncoders)
    End Sub

    <Fact>
    Public Sub ReplacedEncoders_MoveTheNotifications_AndNothingReadsAsNone()
        Dim settings As New ServerSettings
        Dim oldEncoders = settings.Encoders
        Dim newEncoders As New ObservableCollection(Of EncoderSettings)

        ' Replacing the collection raises Encoders and then HasEncoders. The handler must also
        ' move with it: it is detached from the old collection, so changes there raise nothing,
        ' and attached to the new one.
        Assert.Equal({"Encoders", "HasEncoders"}, Raised(settings, Sub() settings.Encoders = newEncoders))
        Assert.Empty(Raised(settings, Sub() oldEncoders.Add(New EncoderSettings)))
        Assert.Equal({"HasEncoders"}, Raised(settings, Sub() newEncoders.Add(New EncoderSettings)))

        ' Assigning Nothing must not throw, and HasEncoders then reads as False.
        settings.Encoders = Nothing
        Assert.False(settings.HasEncoders)
    End Sub

    <Fact>
    Public Sub PasswordSetToNothing_ReadsBackAsANewBlankPassword()
        ' Each password property set to Nothing reads back as a non-null Password that is not
        ' required and displays as empty.
        Dim settings As New ServerSettings With {.SettingsPassword = Nothing, .StartStopPassword = Nothing, .NowPlayingPassword = Nothing}

        For Each password In {settings.SettingsPassword, settings.StartStopPassword, settings.NowPlayingPassword}
            Assert.NotNull(password)
            Assert.False(password.IsRequired)
            Assert.Equal("", password.PasswordDisplay)
        Next
    End Sub

    <Fact>
    Public Sub PasswordDisplay_IsTenCirclesForAnyHash_AndEmptyForABlankOne()
        Dim password As New ServerSettings.Password

        ' Setting the hash raises PasswordMd5 and then PasswordDisplay, because the display is
        ' derived from the hash.
        Assert.Equal({"PasswordMd5", "PasswordDisplay"}, Raised(password, Sub() password.PasswordMd5 = "5f933566e6a228758725650790720349"))
        ' Any non-blank hash shows as ten copies of one fixed character, so the display does not
        ' depend on the hash value.
        Assert.Equal(New String(ChrW(&H25CF), 10), password.PasswordDisplay)
        ' A hash of only whitespace counts as blank and displays as empty.
        password.PasswordMd5 = "   "
        Assert.Equal("", password.PasswordDisplay)
    End Sub

End Class
