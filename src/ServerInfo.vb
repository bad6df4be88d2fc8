' Describes one streaming destination: primary and optional secondary host, port, credentials,
' mount, stream metadata, protocol and output audio format. Only PrimaryHost, SecondaryHost and
' IsSecondaryHostEnabled raise PropertyChanged; the other setters just store the value. Toggling
' IsSecondaryHostEnabled can switch PrimaryHost between two fixed host names, and
' IsPrimaryHostGaldeLio is worked out from PrimaryHost on each read. EncoderSettings copies
' instances through CopySettingsFrom.
Imports System.ComponentModel

Public Class ServerInfo
    Implements INotifyPropertyChanged

    Public Event PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged

    Protected Friend Sub NotifyPropertyChanged(ByVal propName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propName))
    End Sub

    ''' <summary>
    ''' With this default, IsPrimaryHostGaldeLio is True on a new instance, because the host ends
    ''' with the encodercloud suffix tested below.
    ''' </summary>
    Private _PrimaryHost As String = "UKSouthA.streaming.encodercloud.example"
    Public Property PrimaryHost() As String
        Get
            Return _PrimaryHost
        End Get
        Set(value As String)
            If _PrimaryHost Is Nothing OrElse Not _PrimaryHost.Equals(value) Then
                ' Nothing is stored as "" and whitespace is trimmed, so after any assignment
                ' the getter never returns Nothing. IsPrimaryHostGaldeLio is raised as well
                ' because it is derived from this field.
                _PrimaryHost = If(value, "").Trim
                NotifyPropertyChanged("PrimaryHost")
                NotifyPropertyChanged("IsPrimaryHostGaldeLio")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Compares the end of the stored field, ignoring case and with no dot boundary. So
    ''' "streaming.encoderhost.example" and "xstreaming.encoderhost.example" give True, while
    ''' "streaminga.encoderhost.example" gives False because the text before the domain differs.
    ''' Blank or Nothing gives False.
    ''' </summary>
    Public ReadOnly Property IsPrimaryHostGaldeLio() As Boolean
        Get
            If String.IsNullOrWhiteSpace(_PrimaryHost) Then Return False
            If _PrimaryHost.EndsWith("streaming.encoderhost.example", StringComparison.InvariantCultureIgnoreCase) Then Return True
            If _PrimaryHost.EndsWith("streaming.encodercloud.example", StringComparison.InvariantCultureIgnoreCase) Then Return True

            Return False
        End Get
    End Property

    ''' <summary>
    ''' Unlike PrimaryHost, this setter stores the value as given, without trimming and without
    ''' turning Nothing into an empty string.
    ''' </summary>
    Private _SecondaryHost As String = "streamingb.encoderhost.example"
    Public Property SecondaryHost() As String
        Get
            Return _SecondaryHost
        End Get
        Set(value As String)
            If _SecondaryHost Is Nothing OrElse Not _SecondaryHost.Equals(value) Then
                _SecondaryHost = value
                NotifyPropertyChanged("SecondaryHost")
            End If
        End Set
    End Property

    Private _IsSecondaryHostEnabled As Boolean
    Public Property IsSecondaryHostEnabled() As Boolean
        Get
            Return _IsSecondaryHostEnabled
        End Get
        Set(value As Boolean)
            If Not _IsSecondaryHostEnabled.Equals(value) Then
                _IsSecondaryHostEnabled = value

                ' Switches between the two fixed host names only when PrimaryHost equals one of
                ' them exactly, ignoring case. Enabling with "Streaming.EncoderHost.example"
                ' stores "streaminga.encoderhost.example", and disabling turns it back into the
                ' lower-case "streaming.encoderhost.example". Any other host is left alone.
                If _IsSecondaryHostEnabled Then
                    If String.Equals(PrimaryHost, "streaming.encoderhost.example", StringComparison.InvariantCultureIgnoreCase) Then
                        ' Going through the PrimaryHost setter raises PrimaryHost and
                        ' IsPrimaryHostGaldeLio before IsSecondaryHostEnabled is raised below, so
                        ' listeners see the host change first.
                        PrimaryHost = "streaminga.encoderhost.example"
                    End If
                Else
                    If String.Equals(PrimaryHost, "streaminga.encoderhost.example", StringComparison.InvariantCultureIgnoreCase) Then
                        PrimaryHost = "streaming.encoderhost.example"
                    End If
                End If

                NotifyPropertyChanged("IsSecondaryHostEnabled")
            End If
        End Set
    End Property

    ''' <summary>
    ''' From here on the setters store without raising PropertyChanged, so a bound view does not
    ''' refresh when these values change in code.
    ''' </summary>
    Private _Port As Integer = 9999
    Public Property Port() As Integer
        Get
            Return _Port
        End Get
        Set(value As Integer)
            _Port = value
        End Set
    End Property

    Private _NonBlocking As Boolean
    Public Property NonBlocking() As Boolean
        Get
            Return _NonBlocking
        End Get
        Set(value As Boolean)
            _NonBlocking = value
        End Set
    End Property

    Private _Username As String = "source"
    Public Property Username() As String
        Get
            Return _Username
        End Get
        Set(value As String)
            _Username = value
        End Set
    End Property

    Private _Password As String = ""
    Public Property Password() As String
        Get
            Return _Password
        End Get
        Set(value As String)
            _Password = value
        End Set
    End Property

    Private _Mount As String = "myStation"
    Public Property Mount() As String
        Get
            Return _Mount
        End Get
        Set(value As String)
            _Mount = value
        End Set
    End Property

    Private _Name As String = "no name"
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(value As String)
            _Name = value
        End Set
    End Property

    Private _Description As String = "My Stream Description"
    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(value As String)
            _Description = value
        End Set
    End Property

    Private _Genre As String = "various"
    Public Property Genre() As String
        Get
            Return _Genre
        End Get
        Set(value As String)
            _Genre = value
        End Set
    End Property

    Public Enum ProtocolsEnum
        SHOUT_PROTOCOL_HTTP = 0
        SHOUT_PROTOCOL_XAUDIOCAST = 1
        SHOUT_PROTOCOL_ICY = 2
        SHOUT_PROTOCOL_ROARAUDIO = 3
    End Enum

    Private _Protocol As ProtocolsEnum = ProtocolsEnum.SHOUT_PROTOCOL_HTTP
    Public Property Protocol() As ProtocolsEnum
        Get
            Return _Protocol
        End Get
        Set(value As ProtocolsEnum)
            _Protocol = value
        End Set
    End Property

    ''' <summary>
    ''' These are public fields with no notification. CopySettingsFrom does not copy them, so a copy
    ''' keeps its own defaults of 44100 and 2, or whatever was set on it.
    ''' </summary>
    Public SourceSampleRate As Integer = 44100
    Public SourceChannels As Integer = 2

    ''' <summary>
    ''' The explicit values 1 and 4 are not contiguous, so code must not assume the members are
    ''' numbered in sequence. Each member carries DescriptionAttribute text.
    ''' </summary>
    Public Enum FormatsEnum
        <Description("MP3")>
        SHOUT_FORMAT_MP3 = 1

        <Description("AAC+")>
        SHOUT_FORMAT_AACPLUS = 4
    End Enum

    Private _OutAudioFormat As FormatsEnum = FormatsEnum.SHOUT_FORMAT_MP3
    Public Property OutAudioFormat() As FormatsEnum
        Get
            Return _OutAudioFormat
        End Get
        Set(value As FormatsEnum)
            _OutAudioFormat = value
        End Set
    End Property

    ''' <summary>
    ''' The underlying value is the rate itself, so casting OutSampleRate to Integer gives 44100 or
    ''' 48000 directly.
    ''' </summary>
    Public Enum SampleRateEnum
        <Description("44,100")>
        BR44100 = 44100

        <Description("48,000")>
        BR48000 = 48000
    End Enum

    Private _OutSampleRate As SampleRateEnum = SampleRateEnum.BR44100

    Public Property OutSampleRate() As SampleRateEnum
        Get
            Return _OutSampleRate
        End Get
        Set(value As SampleRateEnum)
            _OutSampleRate = value
        End Set
    End Property

    ''' <summary>
    ''' The values equal the channel count, so casting gives 1 or 2.
    ''' </summary>
    Public Enum ChannelsEnum
        Mono = 1
        Stereo = 2
    End Enum

    Private _OutChannels As ChannelsEnum = ChannelsEnum.Stereo
    Public Property OutChannels() As ChannelsEnum
        Get
            Return _OutChannels
        End Get
        Set(value As ChannelsEnum)
            _OutChannels = value
        End Set
    End Property

    ''' <summary>
    ''' Each value equals the Kbit figure in its description, so casting the default BR128 to
    ''' Integer gives 128.
    ''' </summary>
    Public Enum BitRateEnum
        <Description("8 Kbit")>
        BR8 = 8
        <Description("16 Kbit")>
        BR16 = 16
        <Description("24 Kbit")>
        BR24 = 24
        <Description("32 Kbit")>
        BR32 = 32
        <Description("40 Kbit")>
        BR40 = 40
        <Description("48 Kbit")>
        BR48 = 48
        <Description("56 Kbit")>
        BR56 = 56
        <Description("64 Kbit")>
        BR64 = 64
        <Description("80 Kbit")>
        BR80 = 80
        <Description("96 Kbit")>
        BR96 = 96
        <Description("112 Kbit")>
        BR112 = 112
        <Description("128 Kbit")>
        BR128 = 128
        <Description("160 Kbit")>
        BR160 = 160
        <Description("192 Kbit")>
        BR192 = 192
        <Description("224 Kbit")>
        BR224 = 224
        <Description("256 Kbit")>
        BR256 = 256
        <Description("320 Kbit")>
        BR320 = 320
    End Enum

    Private _OutBitRate As BitRateEnum = BitRateEnum.BR128
    Public Property OutBitRate() As BitRateEnum
        Get
            Return _OutBitRate
        End Get
        Set(value As BitRateEnum)
            _OutBitRate = value
        End Set
    End Property

    ''' <summary>
    ''' Returns host:port/mount, for example
    ''' "UKSouthA.streaming.encodercloud.example:9999/myStation" for a new instance.
    ''' EncoderSettings.ToString joins these for its destinations.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return String.Format("{0}:{1}/{2}", PrimaryHost, Port, Mount)
    End Function

    ''' <summary>
    ''' Copies every setting except SourceSampleRate and SourceChannels, going through the setters.
    ''' A Nothing source leaves this instance unchanged.
    ''' </summary>
    Public Sub CopySettingsFrom(server As ServerInfo)
        If server Is Nothing Then Return

        With server
            Name = .Name
            Description = .Description
            Genre = .Genre

            ' The flag is set before the primary host, so its swap cannot change the copied host.
            IsSecondaryHostEnabled = .IsSecondaryHostEnabled
            PrimaryHost = .PrimaryHost
            SecondaryHost = .SecondaryHost

            ' These setters raise no events, so after a copy listeners have been told only about
            ' the host and secondary-host changes.
            Port = .Port
            Protocol = .Protocol
            Username = .Username
            Password = .Password
            Mount = .Mount
            NonBlocking = .NonBlocking

            OutAudioFormat = .OutAudioFormat
            OutSampleRate = .OutSampleRate
            OutBitRate = .OutBitRate
            OutChannels = .OutChannels

        End With
    End Sub

End Class
