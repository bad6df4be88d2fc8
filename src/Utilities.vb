''' <summary>
''' Useful utility stuff
''' </summary>
Public Class Utilities

    ''' <summary>
    ''' The path, so all IP4 connections with this are to this server or site
    ''' </summary>
    Public Const ApplicationBasePath = "BrEncoder/v1"

    Public Const ServerTcpPort = 6999

    Public Const AppCenterID = "YOUR-APPCENTER-APP-ID"

    ''' <summary>
    ''' The product ID this encoder manager lives in. In the future there may be other kinds of encoders or similar in OTHER products or services
    ''' </summary>
    Public Const LICENSE_PRODUCTID As Integer = 10401

    Public Shared Function GetServiceAddress(serverAddress As String, serverPort As Integer) As String

        If serverPort = 0 Then serverPort = ServerTcpPort
        ' The address is inserted as given, with no check.
        Dim serverNameForUrl As String = serverAddress & ":" & serverPort.ToString
        Return String.Format("http://{0}/{1}", serverNameForUrl, ApplicationBasePath)
    End Function

End Class
