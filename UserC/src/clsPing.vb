''' <summary>
''' One ICMP echo to HostStr. Ping returns the round trip in ms, or -1 when no reply came within
''' TimeOut ms or the host could not be reached.
''' </summary>
Public Class clsPing
    Public TimeOut As Long
    Public DataSize As Integer
    Public HostStr As String

    Public Function Ping() As Long
        Try
            Using pinger As New Net.NetworkInformation.Ping
                Dim odp As Net.NetworkInformation.PingReply = pinger.Send(HostStr, CInt(TimeOut), New Byte(DataSize - 1) {})
                If odp.Status = Net.NetworkInformation.IPStatus.Success Then Return odp.RoundtripTime
            End Using
        Catch ex As Exception
        End Try
        Return -1
    End Function
End Class
