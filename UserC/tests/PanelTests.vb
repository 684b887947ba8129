''' <summary>
''' The panel on a shown form, fed the replies its Modbus master would hand it.
''' </summary>
Public Class PanelTests
    Implements IDisposable

    Private ReadOnly f As New Form
    Private ReadOnly p As New UserControl1

    Public Sub New()
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        Dim lang As New Hashtable
        For i = 1 To 9
            lang("strAlarm_00" & i) = "A" & i
        Next
        For i = 11 To 21
            lang("strStatus" & i) = "S" & i
        Next
        lang("strUnit_008") = "Close"
        lang("strUnit_009") = "Settings"
        lang("strUnit_010") = "Close"
        f.Controls.Add(p)
        f.Show()
        p.wlTablJezyka = lang
        p.wlPrzeladojJezyk = True
        p.wlIpAddress = "127.0.0.5"
        p.wlMACAddress = "00:1A:2B:3C:4D:5E"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        f.Dispose()
    End Sub

    Private Sub Odpowiedz(ByVal func As Byte, ByVal values() As Byte)
        Wywolaj(p, "MBmaster_OnResponseData", CUShort(func), CByte(0), func, values)
    End Sub

    ' 84 input registers (120 with firmware) as the device sends them, high byte first.
    Private Shared Function Rejestry(ByVal firmware As Byte) As Byte()
        Dim b(If(firmware > 0, 239, 167)) As Byte
        CType({0, 209, 4, 210, &H80, 0, &H30, &H39, 0, 5}, Byte()).CopyTo(b, 0)   ' values of channels 1-5
        CType({0, 0, 65, 0, 3, 0, 9, 14, 19, 0}, Byte()).CopyTo(b, 16)            ' names: O2, CO2 (65 - 64), CO, H2 (by its second byte), Q0
        CType({1, 1, 0, 0, 0, 0, 4, 2, 6, 255}, Byte()).CopyTo(b, 32)             ' units and decimal places
        b(83) = 3                                                                 ' status
        b(84) = 2
        b(118) = firmware
        If firmware > 0 Then Text.Encoding.ASCII.GetBytes("PUMP01").CopyTo(b, 168)
        Return b
    End Function

    <Fact>
    Public Sub ReadingShowsNamesValuesUnitsStatusRelaysAlarmAndRecord()
        Dim czas As New Date(2024, 1, 2, 10, 20, 30)
        Dim rekord As ClsWynikiBin = Nothing
        AddHandler p.PrzyszlyWynikiBin, Sub(s, e) rekord = s
        p.wlAlarmType1 = 1
        p.wlIdaOdczyty = True
        p.wlReadOuts = czas
        Dim grid As DataGridView = Pole(p, "Grid0")
        Assert.True(Czekaj(Function() grid.Rows.Count = 1))
        ' The device is in the ping results.
        Ustaw(p, "bolBrakWSieci", False)

        Odpowiedz(2, New Byte() {5, 0})
        Odpowiedz(4, Rejestry(0))
        Assert.True(Czekaj(Function() rekord IsNot Nothing))

        ' The "# ##0" pattern keeps its space below 1000.
        Assert.Equal({"O2", " 20.9", "%", "CO2", "1 234", "ppm", "CO", "---", "ppm", "H2", " 123.45", "mg/m3", "S14"},
                     {"NameLabel1", "lblVal1", "lblUnit1", "NameLabel2", "lblVal2", "lblUnit2", "NameLabel3", "lblVal3", "lblUnit3",
                      "NameLabel4", "lblVal4", "lblUnit4", "lblStatus"}.Select(Function(n) Tekst(p, n)))
        Assert.Equal({"10:20:30", "O2", " 20.9", "%", "S14", "On", "Off", "On"},
                     {"VALUE_2", "VALUE_3", "VALUE_4", "VALUE_5", "STATUS", "REL1", "REL2", "ALARM"}.Select(Function(c) CStr(grid.Rows(0).Cells(c).Value)))
        With rekord
            Assert.Equal(czas.ToOADate(), .DataCzas)
            Assert.Equal(New Byte() {127, 0, 0, 5}, {.Ip1, .Ip2, .Ip3, .Ip4})
            Assert.Equal(New UShort() {0, &H1A, &H2B, &H3C, &H4D, &H5E}, {.MAC1, .MAC2, .MAC3, .MAC4, .MAC5, .MAC6})
            Assert.Equal(New UShort() {0, 65 * 256, 3 * 256, 9 * 256 + 14}, {.Name1, .Name2, .Name3, .Name4})
            Assert.Equal(New UShort() {209, 1234, 32768, 12345}, {.Valu1, .Valu2, .Valu3, .Valu4})
            Assert.Equal(New UShort() {257, 0, 0, 4 * 256 + 2}, {.UnDP1, .UnDP2, .UnDP3, .UnDP4})
            Assert.Equal(3 * 256 + 2, .Satat)
            ' First discrete-input byte high, alarm state low.
            Assert.Equal(5 * 256 + 1, .Vac01)
        End With

        ' Channel 5's name comes from the connection names once a reply has shown firmware;
        ' decimal places 255 multiply by ten.
        ' Another display radio leaves the relay bits of the discrete-input reply as they were.
        rekord = Nothing
        CType(Pole(p, "radWord"), RadioButton).Checked = True
        Assert.True(Czekaj(Function() rekord IsNot Nothing))
        Assert.Equal(5 * 256 + 1, rekord.Vac01)

        p.wlDispl_1 = 4
        For Each nazwa In {"Q0", "PUMP01"}
            rekord = Nothing
            Odpowiedz(4, Rejestry(1))
            Assert.True(Czekaj(Function() rekord IsNot Nothing))
            Assert.Equal(nazwa, Tekst(p, "NameLabel1"))
        Next
        Assert.Equal({" 50", "hPa"}, {Tekst(p, "lblVal1"), Tekst(p, "lblUnit1")})
    End Sub

    ' A device on 127.0.0.5: Modbus TCP on port 502 (channel 1 reads wartosc, a write is echoed)
    ' and the CPU page service on port 5000 (strony); linki are its links.
    Private ReadOnly strony As New Dictionary(Of Byte, Byte())
    Private ReadOnly linki As New List(Of Net.Sockets.Socket)

    Private Function Urzadzenie(ByVal wartosc As Byte) As Net.Sockets.TcpListener()
        Return {Sluchaj(502, 12, Function(z)
                                     Dim d() As Byte = If(z(7) = 2, New Byte() {1, 0}, If(z(7) = 3, New Byte() {0, 0}, Rejestry(0)))
                                     If z(7) = 4 Then d(1) = wartosc
                                     If z(7) = 6 Then Return z
                                     Return New Byte() {z(0), z(1), 0, 0, 0, d.Length + 3, z(6), z(7), d.Length}.Concat(d).ToArray()
                                 End Function),
                Sluchaj(5000, 7, Function(z)
                                     If z(0) = 19 Then strony(z(2)) = z.Skip(3).ToArray()
                                     Return New Byte() {z(0), z(2)}.Concat(If(strony.ContainsKey(z(2)), strony(z(2)), New Byte(3) {})).ToArray()
                                 End Function)}
    End Function

    Private Function Sluchaj(ByVal port As Integer, ByVal dl As Integer, ByVal odpowiedz As Func(Of Byte(), Byte())) As Net.Sockets.TcpListener
        Dim lsn As New Net.Sockets.TcpListener(Net.IPAddress.Parse("127.0.0.5"), port)
        lsn.Start()
        Dim t As New Threading.Thread(
            Sub()
                Try
                    Do
                        Dim s As Net.Sockets.Socket = lsn.AcceptSocket()
                        SyncLock linki
                            linki.Add(s)
                        End SyncLock
                        Dim obsluga As New Threading.Thread(
                            Sub()
                                Dim z(dl - 1) As Byte
                                Try
                                    Do While s.Receive(z) = dl
                                        s.Send(odpowiedz(z))
                                    Loop
                                Catch ex As Exception
                                End Try
                                s.Close()
                            End Sub)
                        obsluga.IsBackground = True
                        obsluga.Start()
                    Loop
                Catch ex As Exception
                End Try
            End Sub)
        t.IsBackground = True
        t.Start()
        Return lsn
    End Function

    ' The device goes away: no more connections, and its links drop.
    Private Sub Wylacz(ByVal dev() As Net.Sockets.TcpListener)
        Array.ForEach(dev, Sub(l) l.Stop())
        SyncLock linki
            linki.ForEach(Sub(s) s.Close())
        End SyncLock
    End Sub

    ' The panel, bound to the device, starts its readings and shows channel 1.
    Private Function Polacz(ByVal wartosc As Byte) As Net.Sockets.TcpListener()
        p.wlDicPing = New Dictionary(Of String, String) From {{"00:1A:2B:3C:4D:5E", "127.0.0.5"}}
        p.wlIdaOdczyty = True
        Dim dev = Urzadzenie(wartosc)
        p.wlReadOuts = Now
        Assert.True(Czekaj(Function() Tekst(p, "lblVal1") = " 20.9"))
        Return dev
    End Function

    <Fact>
    Public Sub LostDeviceShowsTheOverlayWithItsReasonAndItsValuesOnceBack()
        Dim nakladka As Panel = Pole(p, "Panel6")
        Dim dev = Polacz(209)

        ' The device goes: the link drops, the reconnect is refused and says so in a message box.
        Wylacz(dev)
        Dim okno As Form = Nothing
        Assert.True(Czekaj(Function()
                               okno = Application.OpenForms.OfType(Of Form).FirstOrDefault(Function(o) o IsNot f)
                               Return okno IsNot Nothing
                           End Function))
        okno.Invoke(Sub() okno.Close())
        p.wlReadOuts = Now
        Assert.True(Czekaj(Function() nakladka.Visible And Tekst(p, "TextBox1") = "Connection refused"))

        dev = Urzadzenie(210)
        p.wlReadOuts = Now
        Assert.True(Czekaj(Function() Tekst(p, "lblVal1") = " 21.0" And Not nakladka.Visible))

        ' Connecting again closes the CPU link it replaces.
        Dim cpu As Master = Nothing
        Assert.True(Czekaj(Function()
                               cpu = Pole(p, "CLmaster")
                               Return cpu IsNot Nothing
                           End Function))
        p.wlConnect = True
        Assert.True(Czekaj(Function() Pole(p, "CLmaster") IsNot cpu))
        Assert.False(cpu.Connected)
        p.rozl()
        Wylacz(dev)
    End Sub

    ''' <summary>
    ''' The Settings button opens and closes the settings; Save, answered Yes, writes the relay
    ''' modes into byte 2 of CPU pages 7 and 9 (the rest as read) and the levels into pages 6 and 8,
    ''' low byte first.
    ''' </summary>
    <Fact>
    Public Sub SettingsOpenAndCloseAndSaveWritesTheRelayPages()
        strony(7) = {1, 85, 3, 4}
        strony(9) = {5, 0, 7, 8}
        Dim dev = Polacz(209)
        Dim r1 As ComboBox = Pole(p, "cboR1Mode"), r2 As ComboBox = Pole(p, "cboR2Mode")
        ' The connection reads the relay modes from the pages last.
        Assert.True(Czekaj(Function() r1.SelectedIndex = 1 And r2.SelectedIndex = 0))
        Dim ustawienia As Button = Pole(p, "Button2"), panel2 As Panel = Pole(p, "Panel2")
        ustawienia.PerformClick()
        Assert.True(panel2.Visible)
        Assert.Equal("Close", ustawienia.Text)

        r1.SelectedIndex = 0
        r2.SelectedIndex = 1
        For Each n In {(1, 1000), (2, 2), (4, 300), (3, 4)}
            CType(Pole(p, "NumericUpDown" & n.Item1), NumericUpDown).Value = n.Item2
        Next
        Using Odpowiadaj(DialogResult.Yes)
            CType(Pole(p, "Button4"), Button).PerformClick()
        End Using
        Assert.Equal({"2,0,232,3", "1,0,3,4", "4,0,44,1", "5,85,7,8"}, {6, 7, 8, 9}.Select(Function(n) String.Join(",", strony(n))))

        ustawienia.PerformClick()
        Assert.False(panel2.Visible)
        Assert.Equal("Settings", ustawienia.Text)
        p.rozl()
        Wylacz(dev)
    End Sub

    ''' <summary>
    ''' Set puts the edited label on the panel; a column unticked after a right-click on a grid is
    ''' hidden and drops out of the grid's visibility mask.
    ''' </summary>
    <Fact>
    Public Sub LabelIsSetAndAnUntickedColumnIsHidden()
        CType(Pole(p, "txtEtykietaEdit"), TextBox).Text = "Boiler"
        Wywolaj(p, "Button3_Click", Nothing, EventArgs.Empty)
        Assert.Equal("Boiler", Tekst(p, "lblEtykieta"))

        Dim grid As DataGridView = Pole(p, "Grid0")
        Wywolaj(p, "Grid_MouseDown", grid, New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
        CType(CType(Pole(p, "Panel7"), Panel).Controls("VALUE_3"), CheckBox).Checked = False
        Assert.False(grid.Columns("VALUE_3").Visible)
        Assert.Equal(0, p.intVisibleG0 >> grid.Columns("VALUE_3").Index And 1)
        Assert.Equal(1, p.intVisibleG0 >> grid.Columns("VALUE_4").Index And 1)
    End Sub

    ''' <summary>
    ''' A device the search reports again stays one entry in the panel's own list, under its new
    ''' address.
    ''' </summary>
    <Fact>
    Public Sub DeviceReportedTwiceIsListedOnce()
        For Each ip In {"127.0.0.11", "127.0.0.12"}
            p.wlMamosList = New With {.MC = New With {.data = "02:00:00:00:00:11"}, .LI = New With {.data = ip}}
        Next
        Dim lista As TreeNode = Pole(p, "rNode")
        Assert.Equal({"127.0.0.12"}, lista.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
    End Sub

    <Fact>
    Public Sub AlarmFollowsTheRelaysByTheChosenRule()
        ' Alarm type 1-3 (rule, invert relay 1, invert relay 2), relay 1, relay 2, expected alarm.
        For Each c In {({0, 0, 0, 1, 1}, 255), ({1, 0, 0, 1, 0}, 1), ({1, 1, 0, 1, 0}, 0), ({2, 0, 1, 1, 0}, 1),
                       ({3, 0, 0, 0, 1}, 1), ({3, 1, 0, 1, 0}, 0), ({4, 0, 0, 1, 1}, 1), ({4, 0, 1, 1, 0}, 1), ({4, 1, 1, 1, 0}, 0)}
            p.wlAlarmType1 = c.Item1(0)
            p.wlAlarmType2 = c.Item1(1)
            p.wlAlarmType3 = c.Item1(2)
            Ustaw(p, "bits", New Boolean() {c.Item1(3) = 1, c.Item1(4) = 1})
            Wywolaj(p, "subCZyJestAlarm")
            Assert.Equal(c.Item2, Pole(p, "intAlarmVal"))
        Next
        Assert.Equal(Color.Black, CType(Pole(p, "pnlAlarmIndi"), Panel).BackColor)
    End Sub

    <Fact>
    Public Sub AlarmSettingsRoundTripThroughHoldingRegister8()
        Dim combo = Function(n As Integer) CType(Pole(p, "AlarmCombo" & n), ComboBox)
        ' Alarm type 1-3 and the register value they give.
        For Each c In {({0, 0, 0}, 0), ({1, 0, 0}, 3), ({1, 1, 0}, 1), ({2, 0, 0}, 12), ({2, 0, 1}, 4),
                       ({3, 0, 0}, 31), ({3, 1, 0}, 23), ({3, 0, 1}, 29), ({3, 1, 1}, 21),
                       ({4, 0, 0}, 15), ({4, 1, 0}, 7), ({4, 0, 1}, 13), ({4, 1, 1}, 5)}
            p.wlAlarmType1 = c.Item1(0)
            p.wlAlarmType2 = c.Item1(1)
            p.wlAlarmType3 = c.Item1(2)
            Wywolaj(p, "fnWarunkiAlarmuDlaMAMOSa")
            Assert.Equal(c.Item2, Pole(p, "HR8Val"))

            ' Read back as the device returns register 8.
            For n = 1 To 3
                combo(n).SelectedIndex = -1
            Next
            Odpowiedz(3, New Byte() {0, c.Item2})
            Assert.Equal(c.Item1(0), combo(1).SelectedIndex)
            If c.Item1(0) <> 0 And c.Item1(0) <> 2 Then Assert.Equal(c.Item1(1), combo(2).SelectedIndex)
            If c.Item1(0) >= 2 Then Assert.Equal(c.Item1(2), combo(3).SelectedIndex)
            Assert.False(CType(Pole(p, "chkLEDonly"), CheckBox).Checked)
        Next
        Odpowiedz(3, New Byte() {0, 128 + 15})
        Assert.True(CType(Pole(p, "chkLEDonly"), CheckBox).Checked)
    End Sub
End Class
