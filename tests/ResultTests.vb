''' <summary>
''' Pins the ToString format of each IEncoderManager result type: the result value comes first, then
''' any message and exception text, each joined by one space only when it is not empty.
''' </summary>
Public Class ResultTests

    <Fact>
    Public Sub EachResult_ShowsItsResultThenItsMessages()
        Assert.Equal("False busy", New IEncoderManager.BooleanResult(False, "busy").ToString)
        Assert.Equal("7 boom", New IEncoderManager.IntegerResult(7, New InvalidOperationException("boom")).ToString)
        Assert.Equal("2 slow", New IEncoderManager.DoubleResult(2, "slow").ToString)
        ' VoidResult has no value, so its text begins with the space before the message.
        Assert.Equal(" busy", New IEncoderManager.VoidResult("busy").ToString)
        Assert.Equal("ok", New IEncoderManager.ObjectResult(Of String)("ok").ToString)
    End Sub

    <Fact>
    Public Sub Messages_AppearOnlyWhenNotEmpty_AndNothingResultAddsNoText()
        Assert.Equal("True", New IEncoderManager.BooleanResult(True, "").ToString)
        Assert.Equal("", New IEncoderManager.VoidResult(CType(Nothing, Exception)).ToString)
        Assert.Equal(" boom", New IEncoderManager.ObjectResult(Of String)(New Exception("boom")).ToString)
        ' When both a message and an exception message are set, the message comes before the
        ' exception text.
        Dim both As New IEncoderManager.BooleanResult(False, "busy") With {.ExceptionMessage = "boom"}
        Assert.Equal("False busy boom", both.ToString)
    End Sub

End Class
