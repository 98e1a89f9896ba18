''' <summary>
''' Pings localhost, then reads the PingError and ReplyAddress values that Ping_Host sets, and
''' expects the reply to begin with that address.
''' </summary>
Public Class PingHostTests
    <Fact>
    Public Sub PingHost_Loopback_NamesTheAddress()
        Dim reply As String = Ping_Host.PingHost("localhost", 2000)
        Assert.Equal("", Ping_Host.PingError)
        Assert.False(String.IsNullOrEmpty(Ping_Host.ReplyAddress))
        Assert.StartsWith("(Address: " & Ping_Host.ReplyAddress & ")", reply)
    End Sub
End Class
