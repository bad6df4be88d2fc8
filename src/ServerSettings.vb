' Holds server-wide settings: a profile name, the license mode and its feature flags, an
' observable collection of encoder settings, and three Password objects. Each setter raises
' PropertyChanged only when the new value differs from the stored one. Replacing the Encoders
' collection, or adding or removing items in the current one, also raises HasEncoders, because the
' WithEvents field follows CollectionChanged. The password getters rebuild a Password if the field
' holds Nothing, so readers never get a null password.
Imports System.ComponentModel

''' <summary>
''' All xml settings for all encoders
''' </summary>
Public Class ServerSettings
    Implements INotifyPropertyChanged

    Public ProfileName As String = "Profile1"
    ''' <summary>
    ''' All encoders
    ''' </summary>
    Private WithEvents _Encoders As New ObjectModel.ObservableCollection(Of EncoderSettings)

    ''' <summary>
    ''' All encoders
    ''' </summary>
    Public Property Encoders As ObjectModel.ObservableCollection(Of EncoderSettings)
        Get
            Return _Encoders
        End Get
        Set(value As ObjectModel.ObservableCollection(Of EncoderSettings))
            ' ObservableCollection does not override Equals, so this compares references:
            ' assigning the same instance raises nothing, while a different instance with
            ' identical items still notifies. Because the field is WithEvents, the assignment also
            ' moves the CollectionChanged handler to the new collection.
            If _Encoders Is Nothing OrElse Not _Encoders.Equals(value) Then
                _Encoders = value
                NotifyPropertyChanged("Encoders")
                NotifyPropertyChanged("HasEncoders")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Item changes leave the Encoders reference unchanged, so only the derived HasEncoders is
    ''' re-notified here.
    ''' </summary>
    Private Sub _Encoders_CollectionChanged(sender As Object, e As Specialized.NotifyCollectionChangedEventArgs) Handles _Encoders.CollectionChanged
        NotifyPropertyChanged("HasEncoders")
    End Sub

    ''' <summary>
    ''' True if encoders are known
    ''' </summary>
    Public ReadOnly Property HasEncoders As Boolean
        Get
            ' The setter accepts Nothing, so the collection can be missing. That case counts as no
            ' encoders.
            If _Encoders Is Nothing Then Return False
            Return _Encoders.Any
        End Get
    End Property

    ''' <summary>
    ''' The Product is Free, Standard or Professional?
    ''' </summary>
    Public Property LicenseMode As LicenseModeEnum = LicenseModeEnum.Free

    ''' <summary>
    ''' model restriction, false except professional
    ''' </summary>
    Public Property SecondaryServersEnabled As Boolean = False
    ''' <summary>
    ''' model restriction, false except standard and professional
    ''' </summary>
    Public Property MultipleServersEnabled As Boolean = False
    ''' <summary>
    ''' model restriction, false for free
    ''' </summary>
    Public Property MultipleEncodersEnabled As Boolean = False


    Private _SettingsPassword As New Password
    Private _StartStopPassword As New Password
    Private _NowPlayingPassword As New Password

    Public Property SettingsPassword As Password
        Get
            ' The setter can store Nothing. The getter silently replaces it with a default
            ' Password, with no change notification. The same pattern is used for the other two
            ' passwords.
            If _SettingsPassword Is Nothing Then
                _SettingsPassword = New Password
            End If
            Return _SettingsPassword
        End Get
        Set(value As Password)
            ' Password has no Equals override, so this is a reference check. Edits made inside the
            ' current Password raise that object's own PropertyChanged, not this class's event.
            If _SettingsPassword Is Nothing OrElse Not _SettingsPassword.Equals(value) Then
                _SettingsPassword = value
                NotifyPropertyChanged("SettingsPassword")
            End If
        End Set
    End Property

    Public Property StartStopPassword As Password
        Get
            If _StartStopPassword Is Nothing Then
                _StartStopPassword = New Password
            End If
            Return _StartStopPassword
        End Get
        Set(value As Password)
            If _StartStopPassword Is Nothing OrElse Not _StartStopPassword.Equals(value) Then
                _StartStopPassword = value
                NotifyPropertyChanged("StartStopPassword")
            End If
        End Set
    End Property

    Public Property NowPlayingPassword As Password
        Get
            If _NowPlayingPassword Is Nothing Then
                _NowPlayingPassword = New Password
            End If
            Return _NowPlayingPassword
        End Get
        Set(value As Password)
            If _NowPlayingPassword Is Nothing OrElse Not _NowPlayingPassword.Equals(value) Then
                _NowPlayingPassword = value
                NotifyPropertyChanged("NowPlayingPassword")
            End If
        End Set
    End Property

    Public Class Password
        Implements INotifyPropertyChanged

        Private _IsRequired As Boolean
        Private _PasswordMd5 As String

        Public Property IsRequired As Boolean
            Get
                Return _IsRequired
            End Get
            Set(value As Boolean)
                If Not _IsRequired.Equals(value) Then
                    _IsRequired = value
                    NotifyPropertyChanged("IsRequired")
                End If
            End Set
        End Property

        Public Property PasswordMd5 As String
            Get
                Return _PasswordMd5
            End Get
            Set(value As String)
                ' String.Equals compares text. When the stored hash is Nothing, every assignment
                ' notifies, including assigning Nothing again.
                If _PasswordMd5 Is Nothing OrElse Not _PasswordMd5.Equals(value) Then
                    _PasswordMd5 = value
                    NotifyPropertyChanged("PasswordMd5")
                    ' PasswordDisplay is derived from PasswordMd5, so bindings to it must be told
                    ' when the hash changes.
                    NotifyPropertyChanged("PasswordDisplay")
                End If
            End Set
        End Property

        Public ReadOnly Property PasswordDisplay As String
            Get
                ' A blank or whitespace-only hash shows as empty. Any other hash shows ten copies
                ' of one mask character, so the display length never depends on the stored value.
                If String.IsNullOrWhiteSpace(PasswordMd5) Then
                    Return ""
                Else
                    Return New String(ChrW(&H25CF), 10)
                End If
            End Get
        End Property


#Region "IPropertyChangedImplementation"
        Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged
        Protected Friend Sub NotifyPropertyChanged(ByVal propName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propName))
        End Sub
#End Region
    End Class

    ''' <summary>
    ''' The numeric values are explicit, so Free (0) is also the value of an unset field.
    ''' </summary>
    Public Enum LicenseModeEnum
        Free = 0
        Standard = 1
        Professional = 2
    End Enum


#Region "IPropertyChangedImplementation"
    Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged
    Protected Friend Sub NotifyPropertyChanged(ByVal propName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propName))
    End Sub
#End Region

End Class
