' Implements the user control's side of two device connections and the decoding of their replies.
' MBmaster_OnReconnect opens a Master on port 502 and another, CLmaster, on port 5000, and wires
' their events to the handlers here. Replies may arrive off the UI thread, so each handler
' re-posts itself with BeginInvoke before touching controls. Each handled reply is stored in the
' shared data field, and a ShowAs routine decodes it into the tables (tblIR, tblNames, tblVals,
' tblUnitDPVal, _digitalInputs) and into controls. PobierzBajtyIP_MAC and Pobierz_NVU then copy
' those tables, plus the address strings, into WynikiBin, so they only carry current values after
' ShowAsTable has run.
Imports System.Threading

Partial Public Class UserControl1
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Builds the same nine named columns in Grid0 to Grid3. Only the Grid0 relay headers differ
    ''' ("R1"/"R2" instead of "Rel1"/"Rel2"). Because the column names match, any code that looks
    ''' columns up by name works on all four grids.
    ''' </summary>
    Private Sub subPrzygotujTabele()

        ' A Byte is wide enough for the loop counter because each grid has only nine columns.
        Dim i As Byte
        Dim w0 As Integer = 40
        Dim w1 As Integer = 80
        Dim w2 As Integer = 60
        Dim w3 As Integer = 70
        Dim w4 As Integer = 50
        Dim w5 As Integer = 60
        ' w6 sizes all three narrow columns: REL1, REL2 and ALARM.
        Dim w6 As Integer = 30

        ' Clearing first makes a repeat call rebuild the columns. Without it, a second call would
        ' append a second set of nine columns to each grid.
        Grid0.Columns.Clear()
        Grid1.Columns.Clear()
        Grid2.Columns.Clear()
        Grid3.Columns.Clear()
        Grid0.Columns.Add("VALUE_1", "#")
        Grid0.Columns.Add("VALUE_2", "Date/Time")
        Grid0.Columns.Add("VALUE_3", "Name")
        Grid0.Columns.Add("VALUE_4", "Value")
        Grid0.Columns.Add("VALUE_5", "Unit")
        Grid0.Columns.Add("STATUS", "Status")
        Grid0.Columns.Add("REL1", "R1")
        Grid0.Columns.Add("REL2", "R2")
        Grid0.Columns.Add("ALARM", "Alarm")

        ' The counter runs from 1 to Count, so the item index is i - 1. For nine columns that
        ' covers indices 0 to 8.
        For i = 1 To Grid0.Columns.Count
            Grid0.Columns.Item(i - 1).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next


        ' STATUS gets no cell alignment here, so its cells keep the grid's default.
        Grid0.Columns("VALUE_1").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Grid0.Columns("VALUE_2").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Grid0.Columns("VALUE_3").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Grid0.Columns("VALUE_4").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Grid0.Columns("VALUE_5").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        Grid0.Columns("REL1").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Grid0.Columns("REL2").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Grid0.Columns("ALARM").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight


        Grid0.Columns("VALUE_1").ReadOnly = True
        Grid0.Columns("VALUE_2").ReadOnly = True
        Grid0.Columns("VALUE_3").ReadOnly = True
        Grid0.Columns("VALUE_4").ReadOnly = True
        Grid0.Columns("VALUE_5").ReadOnly = True
        Grid0.Columns("STATUS").ReadOnly = True
        Grid0.Columns("REL1").ReadOnly = True
        Grid0.Columns("REL2").ReadOnly = True
        Grid0.Columns("ALARM").ReadOnly = True
        Grid0.Columns("VALUE_1").Width = w0
        Grid0.Columns("VALUE_2").Width = w1
        Grid0.Columns("VALUE_3").Width = w2
        Grid0.Columns("VALUE_4").Width = w3

        Grid0.Columns("VALUE_5").Width = w4
        Grid0.Columns("STATUS").Width = w5
        Grid0.Columns("REL1").Width = w6
        Grid0.Columns("REL2").Width = w6
        Grid0.Columns("ALARM").Width = w6

        Grid1.Columns.Add("VALUE_1", "#")
        Grid1.Columns.Add("VALUE_2", "Date/Time")
        Grid1.Columns.Add("VALUE_3", "Name")
        Grid1.Columns.Add("VALUE_4", "Value")
        Grid1.Columns.Add("VALUE_5", "Unit")
        Grid1.Columns.Add("STATUS", "Status")
        Grid1.Columns.Add("REL1", "Rel1")
        Grid1.Columns.Add("REL2", "Rel2")
        Grid1.Columns.Add("ALARM", "Alarm")

        For i = 1 To Grid1.Columns.Count
            Grid1.Columns.Item(i - 1).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next

        Grid1.Columns("VALUE_1").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Grid1.Columns("VALUE_2").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Grid1.Columns("VALUE_3").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Grid1.Columns("VALUE_4").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Grid1.Columns("VALUE_5").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        Grid1.Columns("REL1").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Grid1.Columns("REL2").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Grid1.Columns("ALARM").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        Grid1.Columns("VALUE_1").ReadOnly = True
        Grid1.Columns("VALUE_2").ReadOnly = True
        Grid1.Columns("VALUE_3").ReadOnly = True
        Grid1.Columns("VALUE_4").ReadOnly = True
        Grid1.Columns("VALUE_5").ReadOnly = True
        Grid1.Columns("STATUS").ReadOnly = True
        Grid1.Columns("REL1").ReadOnly = True
        Grid1.Columns("REL2").ReadOnly = True
        Grid1.Columns("ALARM").ReadOnly = True
        Grid1.Columns("VALUE_1").Width = w0
        Grid1.Columns("VALUE_2").Width = w1
        Grid1.Columns("VALUE_3").Width = w2
        Grid1.Columns("VALUE_4").Width = w3

        Grid1.Columns("VALUE_5").Width = w4
        Grid1.Columns("STATUS").Width = w5
        Grid1.Columns("REL1").Width = w6
        Grid1.Columns("REL2").Width = w6
        Grid1.Columns("ALARM").Width = w6

        Grid2.Columns.Add("VALUE_1", "#")
        Grid2.Columns.Add("VALUE_2", "Date/Time")
        Grid2.Columns.Add("VALUE_3", "Name")
        Grid2.Columns.Add("VALUE_4", "Value")
        Grid2.Columns.Add("VALUE_5", "Unit")
        Grid2.Columns.Add("STATUS", "Status")
        Grid2.Columns.Add("REL1", "Rel1")
        Grid2.Columns.Add("REL2", "Rel2")
        Grid2.Columns.Add("ALARM", "Alarm")

        For i = 1 To Grid2.Columns.Count
            Grid2.Columns.Item(i - 1).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next

        Grid2.Columns("VALUE_1").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Grid2.Columns("VALUE_2").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Grid2.Columns("VALUE_3").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Grid2.Columns("VALUE_4").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Grid2.Columns("VALUE_5").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        Grid2.Columns("REL1").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Grid2.Columns("REL2").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Grid2.Columns("ALARM").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        Grid2.Columns("VALUE_1").ReadOnly = True
        Grid2.Columns("VALUE_2").ReadOnly = True
        Grid2.Columns("VALUE_3").ReadOnly = True
        Grid2.Columns("VALUE_4").ReadOnly = True
        Grid2.Columns("VALUE_5").ReadOnly = True
        Grid2.Columns("STATUS").ReadOnly = True
        Grid2.Columns("REL1").ReadOnly = True
        Grid2.Columns("REL2").ReadOnly = True
        Grid2.Columns("ALARM").ReadOnly = True
        Grid2.Columns("VALUE_1").Width = w0
        Grid2.Columns("VALUE_2").Width = w1
        Grid2.Columns("VALUE_3").Width = w2
        Grid2.Columns("VALUE_4").Width = w3

        Grid2.Columns("VALUE_5").Width = w4
        Grid2.Columns("STATUS").Width = w5
        Grid2.Columns("REL1").Width = w6
        Grid2.Columns("REL2").Width = w6
        Grid2.Columns("ALARM").Width = w6

        Grid3.Columns.Add("VALUE_1", "#")
        Grid3.Columns.Add("VALUE_2", "Date/Time")
        Grid3.Columns.Add("VALUE_3", "Name")
        Grid3.Columns.Add("VALUE_4", "Value")
        Grid3.Columns.Add("VALUE_5", "Unit")
        Grid3.Columns.Add("STATUS", "Status")
        Grid3.Columns.Add("REL1", "Rel1")
        Grid3.Columns.Add("REL2", "Rel2")
        Grid3.Columns.Add("ALARM", "Alarm")

        For i = 1 To Grid3.Columns.Count
            Grid3.Columns.Item(i - 1).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next

        Grid3.Columns("VALUE_1").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Grid3.Columns("VALUE_2").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Grid3.Columns("VALUE_3").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Grid3.Columns("VALUE_4").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Grid3.Columns("VALUE_5").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        Grid3.Columns("REL1").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Grid3.Columns("REL2").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Grid3.Columns("ALARM").CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        Grid3.Columns("VALUE_1").ReadOnly = True
        Grid3.Columns("VALUE_2").ReadOnly = True
        Grid3.Columns("VALUE_3").ReadOnly = True
        Grid3.Columns("VALUE_4").ReadOnly = True
        Grid3.Columns("VALUE_5").ReadOnly = True
        Grid3.Columns("STATUS").ReadOnly = True
        Grid3.Columns("REL1").ReadOnly = True
        Grid3.Columns("REL2").ReadOnly = True
        Grid3.Columns("ALARM").ReadOnly = True
        Grid3.Columns("VALUE_1").Width = w0
        Grid3.Columns("VALUE_2").Width = w1
        Grid3.Columns("VALUE_3").Width = w2
        Grid3.Columns("VALUE_4").Width = w3

        Grid3.Columns("VALUE_5").Width = w4
        Grid3.Columns("STATUS").Width = w5
        Grid3.Columns("REL1").Width = w6
        Grid3.Columns("REL2").Width = w6
        Grid3.Columns("ALARM").Width = w6

    End Sub

    ''' <summary>
    ''' Returns the new root node so the caller can attach children. An empty name still adds a
    ''' node, labelled "Invalid node name!". A Nothing name throws NullReferenceException on .Length
    ''' before anything is added.
    ''' </summary>
    Private Function tvAddRootNode(ByVal tView As TreeView, ByVal sName As String) As TreeNode

        If sName.Length > 0 Then
            ' this will add a root node
            tvAddRootNode = tView.Nodes.Add(sName)


        Else
            tvAddRootNode = tView.Nodes.Add("Invalid node name!")
        End If

    End Function


    ''' <summary>
    ''' Handles replies from the port-5000 connection, keyed by the reply's first byte.
    ''' </summary>
    Private Sub CLmaster_OnResponseCPUData(ByVal values() As Byte)

        If Me.InvokeRequired = True Then
            ' When called off the UI thread, this posts the same call, with the same array, to the
            ' UI thread and returns at once. All the work below therefore runs on the UI thread.
            Me.BeginInvoke(New Master.ResponseCPUData(AddressOf CLmaster_OnResponseCPUData), New Object() {values})
        Else
            '-- data callback
            bolBrakKomunikacji = False

            ' An empty array throws here, because byte 0 is read unconditionally. Any first byte
            ' other than 25, 17 or 19 is ignored, although the communication flag above has
            ' already been cleared.
            Select Case values(0)

                Case 25 'Status CPU --------------------------------------------------

                    data = values
                    subShowStatusCPU()

                Case 17
                    data = values
                    ' EDATA slots 1 to 4 take reply bytes 2 to 5. For example, a reply {17, x, 10,
                    ' 20, 30, 40} gives EDATA(1..4) = 10, 20, 30, 40. A reply shorter than six
                    ' bytes throws at one of these reads.
                    EDATA(1) = data(2)
                    EDATA(2) = data(3)
                    EDATA(3) = data(4)
                    EDATA(4) = data(5)

                    bolPrzyszlyDane = True

                Case 19 'Read Stack
                    data = values
                    bolPrzyszlyDane = True

            End Select

        End If


    End Sub


    ''' <summary>
    ''' Dispatches port-502 replies by ID. IDs 1 to 4 store the payload in data and decode it; IDs 5
    ''' to 8 only change the group box caption.
    ''' </summary>
    Private Sub MBmaster_OnResponseData(ByVal ID As UShort, ByVal unit As Byte, ByVal func As Byte, ByVal values() As Byte)

        If Me.InvokeRequired = True Then
            ' The arguments are packed into an Object array in the delegate's parameter order, so
            ' BeginInvoke can replay the call on the UI thread.
            Me.BeginInvoke(New Master.ResponseData(AddressOf MBmaster_OnResponseData), New Object() {ID, unit, func, values})
        Else
            '-- data callback
            Select Case ID
                Case 1
                    grpData.Text = "Read coils"
                    data = values
                    ' Passing Nothing as sender skips the RadioButton check inside the display
                    ' routines, so a reply is always shown.
                    Call Me.ShowAsCoil(Nothing, Nothing)
                Case 2
                    grpData.Text = "Read discrete inputs"
                    data = values
                    Call Me.ShowAsDI(Nothing, Nothing)
                Case 3
                    grpData.Text = "Read holding register"
                    data = values
                    Call Me.ShowAsHR(Nothing, Nothing)
                Case 4
                    grpData.Text = "Read input register"
                    data = values
                    Call Me.ShowAsTable(Nothing, Nothing)

                    ' Of all the IDs, only input-register replies (ID 4) also trigger the receive
                    ' indicator and set the "Received" text.
                    DiodaOdbioru()

                    ' This branch already runs on the UI thread, so Invoke executes the lambda
                    ' immediately instead of queuing it.
                    lblErr.Invoke(Sub()
                                      lblErr.Text = "Received"
                                  End Sub)


                Case 5
                    grpData.Text = "Write single coil"
                Case 6
                    grpData.Text = "Write multiple coils"
                Case 7
                    grpData.Text = "Write single register"
                Case 8
                    grpData.Text = "Write multiple register"
            End Select

        End If


    End Sub

    ' ------ Event handlers

    Public Sub MBmaster_OnReconnect()

        ' Every object is created and subscribed inside one Try. If any step throws a
        ' SystemException, both connection flags end up False and the message is shown.
        Try

            ' 502 is the standard Modbus TCP port; the second connection on port 5000 carries the
            ' CPU requests. This runs on the master's thread, so the address in use is taken from
            ' StrIpAddress, not from txtIP.
            MBmaster = New Master(StrIpAddress, 502)

            ' The socket handle is read only after this 50 ms pause.
            Thread.Sleep(50)

            Dim str As String = MBmaster.tcpAsyCl.Handle.ToString
            ' Invoke blocks this thread until the UI thread has set the label, so the handle text
            ' appears before the event handlers are attached.
            label1.Invoke(Sub()
                              label1.Text = str

                          End Sub)

            AddHandler MBmaster.OnResponseData, AddressOf MBmaster_OnResponseData
            AddHandler MBmaster.OnException, AddressOf MBmaster_OnException
            ' The new master reports later reconnects back to this same method, so each reconnect
            ' rebuilds both connections again.
            AddHandler MBmaster.OnReconnect, AddressOf MBmaster_OnReconnect


            ' Odpytywanie złącza z CPU ----------------------------------------------

            If CLmaster IsNot Nothing Then CLmaster.disconnect()
            ' The old CPU connection is disconnected and dropped before the new one is created, so
            ' at most one CLmaster is held at a time.
            CLmaster = Nothing

            CLmaster = New Master(StrIpAddress, 5000)

            Thread.Sleep(50)

            AddHandler CLmaster.OnResponseCPUData, AddressOf CLmaster_OnResponseCPUData
            AddHandler CLmaster.OnException, AddressOf CLmaster_OnException

            ' The connected flag is set only after both masters exist and their handlers are
            ' attached.
            bolIsConnected = True

            ' Odpytywanie  Modbus mastera ---------------------------------------------------------

            Pomiary_th()
            ' Pomiary_th is called twice back to back, then a third time after a one-second pause.
            Pomiary_th()
            Thread.Sleep(1000)
            Pomiary_th()
        Catch ex As SystemException

            bolIsConnected = False
            bolProbaLaczenia = False
            MessageBox.Show(ex.Message)

        End Try


    End Sub

    ''' <summary>
    ''' Maps the exception code to a fixed text. For example, 2 gives "Illegal data adress!" and 253
    ''' gives "Not connected!". A code not listed leaves the label empty.
    ''' </summary>
    Private Sub MBmaster_OnException(ByVal id As UShort, ByVal unit As Byte, ByVal [function] As Byte, ByVal exception As Byte)
        Dim m As String = ""
        Select Case exception

            Case 1
                m = m & "Illegal function!"
            Case 2
                m = m & "Illegal data adress!"
            Case 3
                m = m & "Illegal data value!"
            Case 4
                m = m & "Slave device failure!"
            Case 5
                m = m & "Acknoledge!"
            Case 10
                m = m & "Gateway path unavailbale!"
            Case 26
                m = m & "Slave timed out!"
            Case 25
                m = m & "Connection is lost!"
            Case 253
                m = m & "Not connected!"
        End Select

        ' The label is updated through a synchronous Invoke. ClearDisplays then runs directly on
        ' the thread that raised the event.
        lblErr.Invoke(Sub() lblErr.Text = m)
        ClearDisplays()

    End Sub

    Private Sub CLmaster_OnException(ByVal id As UShort, ByVal unit As Byte, ByVal [function] As Byte, ByVal exception As Byte)
        Dim message As String = ""
        Select Case exception

            Case 1
                message = message & "Illegal function!"
            Case 2
                message = message & "Illegal data adress!"
            Case 3
                message = message & "Illegal data value!"
            Case 4
                message = message & "Slave device failure!"
            Case 5
                message = message & "Acknoledge!"
            Case 10
                message = message & "Gateway path unavailbale!"
            Case 26
                message = message & "Slave timed out!"
            Case 25
                message = message & "Connection is lost!"
            Case 253
                message = message & "Not connected!"
        End Select

    End Sub

    Private Sub subShowStatusCPU()

    End Sub

    Private Sub ShowAsCoil(ByVal sender As Object, ByVal e As System.EventArgs) Handles radChar.CheckedChanged, radWord.CheckedChanged, radBytes.CheckedChanged, radBits.CheckedChanged
    End Sub

    Private Sub ShowAsHR(ByVal sender As Object, ByVal e As System.EventArgs)

        ' The first two reply bytes form a big-endian word. For example, data = {1, 12} gives
        ' HR8Val = 12 + 256 × 1 = 268. Only the low byte, 12, is decoded into the controls.
        HR8Val = data(1) + (256 * data(0))
        RozkodujHR8(data(1))

    End Sub

    ''' <summary>
    ''' Val is narrowed to a Byte on the next line, so a value above 255 throws an
    ''' OverflowException.
    ''' </summary>
    Private Sub RozkodujHR8(ByVal Val As Object)
        Dim bytes(0) As Byte
        bytes(0) = Val
        ' BitArray indexes from the least significant bit, so bits(7) is the 128 bit.
        Dim bitmanipulator As New BitArray(bytes)
        Dim bits(bitmanipulator.Count - 1) As Boolean
        bitmanipulator.CopyTo(bits, 0)

        ' The 128 bit drives the LED checkbox on its own.
        chkLEDonly.Checked = bits(7)
        ' The match uses the whole byte, bit 7 included. For example, 7 sets the combos to 4, 1
        ' and 0. But 135 (7 + 128) only ticks the checkbox, because no case matches and the combos
        ' keep their previous selections. Cases 0, 1, 3, 4 and 12 leave at least one combo
        ' untouched.
        Select Case bytes(0)

            Case 0
                AlarmCombo1.SelectedIndex = 0

            Case 1
                AlarmCombo1.SelectedIndex = 1
                AlarmCombo2.SelectedIndex = 1

            Case 3
                AlarmCombo1.SelectedIndex = 1
                AlarmCombo2.SelectedIndex = 0

            Case 4
                AlarmCombo1.SelectedIndex = 2
                AlarmCombo3.SelectedIndex = 1

            Case 12
                AlarmCombo1.SelectedIndex = 2
                AlarmCombo3.SelectedIndex = 0

            Case 21
                AlarmCombo1.SelectedIndex = 3
                AlarmCombo2.SelectedIndex = 1
                AlarmCombo3.SelectedIndex = 1

            Case 23
                AlarmCombo1.SelectedIndex = 3
                AlarmCombo2.SelectedIndex = 1
                AlarmCombo3.SelectedIndex = 0

            Case 29
                AlarmCombo1.SelectedIndex = 3
                AlarmCombo2.SelectedIndex = 0
                AlarmCombo3.SelectedIndex = 1

            Case 31
                AlarmCombo1.SelectedIndex = 3
                AlarmCombo2.SelectedIndex = 0
                AlarmCombo3.SelectedIndex = 0


            Case 5
                AlarmCombo1.SelectedIndex = 4
                AlarmCombo2.SelectedIndex = 1
                AlarmCombo3.SelectedIndex = 1

            Case 7
                AlarmCombo1.SelectedIndex = 4
                AlarmCombo2.SelectedIndex = 1
                AlarmCombo3.SelectedIndex = 0

            Case 13
                AlarmCombo1.SelectedIndex = 4
                AlarmCombo2.SelectedIndex = 0
                AlarmCombo3.SelectedIndex = 1

            Case 15
                AlarmCombo1.SelectedIndex = 4
                AlarmCombo2.SelectedIndex = 0
                AlarmCombo3.SelectedIndex = 0

        End Select


    End Sub


    ' Only a discrete-input reply calls this: the display radios would hand it other replies' bytes.
    Private Sub ShowAsDI(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Radio-button events arrive for both the button being cleared and the one being set. Only
        ' the newly checked one proceeds.
        If TypeOf sender Is RadioButton Then
            Dim rad As RadioButton = CType(sender, RadioButton)


            If rad.Checked = False Then
                Exit Sub
            End If

        End If

        ' bolInputs flips on every call that gets past the radio check, even when data is Nothing
        ' and nothing is decoded.
        bolInputs = Not bolInputs


        If IsNothing(data) Then
            Exit Sub
        End If

        ' Expands every byte of the reply into the shared bits array, least significant bit first.
        ' Two bytes give 16 entries.
        Dim bytes As New BitArray(data)
        ReDim bits(bytes.Count - 1)
        bytes.CopyTo(bits, 0)

        ' The first two bytes are kept in _digitalInputs. Pobierz_NVU later packs byte 0 into the
        ' high byte of Vac01. A reply of one byte throws on the next line.
        _digitalInputs(0) = data(0) ' Zachowanie w celu dekodowania stanu diod LED
        _digitalInputs(1) = data(1)
        pnlCover.Visible = False

    End Sub

    Private Sub PobierzBajtyIP_MAC()

        ' Write Byte () --------

        ' 4 bajty IP

        WynikiBin.DataCzas = _timeStampOle


        ' Splits the stored address strings into their parts. An empty or malformed string yields
        ' the wrong number of parts and falls through to the fallback values below.
        Dim AddresIP() As String
        Dim AddresMAC() As String
        AddresIP = StrIpAddress.Split(New Char() {"."c})
        AddresMAC = strMACaddress.Split(New Char() {":"c})

        If AddresIP.Count = 4 Then

            WynikiBin.Ip1 = AddresIP(0)
            WynikiBin.Ip2 = AddresIP(1)
            WynikiBin.Ip3 = AddresIP(2)
            WynikiBin.Ip4 = AddresIP(3)
        Else
            WynikiBin.Ip1 = 00
            WynikiBin.Ip2 = 00
            WynikiBin.Ip3 = 00
            WynikiBin.Ip4 = 00
        End If


        ' 6 bajtów Mac

        If AddresMAC.Count = 6 Then
            ' Each colon-separated part is parsed as hexadecimal. For example, "1A" becomes 26.
            ' With a part count other than six, all six fields get &HFFFF (65535).
            WynikiBin.MAC1 = Hex2Dec(AddresMAC(0))
            WynikiBin.MAC2 = Hex2Dec(AddresMAC(1))
            WynikiBin.MAC3 = Hex2Dec(AddresMAC(2))
            WynikiBin.MAC4 = Hex2Dec(AddresMAC(3))
            WynikiBin.MAC5 = Hex2Dec(AddresMAC(4))
            WynikiBin.MAC6 = Hex2Dec(AddresMAC(5))
        Else
            WynikiBin.MAC1 = &HFFFF
            WynikiBin.MAC2 = &HFFFF
            WynikiBin.MAC3 = &HFFFF
            WynikiBin.MAC4 = &HFFFF
            WynikiBin.MAC5 = &HFFFF
            WynikiBin.MAC6 = &HFFFF

        End If

    End Sub

    Private Function Hex2Dec(ByVal hexstring As String) As UInt16
        ' Prefixing "&H" lets the VB string-to-Integer conversion read the text as hexadecimal.
        ' Text that is not valid hex throws InvalidCastException. Results above 65535 overflow the
        ' UInt16 return type.
        Return CType("&H" & hexstring, Integer)
    End Function
    ''' <summary>
    ''' Copies the name code, raw value and unit/decimal-point code for the four selected slots
    ''' (_Displ_1 to _Displ_4) from the tables ShowAsTable fills.
    ''' </summary>
    Private Sub Pobierz_NVU()

        ' Write Word -------------------------------------------------
        WynikiBin.Name1 = tblNamesVal(CByte(_Displ_1))
        ' The slot index must be in range for all three tables. Slot 16 is the "---" entry, whose
        ' name code is 255 and whose value is 32768.
        WynikiBin.Valu1 = tblVals(_Displ_1)
        WynikiBin.UnDP1 = tblUnitDPVal(CByte(_Displ_1))
        WynikiBin.Name2 = tblNamesVal(CByte(_Displ_2))
        WynikiBin.Valu2 = tblVals(_Displ_2)
        WynikiBin.UnDP2 = tblUnitDPVal(CByte(_Displ_2))
        WynikiBin.Name3 = tblNamesVal(CByte(_Displ_3))
        WynikiBin.Valu3 = tblVals(_Displ_3)
        WynikiBin.UnDP3 = tblUnitDPVal(CByte(_Displ_3))
        WynikiBin.Name4 = tblNamesVal(CByte(_Displ_4))
        WynikiBin.Valu4 = tblVals(_Displ_4)
        WynikiBin.UnDP4 = tblUnitDPVal(CByte(_Displ_4))
        ' Tables bytes 83 and 84 form a big-endian word. For example, 1 and 2 give 258.
        WynikiBin.Satat = (tblIR(83) * 256) + tblIR(84)
        ' The first digital-input byte goes in the high byte and the alarm value in the low byte.
        ' For example, inputs 3 and alarm 5 give 3 × 256 + 5 = 773.
        WynikiBin.Vac01 = (_digitalInputs(0) * 256) + intAlarmVal '(LED 8 bitów)---

    End Sub

    ''' <summary>
    ''' Non-numeric input returns 0. Otherwise the value is scaled by ten to the power DP, so 1234
    ''' with DP = -2 gives 12.34, and DP = 0 leaves it unchanged.
    ''' </summary>
    Private Function UwzglednijDP(ByVal Value As Object, ByVal DP As Object) As Double
        If Not IsNumeric(Value) Then
            Return (0)
        End If

        Return Value * (10 ^ DP)

    End Function

    ''' <summary>
    ''' Runs both for input-register replies and for the display radio buttons. Any exception,
    ''' including an out-of-range byte index, ends the method silently with tables rebuilt only up
    ''' to that point.
    ''' </summary>
    Private Sub ShowAsTable(ByVal sender As Object, ByVal e As EventArgs) Handles radChar.CheckedChanged, radWord.CheckedChanged, radBytes.CheckedChanged, radBits.CheckedChanged
        Try
            If TypeOf sender Is RadioButton Then
                Dim rad As RadioButton = CType(sender, RadioButton)


                If rad.Checked = False Then
                    Exit Sub
                End If
            End If

            Dim j(0) As Boolean
            Dim i(0) As Integer

            Dim tbl_index As Integer

            If Me.radBits.Checked Then
                ' With data unset, New BitArray throws here (and data.Length throws in the next
                ' branch) before the Nothing check below, and the empty Catch ends the method.
                Dim bytes As New BitArray(data)
                ReDim j(bytes.Count - 1)
                bytes.CopyTo(j, 0)

            End If
            If Me.radWord.Checked Or Me.radChar.Checked Then
                ' bitConverter zmienia na bajty, 2 bajty mogą się sumować na INT * (przesuniecie bitowe o 8 bitów)
                If data.Length < 2 Then
                    Exit Sub
                End If

                ' Bytes are paired big-endian into words: {1, 244} gives 500. An odd length makes
                ' the last pair read past the end, which throws and ends the method.
                ReDim i(data.Length \ 2 - 1)
                For k = 0 To data.Length - 1 Step 2

                    i(k \ 2) = data(k) * 256 + data(k + 1)
                Next
            End If

            If IsNothing(data) Then
                Exit Sub
            End If


            tbl_index = 0
            ' tblIR shares the same array as data rather than a copy.
            tblIR = data


            ' Names, units and the ListPublic event are produced only while _bolOgloszono is
            ' False. Values below are refreshed on every pass.
            If Not _bolOgloszono Then
                Dim str As String = ""

                ' Firmware is assigned from byte 118 only at the end of this method, so this test
                ' sees the value left by the previous successful pass.
                If Firmware > 0 Then
                    ' Pobiera nazwy połączeń
                    For k = 168 To 215
                        ' Bytes 168 to 215 are read as 48 characters, so the reply must be at
                        ' least 216 bytes long when this branch runs.
                        str = str & Chr(tblIR(k))
                    Next

                    For k = 0 To 46 Step 6
                        ' Each six-character slice becomes one name: k = 0, 6, …, 42 gives slots 0
                        ' to 7. The test k < 47 never reaches a ninth slice.
                        tblQNames(k / 6) = Mid(str, k + 1, 6)
                    Next

                End If
                '-----------------------------------------------------
                ReDim tblNames(2 * 8)
                ' Seventeen slots, 0 to 16. Slots 0 to 7 come from bytes 16 to 31, slots 8 to 15
                ' from bytes 136 to 151, and slot 16 is the fixed "---" entry.
                ReDim tblNamesVal(2 * 8)

                For k = 16 To 30 Step 2
                    ' Each name is stored twice: as decoded text for display, and as the raw
                    ' big-endian code in tblNamesVal that Pobierz_NVU copies.
                    tblNames(tbl_index) = DecodeName(tblIR(k), tblIR(k + 1))
                    tblNamesVal(tbl_index) = tblIR(k) * 256 + tblIR(k + 1)
                    tbl_index += 1
                Next


                For k = 136 To 150 Step 2
                    tblNames(tbl_index) = DecodeName(tblIR(k), tblIR(k + 1))
                    tblNamesVal(tbl_index) = tblIR(k) * 256 + tblIR(k + 1)
                    tbl_index += 1
                Next
                tblNames(16) = "---"
                ' Slot 16 holds fixed values (name code 255 here, value 32768 below), not bytes
                ' from the reply.
                tblNamesVal(16) = 255

                '-----------------------------------------------------

                ReDim tblUnits(2 * 8)
                ReDim _tableDecimalPlaces(2 * 8)

                ' The index restarts at 0, so unit slots line up with name slots. Bytes 32 to 47
                ' fill slots 0 to 7 and bytes 152 to 167 fill slots 8 to 15.
                tbl_index = 0
                For k = 32 To 46 Step 2
                    DecodeUnitDP(tblIR(k), tblIR(k + 1), tbl_index)
                    tblUnitDPVal(tbl_index) = tblIR(k) * 256 + tblIR(k + 1)
                    tbl_index += 1
                Next
                For k = 152 To 166 Step 2
                    DecodeUnitDP(tblIR(k), tblIR(k + 1), tbl_index)
                    tblUnitDPVal(tbl_index) = tblIR(k) * 256 + tblIR(k + 1)
                    tbl_index += 1
                Next

                _activeSet.FirstArray = tblNames
                _activeSet.SecondArray = tblUnits

                ' Listeners receive the same arrays held in tblNames and tblUnits, not copies.
                RaiseEvent ListPublic(_activeSet, e)

            End If

            ' Values are rebuilt on every pass. For example, tblIR(0) = 1 and tblIR(1) = 244 give
            ' tblVals(0) = 500. Bytes 120 to 135 fill slots 8 to 15.
            ReDim tblVals(2 * 8)


            tbl_index = 0

            For k = 0 To 14 Step 2
                tblVals(tbl_index) = tblIR(k) * 256 + tblIR(k + 1)
                tbl_index += 1
            Next

            For k = 120 To 134 Step 2
                tblVals(tbl_index) = tblIR(k) * 256 + tblIR(k + 1)
                tbl_index += 1
            Next

            tblVals(16) = 32768

            ' Each pass starts a new thread and does not wait for it, so rapid replies can leave
            ' several FillResults threads running at once.
            Dim subWyn As New Thread(AddressOf FillResults)
            subWyn.Name = "FillResults"
            subWyn.Start()

            Button2.Enabled = True
            Firmware = tblIR(118)


        Catch EX As Exception

        End Try
    End Sub
End Class
