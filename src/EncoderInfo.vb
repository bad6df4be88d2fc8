' Holds the current state of one encoder: its name, streaming flag, now-playing text and an
' OK/Warning/Stopped status. Each property setter stores the new value and raises PropertyChanged
' with the property's name, so bound views refresh without polling. Guid and ExternalReference are
' plain public fields and raise no event when they change.
Imports System.ComponentModel

Public Class EncoderInfo
    Implements INotifyPropertyChanged

    Public Event PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Every setter below calls this. Protected Friend lets derived types and code in the same
    ''' assembly raise the event for a property name too.
    ''' </summary>
    Protected Friend Sub NotifyPropertyChanged(ByVal propName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propName))
    End Sub

    Public Enum EncoderStatus
        Stopped
        Warning
        OK
    End Enum

    Private _EncoderName As String
    Public Property EncoderName() As String
        Get
            Return _EncoderName
        End Get
        Set(value As String)
            ' String setters compare with the stored value before raising. A stored Nothing always
            ' counts as a change, so setting Nothing over Nothing still raises the event, while
            ' setting "A" over "A" does not.
            If _EncoderName Is Nothing OrElse Not _EncoderName.Equals(value) Then
                _EncoderName = value
                NotifyPropertyChanged("EncoderName")
            End If
        End Set
    End Property

    Public Guid As String
    Public ExternalReference As String

    Private _IsStreaming As Boolean
    Public Property IsStreaming() As Boolean
        Get
            Return _IsStreaming
        End Get
        Set(value As Boolean)
            ' Boolean and enum setters have no null case, so they raise only when the value really
            ' differs, for example False to True.
            If Not _IsStreaming.Equals(value) Then
                _IsStreaming = value
                NotifyPropertyChanged("IsStreaming")
            End If
        End Set
    End Property

    Private _NowPlayingSimple As String
    Public Property NowPlayingSimple() As String
        Get
            Return _NowPlayingSimple
        End Get
        Set(value As String)
            If _NowPlayingSimple Is Nothing OrElse Not _NowPlayingSimple.Equals(value) Then
                _NowPlayingSimple = value
                NotifyPropertyChanged("NowPlayingSimple")
            End If
        End Set
    End Property

    Private _NowPlayingTitle As String
    Public Property NowPlayingTitle() As String
        Get
            Return _NowPlayingTitle
        End Get
        Set(value As String)
            If _NowPlayingTitle Is Nothing OrElse Not _NowPlayingTitle.Equals(value) Then
                _NowPlayingTitle = value
                NotifyPropertyChanged("NowPlayingTitle")
            End If
        End Set
    End Property

    Private _NowPlayingArtist As String
    Public Property NowPlayingArtist() As String
        Get
            Return _NowPlayingArtist
        End Get
        Set(value As String)
            If _NowPlayingArtist Is Nothing OrElse Not _NowPlayingArtist.Equals(value) Then
                _NowPlayingArtist = value
                NotifyPropertyChanged("NowPlayingArtist")
            End If
        End Set
    End Property

    Private _Status As EncoderStatus
    Public Property Status() As EncoderStatus
        Get
            Return _Status
        End Get
        Set(value As EncoderStatus)
            If Not _Status.Equals(value) Then
                _Status = value
                NotifyPropertyChanged("Status")
            End If
        End Set
    End Property

End Class
