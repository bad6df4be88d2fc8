''' <summary>
''' This is a structure, so each callback gets its own copy, and unset levels read as 0.
''' </summary>
Public Structure EncoderLevels
    Public LeftLevel As Double
    Public RightLevel As Double
End Structure

''' <summary>
''' All events that get called in this encoder manager system.  Process these messages into NetWpf etc for GUI or error handling and update outside sources here
''' </summary>
Public Interface IEncoderManagerCallback

    ''' <summary>
    ''' Every callback names its encoder by guid, so one callback object can serve all encoders.
    ''' </summary>
    Sub LevelsChanged(encoderGuid As String, encoderLevels As EncoderLevels)
    Sub NowPlayingChanged(encoderGuid As String, nowPlayingSimple As String, nowPlayingTitle As String, nowPlayingArtist As String)
    Sub NewLogEvents(encoderGuid As String, events As List(Of EventLogItem))
    Sub IsStreamingChanged(encoderGuid As String, isStreaming As Boolean)
    Sub StatusChanged(encoderGuid As String, newStatus As EncoderInfo.EncoderStatus)

End Interface
