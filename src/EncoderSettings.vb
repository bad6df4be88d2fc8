' Holds the saved configuration of one encoder: identity, capture device, start behaviour, two
' enable-flag and API-key pairs, the destination servers it streams to and VST plugin parameters.
' Most setters raise PropertyChanged only when the value changes, in the same way as EncoderInfo.
' The list properties are created on first read, so callers can add to them straight away.
' CopySettingsFrom overwrites this instance from another one and makes a new ServerInfo for each
' destination, so the two instances share no server object.
Imports System.ComponentModel

Public Class EncoderSettings
    Implements INotifyPropertyChanged

    Public Event PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged

    Protected Friend Sub NotifyPropertyChanged(ByVal propName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propName))
    End Sub

    Private _EncoderName As String = "Streaming Encoder"
    Public Property EncoderName() As String
        Get
            Return _EncoderName
        End Get
        Set(value As String)
            If _EncoderName Is Nothing OrElse Not _EncoderName.Equals(value) Then
                _EncoderName = value
                NotifyPropertyChanged("EncoderName")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each new instance draws a fresh Guid. The setter raises no PropertyChanged, so a bound view
    ''' shows a changed Guid only after it rereads it.
    ''' </summary>
    Private _Guid As Guid = System.Guid.NewGuid
    Public Property Guid() As Guid
        Get
            Return _Guid
        End Get
        Set(value As Guid)
            _Guid = value
        End Set
    End Property

    ''' <summary>
    ''' The recorder values have no setter and nothing in this class writes them. They always hold
    ''' 44100, 2 channels and a 500 ms buffer.
    ''' </summary>
    Private _RecorderSampleRate As Integer = 44100
    Public ReadOnly Property RecorderSampleRate() As Integer
        Get
            Return _RecorderSampleRate
        End Get
    End Property

    Private _RecorderChannels As Integer = 2
    Public ReadOnly Property RecorderChannels() As Integer
        Get
            Return _RecorderChannels
        End Get
    End Property

    Private _RecorderBufferMilliseconds As Integer = 500
    Public ReadOnly Property RecorderBufferMilliseconds() As Integer
        Get
            Return _RecorderBufferMilliseconds
        End Get
    End Property

    Private _WaveDeviceId As Integer
    Public Property WaveDeviceId() As Integer
        Get
            Return _WaveDeviceId
        End Get
        Set(value As Integer)
            If Not _WaveDeviceId.Equals(value) Then
                _WaveDeviceId = value
                NotifyPropertyChanged("WaveDeviceId")
            End If
        End Set
    End Property

    Private _WaveInDeviceName As String
    Public Property WaveInDeviceName() As String
        Get
            Return _WaveInDeviceName
        End Get
        Set(value As String)
            If _WaveInDeviceName Is Nothing OrElse Not _WaveInDeviceName.Equals(value) Then
                _WaveInDeviceName = value
                NotifyPropertyChanged("WaveInDeviceName")
            End If
        End Set
    End Property

    Private _AutoStartEncoding As Boolean
    Public Property AutoStartEncoding() As Boolean
        Get
            Return _AutoStartEncoding
        End Get
        Set(value As Boolean)
            If Not _AutoStartEncoding.Equals(value) Then
                _AutoStartEncoding = value
                NotifyPropertyChanged("AutoStartEncoding")
            End If
        End Set
    End Property

    Private _ExternalReference As String = "Encoder1"
    Public Property ExternalReference() As String
        Get
            Return _ExternalReference
        End Get
        Set(value As String)
            If _ExternalReference Is Nothing OrElse Not _ExternalReference.Equals(value) Then
                _ExternalReference = value
                NotifyPropertyChanged("ExternalReference")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter replaces Nothing with an empty list, so it never returns Nothing. Assigning
    ''' Nothing stores it, and the next read makes a new empty list. Equals on a List is reference
    ''' equality, so assigning a different list with the same items still raises the event.
    ''' </summary>
    Private _DestinationServers As List(Of ServerInfo)
    Public Property DestinationServers() As List(Of ServerInfo)
        Get
            If _DestinationServers Is Nothing Then
                _DestinationServers = New List(Of ServerInfo)
            End If
            Return _DestinationServers
        End Get
        Set(value As List(Of ServerInfo))
            If _DestinationServers Is Nothing OrElse Not _DestinationServers.Equals(value) Then
                _DestinationServers = value
                NotifyPropertyChanged("DestinationServers")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lazy creation and reference comparison as DestinationServers.
    ''' </summary>
    Private _VstPlugins As List(Of VstPluginSettings)
    Public Property VstPlugins() As List(Of VstPluginSettings)
        Get
            If _VstPlugins Is Nothing Then
                _VstPlugins = New List(Of VstPluginSettings)
            End If
            Return _VstPlugins
        End Get
        Set(value As List(Of VstPluginSettings))
            If _VstPlugins Is Nothing OrElse Not _VstPlugins.Equals(value) Then
                _VstPlugins = value
                NotifyPropertyChanged("VstPlugins")
            End If
        End Set
    End Property

    Private _IsBrPlayerEnabled As Boolean
    Public Property IsBrPlayerEnabled() As Boolean
        Get
            Return _IsBrPlayerEnabled
        End Get
        Set(value As Boolean)
            If Not _IsBrPlayerEnabled.Equals(value) Then
                _IsBrPlayerEnabled = value
                NotifyPropertyChanged("IsBrPlayerEnabled")
            End If
        End Set
    End Property

    Private _BrPlayerApiKey As String
    Public Property BRPlayerApiKey() As String
        Get
            Return _BrPlayerApiKey
        End Get
        Set(value As String)
            If _BrPlayerApiKey Is Nothing OrElse Not _BrPlayerApiKey.Equals(value) Then
                _BrPlayerApiKey = value
                NotifyPropertyChanged("BRPlayerApiKey")
            End If
        End Set
    End Property

    Private _IsBRMyStationEnabled As Boolean
    Public Property IsBRMyStationEnabled() As Boolean
        Get
            Return _IsBRMyStationEnabled
        End Get
        Set(value As Boolean)
            If Not _IsBRMyStationEnabled.Equals(value) Then
                _IsBRMyStationEnabled = value
                NotifyPropertyChanged("IsBRMyStationEnabled")
            End If
        End Set
    End Property

    Private _BRMyStationApiKey As String
    Public Property BRMyStationApiKey() As String
        Get
            Return _BRMyStationApiKey
        End Get
        Set(value As String)
            If _BRMyStationApiKey Is Nothing OrElse Not _BRMyStationApiKey.Equals(value) Then
                _BRMyStationApiKey = value
                NotifyPropertyChanged("BRMyStationApiKey")
            End If
        End Set
    End Property

    ''' <summary>
    ''' With servers, the text is each server's ToString joined by commas, followed by the Guid; two
    ''' servers give "a:9999/m,b:8000/x - (guid)". With none, it falls back to the encoder name, as
    ''' in "Streaming Encoder (guid)".
    ''' </summary>
    Public Overrides Function ToString() As String
        If DestinationServers.Count > 0 Then
            Return String.Join(",", From d In DestinationServers Select s = d.ToString) &
                   String.Format(" - ({0})", Guid)
        Else
            Return String.Format("{0} ({1})", EncoderName, Guid)
        End If
    End Function

    ''' <summary>
    ''' Copies value by value through the setters, so each changed value raises its own
    ''' PropertyChanged, except Guid. A Nothing source leaves this instance untouched.
    ''' WaveInDeviceName and VstPlugins are not copied, and the recorder values cannot be.
    ''' </summary>
    Public Sub CopySettingsFrom(settings As EncoderSettings)
        If settings Is Nothing Then Return

        With settings
            Guid = .Guid
            EncoderName = .EncoderName
            AutoStartEncoding = .AutoStartEncoding
            ExternalReference = .ExternalReference

            'BrPlayer
            IsBrPlayerEnabled = .IsBrPlayerEnabled
            BRPlayerApiKey = .BRPlayerApiKey

            'BRMyStation
            IsBRMyStationEnabled = .IsBRMyStationEnabled
            BRMyStationApiKey = .BRMyStationApiKey

            WaveDeviceId = .WaveDeviceId

            ' The existing list object is kept and refilled rather than replaced, so anyone
            ' holding a reference to it sees the new servers. Each entry is a new ServerInfo
            ' filled by its own CopySettingsFrom.
            DestinationServers.Clear()
            For Each s In .DestinationServers
                Dim c As New ServerInfo
                c.CopySettingsFrom(s)
                DestinationServers.Add(c)
            Next

        End With
    End Sub

    ''' <summary>
    ''' Stores one plugin's saved state: its name and a map from parameter name to Single value.
    ''' Parameters starts as an empty dictionary, so it is never Nothing on a new instance.
    ''' </summary>
    Public Class VstPluginSettings
        Public PluginName As String
        Public Parameters As New Dictionary(Of String, Single)
    End Class

End Class
