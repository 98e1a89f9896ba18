Imports System
Imports System.Text
Imports System.Net.NetworkInformation
Public Module Ping_Host
    ''' <summary>
    ''' Hop limit copied into PingOptions.Ttl for every request; each router on the path lowers it,
    ''' and the request is dropped with TtlExpired once it reaches zero.
    ''' </summary>
    Private TTL As Integer = 128
    ''' <summary>
    ''' False lets the echo request be fragmented; when True, a payload too large for a link on the
    ''' path comes back as PacketTooBig instead.
    ''' </summary>
    Private DontFragment As Boolean = False
    ''' <summary>
    ''' Its ASCII bytes become the echo payload on each call, so the length of this text sets how
    ''' many bytes are sent and, on success, what Buffer size reports.
    ''' </summary>
    Private bufferData As String = "bbbbbbbbbbbbbbbbbbbbbbbbbbbbbbbb"
    ''' <summary>
    ''' Shared results of the last call: the four Reply fields are written only on success, so a
    ''' failed ping leaves them holding the previous success, while PingError is cleared at the
    ''' start of every call and then holds the failure text or exception message.
    ''' </summary>
    Public ReplyAddress, ReplyRoundtripTime, ReplyTTL, ReplyBuffer, PingError As String

    ''' <summary>
    ''' Sends one ICMP echo to Host_Name, waiting at most Time_Out milliseconds, and returns a
    ''' one-line text summary; the ByRef arguments are only read. Callers that need the separate
    ''' reply values read the module fields afterwards, and only after a successful status.
    ''' </summary>
    Public Function PingHost(ByRef Host_Name As String, ByRef Time_Out As Integer) As String
        Try
            Dim pinger As Ping = New Ping
            Dim options As PingOptions = New PingOptions
            Dim Reply As String = ""
            ' Cleared first so that an empty PingError after the call means the status was
            ' Success.
            PingError = ""
            options.Ttl = TTL
            options.DontFragment = DontFragment

            Dim buffer As Byte() = System.Text.Encoding.ASCII.GetBytes(bufferData)
            ' Synchronous: blocks the calling thread until a reply arrives or the timeout passes.
            ' A host name that cannot be resolved, or a null name, raises an exception here rather
            ' than returning a status, so it lands in the Catch.
            Dim pingResult As PingReply = pinger.Send(Host_Name, Time_Out, buffer, options)
            ' The PingReply is a separate object from the Ping, so pingResult can still be read
            ' after this disposal.
            pinger.Dispose()

            If (pingResult.Status = IPStatus.Success) Then
                ' Example: a reply taking 4 ms whose IP header carries TTL 64 gives "(Address:
                ' addr) (RoundTrip time: 4) (Time to live: 64) (Buffer size: n)" with n the echoed
                ' payload length; the TTL shown is the one on the received reply, not the 128 that
                ' was sent.
                Reply = "(Address: " & pingResult.Address.ToString() & ")" & _
                    " (RoundTrip time: " & pingResult.RoundtripTime & ")" & _
                    " (Time to live: " & pingResult.Options?.Ttl & ")" & _
                    " (Buffer size: " & pingResult.Buffer.Length & ")"
                ReplyAddress = pingResult.Address.ToString()
                ' RoundtripTime is a Long in milliseconds and is converted implicitly to text
                ' here, as is the Integer buffer length below.
                ReplyRoundtripTime = pingResult.RoundtripTime
                ' Options can be Nothing on a reply, so this stores an empty string rather than
                ' dereferencing it; the summary line above uses ?. for the same reason, which
                ' concatenates as an empty TTL.
                ReplyTTL = If(pingResult.Options Is Nothing, "", CStr(pingResult.Options.Ttl))
                ReplyBuffer = pingResult.Buffer.Length
            Else
                ' Each non-success status maps to its own text after the host name as the caller
                ' passed it, e.g. a timeout on "server1" gives "(Address: server1) TimedOut"; the
                ' same text goes to both Reply and PingError. The tests run top to bottom and the
                ' first match wins.
                If (pingResult.Status = IPStatus.TimedOut) Then
                    Reply = "(Address: " & Host_Name & ")" & " TimedOut"
                    PingError = Reply
                Else
                    If (pingResult.Status = IPStatus.BadDestination) Then
                        Reply = "(Address: " & Host_Name & ")" & " Bad Destination"
                        PingError = Reply
                    Else
                        If (pingResult.Status = IPStatus.BadRoute) Then
                            Reply = "(Address: " & Host_Name & ")" & " Bad Route"
                            PingError = Reply
                        Else
                            If (pingResult.Status = IPStatus.DestinationHostUnreachable) Then
                                Reply = "(Address: " & Host_Name & ")" & " Destination Host Unreachable"
                                PingError = Reply
                            Else
                                If (pingResult.Status = IPStatus.DestinationNetworkUnreachable) Then
                                    Reply = "(Address: " & Host_Name & ")" & " Destination Network Unreachable"
                                    PingError = Reply
                                Else
                                    If (pingResult.Status = IPStatus.DestinationPortUnreachable) Then
                                        Reply = "(Address: " & Host_Name & ")" & " Destination Port Unreachable"
                                        PingError = Reply
                                    Else
                                        If (pingResult.Status = IPStatus.DestinationProtocolUnreachable) Then
                                            Reply = "(Address: " & Host_Name & ")" & " Destination Prohibited"
                                            PingError = Reply
                                        Else
                                            If (pingResult.Status = IPStatus.DestinationProtocolUnreachable) Then
                                                Reply = "(Address: " & Host_Name & ")" & " Destination Protocol Unreachable"
                                                PingError = Reply
                                            Else
                                                If (pingResult.Status = IPStatus.DestinationScopeMismatch) Then
                                                    Reply = "(Address: " & Host_Name & ")" & " Destination Scope Mismatch"
                                                    PingError = Reply
                                                Else
                                                    If (pingResult.Status = IPStatus.DestinationUnreachable) Then
                                                        Reply = "(Address: " & Host_Name & ")" & " Destination Unreachable"
                                                        PingError = Reply
                                                    Else
                                                        If (pingResult.Status = IPStatus.HardwareError) Then
                                                            Reply = "(Address: " & Host_Name & ")" & " Hardware Error"
                                                            PingError = Reply
                                                        Else
                                                            If (pingResult.Status = IPStatus.IcmpError) Then
                                                                Reply = "(Address: " & Host_Name & ")" & " Icmp Error"
                                                                PingError = Reply
                                                            Else
                                                                If (pingResult.Status = IPStatus.NoResources) Then
                                                                    Reply = "(Address: " & Host_Name & ")" & " No Resources"
                                                                    PingError = Reply
                                                                Else
                                                                    If (pingResult.Status = IPStatus.PacketTooBig) Then
                                                                        Reply = "(Address: " & Host_Name & ")" & " Packet Too Big"
                                                                        PingError = Reply
                                                                    Else
                                                                        If (pingResult.Status = IPStatus.ParameterProblem) Then
                                                                            Reply = "(Address: " & Host_Name & ")" & " Parameter Problem"
                                                                            PingError = Reply
                                                                        Else
                                                                            If (pingResult.Status = IPStatus.SourceQuench) Then
                                                                                Reply = "(Address: " & Host_Name & ")" & " Source Quench"
                                                                                PingError = Reply
                                                                            Else
                                                                                If (pingResult.Status = IPStatus.TimeExceeded) Then
                                                                                    Reply = "(Address: " & Host_Name & ")" & " Time Exceeded"
                                                                                    PingError = Reply
                                                                                Else
                                                                                    If (pingResult.Status = IPStatus.TtlExpired) Then
                                                                                        Reply = "(Address: " & Host_Name & ")" & " Ttl Expired"
                                                                                        PingError = Reply
                                                                                    Else
                                                                                        If (pingResult.Status = IPStatus.TtlReassemblyTimeExceeded) Then
                                                                                            Reply = "(Address: " & Host_Name & ")" & " Ttl Reassembly Time Exceeded"
                                                                                            PingError = Reply
                                                                                        Else
                                                                                            If (pingResult.Status = IPStatus.Unknown) Then
                                                                                                Reply = "(Address: " & Host_Name & ")" & " Unknown"
                                                                                                PingError = Reply
                                                                                            Else
                                                                                                If (pingResult.Status = IPStatus.UnrecognizedNextHeader) Then
                                                                                                    Reply = "(Address: " & Host_Name & ")" & " Unrecognized Next Header"
                                                                                                    PingError = Reply
                                                                                                Else
                                                                                                    ' Reached for any status not tested above, giving
                                                                                                    ' the generic " Error" suffix.
                                                                                                    Reply = "(Address: " & Host_Name & ")" & " Error"
                                                                                                    PingError = Reply
                                                                                                End If
                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                End If
                                                                            End If
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' On success PingError stays empty; on any failure status the returned text equals
            ' PingError.
            Return Reply
        Catch ex As Exception
            ' Exceptions from argument checks, name resolution or the send itself end up here: the
            ' message is stored in PingError and shown in a modal critical message box before
            ' returning.
            PingError = ex.Message
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            ' The numeric 0 is converted to the String return type, so callers receive "0" rather
            ' than a summary and can check PingError for the reason.
            Return 0
        End Try
    End Function
End Module
