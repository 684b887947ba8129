''' <summary>
''' One TCP link to a device: Modbus TCP on port 502, or the device's CPU service on port 5000.
'''
''' CPU service framing (binary, fixed length):
'''   request, 7 bytes: [command, unit, page, b1, b2, b3, b4]
'''     command 25 = read CPU status (page 0, b1..b4 = 0)
'''     command 17 = read page "page" (b1..b4 = 0)
'''     command 19 = write page "page" with b1..b4
'''   reply, 6 bytes: [code, page, b1, b2, b3, b4]
'''     code 25 = status (b1..b4 the status bytes), 17 = page read (b1..b4 the page's four bytes),
'''     19 = page written (b1..b4 the four bytes now stored).
'''   OnResponseCPUData gets the whole 6-byte reply.
'''
''' Modbus TCP: MBAP header (transaction id = the caller's id, protocol 0, length, unit), then the
''' function code and its data, words big-endian. OnResponseData gets the reply's data after the
''' byte count (for function 6 the echoed address and value). OnException codes: 1-10 from a Modbus
''' exception reply, 25 link lost, 26 no reply in time, 253 not connected.
'''
''' Replies are read on a background thread, and every event is raised there.
''' </summary>
Public Class Master

    Public Delegate Sub ResponseData(ByVal id As UShort, ByVal unit As Byte, ByVal func As Byte, ByVal values() As Byte)
    Public Delegate Sub ExceptionData(ByVal id As UShort, ByVal unit As Byte, ByVal func As Byte, ByVal exception As Byte)
    Public Delegate Sub ExceptionReconnect()
    Public Delegate Sub ResponseCPUData(ByVal values() As Byte)

    Public Event OnResponseData As ResponseData
    Public Event OnException As ExceptionData
    ''' <summary>
    ''' Raised after the device dropped the link (not after disconnect), so the owner can build a
    ''' new master.
    ''' </summary>
    Public Event OnReconnect As ExceptionReconnect
    Public Event OnResponseCPUData As ResponseCPUData

    Private Const excConnectionLost As Byte = 25
    Private Const excTimeout As Byte = 26
    Private Const excNotConnected As Byte = 253
    ' ms allowed for the connection and for each reply.
    Private Const TimeOut As Integer = 2000

    Public strIPaddr As String
    ''' <summary>
    ''' The connected socket; Nothing when the connection was lost or was closed.
    ''' </summary>
    Public tcpAsyCl As Net.Sockets.Socket

    Private bolCPU As Boolean
    Private bolRozlaczony As Boolean
    ' Requests waiting for a reply, keyed by id (-1 for the CPU service).
    Private oczekujace As New Dictionary(Of Integer, (id As UShort, unit As Byte, func As Byte, doKiedy As Date))

    Public Sub New(ByVal ip As String, ByVal port As Integer)
        strIPaddr = ip
        Dim s As New Net.Sockets.Socket(Net.Sockets.AddressFamily.InterNetwork, Net.Sockets.SocketType.Stream, Net.Sockets.ProtocolType.Tcp)
        ' A refused or timed-out connection is raised, so the caller can show why.
        Try
            Dim ar As IAsyncResult = s.BeginConnect(Net.IPAddress.Parse(ip), port, Nothing, Nothing)
            If Not ar.AsyncWaitHandle.WaitOne(TimeOut) Then Throw New Net.Sockets.SocketException(10060)
            s.EndConnect(ar)
        Catch
            s.Close()
            Throw
        End Try
        tcpAsyCl = s
        Dim thr As New Threading.Thread(AddressOf Czytaj)
        thr.Name = "Master " & ip & ":" & port
        thr.IsBackground = True
        thr.Start(s)
    End Sub

    Public ReadOnly Property Connected() As Boolean
        Get
            Return tcpAsyCl IsNot Nothing
        End Get
    End Property

    Public Sub disconnect()
        bolRozlaczony = True
        Dim s As Net.Sockets.Socket = tcpAsyCl
        tcpAsyCl = Nothing
        If s IsNot Nothing Then s.Close()
    End Sub

    Public Sub ReadCoils(ByVal id As UShort, ByVal unit As Byte, ByVal startAddress As UShort, ByVal numInputs As UShort)
        Zapytanie(id, unit, 1, startAddress, numInputs)
    End Sub

    Public Sub ReadDiscreteInputs(ByVal id As UShort, ByVal unit As Byte, ByVal startAddress As UShort, ByVal numInputs As UShort)
        Zapytanie(id, unit, 2, startAddress, numInputs)
    End Sub

    Public Sub ReadHoldingRegister(ByVal id As UShort, ByVal unit As Byte, ByVal startAddress As UShort, ByVal numInputs As UShort)
        Zapytanie(id, unit, 3, startAddress, numInputs)
    End Sub

    Public Sub ReadInputRegister(ByVal id As UShort, ByVal unit As Byte, ByVal startAddress As UShort, ByVal numInputs As UShort)
        Zapytanie(id, unit, 4, startAddress, numInputs)
    End Sub

    ''' <summary>
    ''' values holds the register's two bytes, high byte first.
    ''' </summary>
    Public Sub WriteSingleRegister(ByVal id As UShort, ByVal unit As Byte, ByVal startAddress As UShort, ByVal values() As Byte)
        Zapytanie(id, unit, 6, startAddress, values(0) * 256 + values(1))
    End Sub

    Public Sub ReadCPU()
        ZapytanieCPU(New Byte() {25, 0, 0, 0, 0, 0, 0})
    End Sub

    Public Sub ReadPage(ByVal page As Byte, ByVal unit As Byte)
        ZapytanieCPU(New Byte() {17, unit, page, 0, 0, 0, 0})
    End Sub

    Public Sub WritePage(ByVal page As Byte, ByVal b1 As Byte, ByVal b2 As Byte, ByVal b3 As Byte, ByVal b4 As Byte, ByVal unit As Byte)
        ZapytanieCPU(New Byte() {19, unit, page, b1, b2, b3, b4})
    End Sub

    ' Every request used here is the MBAP header, the function code and two words.
    Private Sub Zapytanie(ByVal id As UShort, ByVal unit As Byte, ByVal func As Byte, ByVal adres As UShort, ByVal slowo As UShort)
        Dim s As Net.Sockets.Socket = tcpAsyCl
        If s Is Nothing Then
            RaiseEvent OnException(id, unit, func, excNotConnected)
            Exit Sub
        End If
        Wyslij(s, id, id, unit, func, New Byte() {id >> 8, id And 255, 0, 0, 0, 6, unit, func, adres >> 8, adres And 255, slowo >> 8, slowo And 255})
    End Sub

    ' Without a link a CPU request throws: the panel takes that as "no CPU service".
    Private Sub ZapytanieCPU(ByVal ramka() As Byte)
        Dim s As Net.Sockets.Socket = tcpAsyCl
        If s Is Nothing Then Throw New InvalidOperationException("Not connected!")
        bolCPU = True
        Wyslij(s, -1, 0, ramka(1), ramka(0), ramka)
    End Sub

    Private Sub Wyslij(ByVal s As Net.Sockets.Socket, ByVal klucz As Integer, ByVal id As UShort, ByVal unit As Byte, ByVal func As Byte, ByVal ramka() As Byte)
        ' Registered before sending, so a fast reply always finds its entry.
        SyncLock oczekujace
            oczekujace(klucz) = (id, unit, func, Date.Now.AddMilliseconds(TimeOut))
        End SyncLock
        Try
            SyncLock s
                s.Send(ramka)
            End SyncLock
        Catch ex As Exception
            Odebrano(klucz)
            RaiseEvent OnException(id, unit, func, excConnectionLost)
        End Try
    End Sub

    Private Sub Odebrano(ByVal klucz As Integer)
        SyncLock oczekujace
            oczekujace.Remove(klucz)
        End SyncLock
    End Sub

    Private Sub Czytaj(ByVal o As Object)
        Dim s As Net.Sockets.Socket = o
        Dim bufor As New List(Of Byte)
        Dim porcja(1023) As Byte
        Try
            Do
                If s.Poll(50000, Net.Sockets.SelectMode.SelectRead) Then
                    Dim n As Integer = s.Receive(porcja)
                    If n = 0 Then Exit Do
                    bufor.AddRange(porcja.Take(n))
                    ' A CPU reply is 6 bytes; a Modbus reply is 6 bytes plus the MBAP length.
                    Do
                        Dim dl As Integer = If(bolCPU, 6, If(bufor.Count < 6, 7, 6 + bufor(4) * 256 + bufor(5)))
                        If bufor.Count < dl Then Exit Do
                        Dim r() As Byte = bufor.GetRange(0, dl).ToArray()
                        bufor.RemoveRange(0, dl)
                        Odpowiedz(r)
                    Loop
                End If
                Dim stare As List(Of KeyValuePair(Of Integer, (id As UShort, unit As Byte, func As Byte, doKiedy As Date)))
                SyncLock oczekujace
                    stare = oczekujace.Where(Function(p) p.Value.doKiedy < Date.Now).ToList()
                    For Each p In stare
                        oczekujace.Remove(p.Key)
                    Next
                End SyncLock
                For Each p In stare
                    RaiseEvent OnException(p.Value.id, p.Value.unit, p.Value.func, excTimeout)
                Next
            Loop
        Catch ex As Exception
        End Try
        If bolRozlaczony Then Exit Sub
        ' The device (or the network) ended the link.
        tcpAsyCl = Nothing
        s.Close()
        SyncLock oczekujace
            oczekujace.Clear()
        End SyncLock
        RaiseEvent OnException(0, 0, 0, excConnectionLost)
        RaiseEvent OnReconnect()
    End Sub

    Private Sub Odpowiedz(ByVal r() As Byte)
        If bolCPU Then
            Odebrano(-1)
            RaiseEvent OnResponseCPUData(r)
            Exit Sub
        End If
        Dim id As UShort = r(0) * 256 + r(1)
        Odebrano(id)
        If r(7) > 127 Then
            RaiseEvent OnException(id, r(6), r(7) And 127, r(8))
        Else
            ' Reads (functions 1-4) put a byte count before their data; a write echoes address and
            ' value.
            RaiseEvent OnResponseData(id, r(6), r(7), r.Skip(If(r(7) <= 4, 9, 8)).ToArray())
        End If
    End Sub

End Class
