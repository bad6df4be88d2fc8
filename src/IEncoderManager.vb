''' <summary>
''' API for the Encoder manager.  Can be added to OWIN but doesn't have this directly as we do not want this dependency in our core code.
''' </summary>
Public Interface IEncoderManager

    Class WaveDeviceInfo
        Public Property DeviceName As String
        Public Property DeviceId As Integer
    End Class

    ''' <summary>
    ''' Base class for a result
    ''' </summary>
    MustInherit Class ResultBase
        ''' <summary>
        ''' ! means an Exception
        ''' </summary>
        Public ExceptionMessage As String
        ''' <summary>
        ''' Per the constructors' summaries, success means both FailMessage and ExceptionMessage
        ''' are empty. Result alone does not tell whether the call worked.
        ''' </summary>
        Public FailMessage As String

        Public Overrides Function ToString() As String
            ' In Visual Basic a string comparison treats Nothing as "", so null and empty
            ' messages are both left out. Each message that is present gets a leading space;
            ' FailMessage "busy" alone gives " busy".
            Return If(FailMessage > "", " " & FailMessage, "") & If(ExceptionMessage > "", " " & ExceptionMessage, "")
        End Function
    End Class

    ''' <summary>
    ''' for calls that wish to return a boolean and have a failure message
    ''' </summary>
    Class BooleanResult
        Inherits ResultBase
        Public Result As Boolean

        ''' <summary>
        ''' Leaves Result False and both messages Nothing, which reads as a successful False.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' When there is no fail message and it works, just call it with true; on failing with a reason return False with the reason. Null = work, anything else is an error
        ''' </summary>
        Public Sub New(result As Boolean)
            Me.Result = result
        End Sub

        ''' <summary>
        ''' When there is no fail message and it works, just call it with true; on failing with a reason return False with the reason. Null = work, anything else is an error
        ''' </summary>
        Public Sub New(result As Boolean, failMessage As String)
            Me.Result = result
            Me.FailMessage = failMessage
        End Sub

        ''' <summary>
        ''' When there is an exception: just call it with false and an exception to wrap (or null) to return.
        ''' </summary>
        Public Sub New(result As Boolean, ex As Exception)
            Me.Result = result
            ' A null exception leaves ExceptionMessage Nothing, so the result then carries no
            ' error text at all. Only the message is kept, never the stack or the exception
            ' type.
            Me.ExceptionMessage = ex?.Message
        End Sub

        Public Overrides Function ToString() As String
            ' For example, BooleanResult(False, "busy") gives "False busy", and
            ' BooleanResult(True) gives "True".
            Return Result.ToString & MyBase.ToString
        End Function
    End Class


    ''' <summary>
    ''' Integer result
    ''' </summary>
    Class IntegerResult
        Inherits ResultBase
        Public Result As Integer

        Public Sub New()
        End Sub

        ''' <summary>
        ''' When there is no fail message and it works, just call it with 42 or whatever; on failing with a reason return nothing with the reason. Null = work, anything else is an error
        ''' </summary>
        Public Sub New(result As Integer)
            Me.Result = result
        End Sub

        ''' <summary>
        ''' When there is no fail message and it works, just call it with 72 or whatever; on failing with a reason nothing with the reason. Null = work, anything else is an error
        ''' </summary>
        Public Sub New(result As Integer, failMessage As String)
            Me.Result = result
            Me.FailMessage = failMessage
        End Sub


        ''' <summary>
        ''' When there is an exception: just call it with nothing and an exception to wrap (or null) to return.
        ''' </summary>
        Public Sub New(result As Integer, ex As Exception)
            Me.Result = result
            Me.ExceptionMessage = ex?.Message
        End Sub


        Public Overrides Function ToString() As String
            Return Result.ToString & MyBase.ToString
        End Function
    End Class


    ''' <summary>
    ''' Double result. Useful for VU meter values?
    ''' </summary>
    Class DoubleResult
        Inherits ResultBase
        Public Result As Double

        Public Sub New()
        End Sub

        ''' <summary>
        ''' When there is no fail message and it works, just call it with 42 or whatever; on failing with a reason return nothing with the reason. Null = work, anything else is an error
        ''' </summary>
        Public Sub New(result As Double)
            Me.Result = result
        End Sub

        ''' <summary>
        ''' When there is no fail message and it works, just call it with 72 or whatever; on failing with a reason nothing with the reason. Null = work, anything else is an error
        ''' </summary>
        Public Sub New(result As Double, failMessage As String)
            Me.Result = result
            Me.FailMessage = failMessage
        End Sub


        ''' <summary>
        ''' When there is an exception: just call it with nothing and an exception to wrap (or null) to return.
        ''' </summary>
        Public Sub New(result As Double, ex As Exception)
            Me.Result = result
            Me.ExceptionMessage = ex?.Message
        End Sub

        Public Overrides Function ToString() As String
            ' Double.ToString() uses the current culture, so the decimal separator in this
            ' text depends on the machine.
            Return Result.ToString & MyBase.ToString
        End Function

    End Class


    ''' <summary>
    ''' For those that simply return nothing.
    ''' </summary>
    Class VoidResult
        Inherits ResultBase

        ''' <summary>
        ''' With no message, a VoidResult counts as success.
        ''' </summary>
        Sub New()
        End Sub

        ''' <summary>
        ''' When there is a simple failure, tell us a reason.
        ''' </summary>
        Sub New(failMessage As String)
            Me.FailMessage = failMessage
        End Sub

        ''' <summary>
        ''' When there is an exception: just call it with an exception to wrap (or null) to return.
        ''' </summary>
        Sub New(ex As Exception)
            Me.ExceptionMessage = ex?.Message
        End Sub

        Public Overrides Function ToString() As String
            Return MyBase.ToString
        End Function
    End Class


    ''' <summary>
    ''' If a call may return null, but still wish to have an exception/fail message
    ''' </summary>
    Class ObjectResult(Of T)
        Inherits ResultBase
        Public Result As T

        Public Sub New()
        End Sub

        ''' <summary>
        ''' When there is no fail message and it works, just send the result in (never send null result without fail message!; on failing with a reason return False with the reason. Null = work, anything else is an error
        ''' </summary>
        Public Sub New(result As T)
            ' A Nothing result passed here carries no message and reads as success, which the
            ' summary forbids.
            Me.Result = result
        End Sub

        ''' <summary>
        ''' When there is no fail message and it works, just send the result in; on failing with a reason and no result, return nothing with the reason. Null = work, anything else is an error
        ''' </summary>
        Public Sub New(result As T, failMessage As String)
            Me.Result = result
            Me.FailMessage = failMessage
        End Sub

        ''' <summary>
        ''' On an error that has a return exception, just send in null for result
        ''' </summary>
        Public Sub New(ex As Exception)
            ' Result stays at the default of T, for example Nothing for reference types or 0
            ' for Integer.
            Me.ExceptionMessage = ex?.Message
        End Sub

        ''' <summary>
        ''' On failing with both a fail message and exception.
        ''' </summary>
        Public Sub New(result As T, ex As Exception)
            Me.Result = result
            Me.ExceptionMessage = ex?.Message
        End Sub

        Public Overrides Function ToString() As String
            ' A Nothing Result adds nothing, so the text is then only the messages.
            Return Result?.ToString & MyBase.ToString
        End Function
    End Class


    ''' <summary>
    ''' For returning a waveinDevice
    ''' </summary>
    Function GetWaveInDevices() As List(Of WaveDeviceInfo)

    ''' <summary>
    ''' Resets the encoders after an EXTERNAL change to ProEncoder.ini
    ''' May be a good idea to SetServerSettings FIRST before doing this so that
    ''' gets proper paths, passwords etc.
    ''' </summary>
    Function ReReadLicense() As Task(Of BooleanResult)

    ''' <summary>
    ''' Encoders are identified by their guid string. Success or failure is reported through the
    ''' BooleanResult, not through an exception.
    ''' </summary>
    Function StartEncoder(guid As String) As BooleanResult
    Function StopEncoder(guid As String) As BooleanResult
    ''' <summary>
    ''' A single BooleanResult covers all encoders, so it cannot show which encoder failed.
    ''' </summary>
    Function StartAllEncoders() As BooleanResult
    Function StopAllEncoders() As BooleanResult

    ''' <summary>
    ''' A failed lookup comes back as an ObjectResult whose messages are set.
    ''' </summary>
    Function GetRecentEvents(guid As String, topItemCount As Integer) As ObjectResult(Of List(Of EventLogItem))

    ''' <summary>
    ''' Get a list of the names from the server's interfaces (all encoders). 
    ''' </summary>
    Function GetAllEncodersInfo() As List(Of EncoderInfo)

    ''' <summary>
    ''' Get the info for just one encoder
    ''' </summary>
    Function GetEncoderInfo(guid As String) As ObjectResult(Of EncoderInfo)

    ''' <summary>
    ''' return or set server-wide xml settings (passwords, paths etc)
    ''' </summary>
    Function GetServerSettings() As ServerSettings

    ''' <summary>
    ''' Set in this whole structure to update ProEncoder.ini (if it needed to change) and re-create any encoder that has changed too. None of this will be sent up to those connected but will come back to us through events. 
    ''' Logging can optionally turned off if you had to send one for something you liked but something else needed changing.
    ''' </summary>
    Function SetServerSettings(serverSettings As ServerSettings) As BooleanResult

    ''' <summary>
    ''' Using the encoder Guid.  Call from an external source with the encoder system, the encoder's GUID, or the "system timer" process (see External reference below).  Use old-style characters if you have to a la NowPlayingSimple.  The XML and API versions use separate title and artist fields.
    ''' </summary>
    ''' <param name="title">0x2022 format old style "artist chr8226 title" If your string contains a Chr(8226) then it knows that the user wants the artist and title set separately. Do the string and the encoder option do the same thing? No.  The encoder option is used to auto-derive the format BEFORE the string passes to the encoder. If set to auto- and there is a Chr(8226) in the string then the system will trip separate title and artist. This function simply puts the string in as-is.</param>
    ''' <param name="artist">Not checked</param>
    Function SetNowPlaying(guid As String, title As String, artist As String) As BooleanResult

    ''' <summary>
    ''' Using an EXTERNAL reference (do not implement here)
    ''' </summary>
    Function SetNowPlayingByExternalReference(reference As String, title As String, artist As String) As BooleanResult

End Interface
