''' <summary>
''' Checks that GetServiceAddress builds an http address on the BrEncoder/v1 path, uses the port it
''' is given, and substitutes 6999 when the port is zero.
''' </summary>
Public Class UtilitiesTests

    <Fact>
    Public Sub GetServiceAddress_UsesThePortGivenAndTakesServerTcpPortForZero()
        Assert.Equal("http://encoders.local:8080/BrEncoder/v1", Utilities.GetServiceAddress("encoders.local", 8080))
        Assert.Equal("http://127.0.0.1:6999/BrEncoder/v1", Utilities.GetServiceAddress("127.0.0.1", 0))
    End Sub

End Class
