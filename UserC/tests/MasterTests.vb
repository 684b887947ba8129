''' <summary>
''' Master against a one-connection device stand-in on a free loopback port.
''' </summary>
Public Class MasterTests
    Implements IDisposable

    ''' <summary>
    ''' Port 0 lets the system pick a free port, which is read back from LocalEndpoint only after
    ''' Start.
    ''' </summary>
    Private ReadOnly lsn As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
    ''' <summary>
    ''' Master may raise its events on another thread, so they are queued here and the test thread
    ''' waits on them.
    ''' </summary>
    Private ReadOnly zdarzenia As New Concurrent.BlockingCollection(Of String)
    Private ReadOnly m As Master
    Private ReadOnly dev As Net.Sockets.Socket

    Public Sub New()
        lsn.Start()
        m = New Master("127.0.0.1", CType(lsn.LocalEndpoint, Net.IPEndPoint).Port)
        ' AcceptSocket blocks until the connection made by the Master constructor arrives, so the
        ' listener must be started before Master is built.
        dev = lsn.AcceptSocket()
        AddHandler m.OnResponseData, Sub(id, unit, func, v) zdarzenia.Add($"data {id} {unit} {func} {String.Join(",", v)}")
        AddHandler m.OnException, Sub(id, unit, func, code) zdarzenia.Add($"exc {id} {unit} {func} {code}")
        AddHandler m.OnResponseCPUData, Sub(v) zdarzenia.Add("cpu " & String.Join(",", v))
        AddHandler m.OnReconnect, Sub() zdarzenia.Add("reconnect")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m.disconnect()
        dev.Close()
        lsn.Stop()
    End Sub

    ' What the device received, n bytes.
    Private Function Odebrane(ByVal n As Integer) As String
        Dim b(n - 1) As Byte, i As Integer
        dev.ReceiveTimeout = 5000
        Do While i < n
            ' Receive may return fewer bytes than asked, so the loop adds up partial reads until n
            ' bytes arrive; the 5000 ms timeout makes a silent Master fail the test instead of
            ' hanging it.
            i += dev.Receive(b, i, n - i, Net.Sockets.SocketFlags.None)
        Loop
        Return String.Join(",", b)
    End Function

    Private Function Zdarzenie(Optional ByVal ms As Integer = 5000) As String
        Dim z As String = Nothing
        ' The string "none" means no event came within ms.
        Return If(zdarzenia.TryTake(z, ms), z, "none")
    End Function

    <Fact>
    Public Sub ReadAndWriteRequestsAreFramedAndRepliesDecoded()
        m.ReadInputRegister(4, 1, 10, 2)
        ' Header 0,4 is transaction id 4, then protocol 0,0, then length 6 for the unit, function,
        ' start 10 and count 2.
        Assert.Equal("0,4,0,0,0,6,1,4,0,10,0,2", Odebrane(12))
        ' The reply comes in two pieces.
        dev.Send(New Byte() {0, 4, 0, 0, 0, 7, 1, 4, 4, 1, 2})
        Threading.Thread.Sleep(100)
        ' The event carries all four data bytes, so Master must join the split frame before
        ' decoding it.
        dev.Send(New Byte() {3, 4})
        Assert.Equal("data 4 1 4 1,2,3,4", Zdarzenie())

        m.WriteSingleRegister(7, 0, 7, New Byte() {0, 141})
        Assert.Equal("0,7,0,0,0,6,0,6,0,7,0,141", Odebrane(12))
        dev.Send(New Byte() {0, 7, 0, 0, 0, 6, 0, 6, 0, 7, 0, 141})
        Assert.Equal("data 7 0 6 0,7,0,141", Zdarzenie())
    End Sub

    <Fact>
    Public Sub ModbusExceptionReplyRaisesItsCode()
        m.ReadHoldingRegister(3, 1, 7, 1)
        Odebrane(12)
        ' Function &H83 is 3 with the high bit set, which marks an exception reply carrying code
        ' 2.
        dev.Send(New Byte() {0, 3, 0, 0, 0, 3, 1, &H83, 2})
        Assert.Equal("exc 3 1 3 2", Zdarzenie())
    End Sub

    <Fact>
    Public Sub CpuPageIsReadAndWritten()
        m.ReadPage(81, 0)
        Assert.Equal("17,0,81,0,0,0,0", Odebrane(7))
        dev.Send(New Byte() {17, 81, 1, 2, 3, 4})
        Assert.Equal("cpu 17,81,1,2,3,4", Zdarzenie())

        m.WritePage(7, 1, 85, 3, 4, 0)
        Assert.Equal("19,0,7,1,85,3,4", Odebrane(7))
        dev.Send(New Byte() {19, 7, 1, 85, 3, 4})
        Assert.Equal("cpu 19,7,1,85,3,4", Zdarzenie())
    End Sub

    <Fact>
    Public Sub SilenceTimesOutAndADroppedLinkAsksForReconnect()
        m.ReadInputRegister(4, 0, 0, 84)
        Odebrane(12)
        ' With no reply, the request reports code 26.
        Assert.Equal("exc 4 0 4 26", Zdarzenie())

        dev.Close()
        ' A dropped link reports code 25 with zeroed id, unit and function, then asks for a
        ' reconnect.
        Assert.Equal("exc 0 0 0 25", Zdarzenie())
        Assert.Equal("reconnect", Zdarzenie())
        m.ReadInputRegister(4, 0, 0, 84)
        ' After the drop, a request reports 253 and ReadCPU throws.
        Assert.Equal("exc 4 0 4 253", Zdarzenie())
        Assert.Throws(Of InvalidOperationException)(Sub() m.ReadCPU())
    End Sub

    <Fact>
    Public Sub DisconnectAsksForNoReconnect()
        m.disconnect()
        ' The shorter wait suffices, since no event is expected.
        Assert.Equal("none", Zdarzenie(500))
    End Sub
End Class
