' Gives a Windows Forms user control its host-facing properties and UI event handlers for one
' networked module. Most setters copy a value into a shared field or label and end with
' Invalidate. Setting wlReadOuts drives each measurement cycle: it starts a thread that adds a log
' row to four grids through Invoke, then calls fnPierwszyPing and Pomiary. Timer1 ticks poll the
' connection: Pinguj and subPonawiaj check lblMAC's text against dicPing, and laczymy runs once
' bolMoznaReconnect is raised. An address of "---" in StrIpAddress or txtIP marks a slot with no
' module, and most actions are skipped for it.
Imports System.Net.Sockets
Imports System.Net
Imports System.Threading
Imports UserC.UserControl1
Imports System.Security.Permissions
Imports System.Runtime.InteropServices

Partial Public Class UserControl1

    Inherits System.Windows.Forms.UserControl

#Region "UStawienia"

#End Region

    ''' <summary>
    ''' The four combos are filled by WypelnijComboZmiennych in tblNames order, so a combo's item
    ''' index equals the tblNames index stored in _Displ_1.._Displ_4.
    ''' </summary>
    Public WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Public WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Public WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Public WithEvents ComboBox1 As System.Windows.Forms.ComboBox


    ''' <summary>
    ''' Linear search that returns the first index whose entry equals Nazwa, or -1. For example,
    ''' {"Temp", "Hum"} with "Hum" gives 1. VB's string = treats Nothing and "" as equal, so a
    ''' Nothing or empty Nazwa matches the first empty or Nothing entry.
    ''' </summary>
    Private Function FindNameIndex(Nazwa As String) As Integer
        For ind1 = 0 To tblNames.Length - 1
            If Nazwa = tblNames(ind1) Then
                Return ind1
            End If
        Next
        Return -1
    End Function
    Private Function UstalDP(NrBloku)

    End Function

    ''' <summary>
    ''' The flag is cleared before the request is sent so that only a reply arriving after this call
    ''' can end the wait. Clearing it afterwards could lose a fast reply and leave the full timeout
    ''' to run.
    ''' </summary>
    Private Sub CzytajStrone(PgNr)
        bolPrzyszlyDane = False  'Zerowanie flagi odbioru danych
        CLmaster.ReadPage(PgNr, 0) ' Odczyt Strony pamięci
        subCzekajNaDane()
    End Sub

    ''' <summary>
    ''' Same clear, send, then wait order as CzytajStrone; the four values are passed through
    ''' untouched with the page number.
    ''' </summary>
    Private Sub ZapiszStrone(PgNr, e1, e2, e3, e4)
        bolPrzyszlyDane = False  'Zerowanie flagi odbioru danych
        CLmaster.WritePage(PgNr, e1, e2, e3, e4, 0)
        subCzekajNaDane()
    End Sub

    ''' <summary>
    ''' Polls up to 1000 times with a 5 ms sleep, so it waits at least about 5 seconds when no data
    ''' comes. DoEvents keeps the UI pumping, and any queued handler may run during the wait. A
    ''' timeout returns the same way as an arrival, so a caller that needs to know which happened
    ''' must check bolPrzyszlyDane itself.
    ''' </summary>
    Private Sub subCzekajNaDane()
        Dim Licznik As Integer = 0
        ' W TYM MIEJSCU PĘTLA OCZEKUJĄCA NA DANE
        Do
            Application.DoEvents()
            System.Threading.Thread.Sleep(5)
            If bolPrzyszlyDane Then Exit Do
            Licznik += 1
        Loop While Licznik < 1000
        ' DO TEGO MIEJSCA
    End Sub

    ''' <summary>
    ''' Lights Panel4 and enables Timer2 for each received reply.
    ''' </summary>
    Private Sub DiodaOdbioru()
        Panel4.BackColor = Color.GreenYellow
        Timer2.Enabled = True
    End Sub

    ''' <summary>
    ''' Accepts decimal text or a hex form with a leading "0x". For example, "0x1A" loses its "0x"
    ''' and parses base 16 to 26, while "26" parses as decimal. "0X1A" does not match, goes to the
    ''' decimal branch and throws FormatException. An empty box also throws FormatException, and any
    ''' value above 65535 throws OverflowException.
    ''' </summary>
    Private Function ReadStartAdr() As UInt16

        ' Obsługa postaci 0x0000

        If Me.txtStartAdress.Text.IndexOf("0x", 0, Me.txtStartAdress.Text.Length) = 0 Then
            ' Replace removes every "0x" in the text, not only the leading one.
            Dim arg As String = Me.txtStartAdress.Text.Replace("0x", "")
            Return Convert.ToUInt16(arg, 16)
        Else
            Return Convert.ToUInt16(Me.txtStartAdress.Text)
        End If

    End Function

    Private Sub btnReadInpReg_Click(sender As Object, e As EventArgs) Handles btnReadInpReg.Click

        Dim funcCode As UInt16 = 4 ' ' Read Input Registers.  
        ' Convert.ToByte limits the unit and size to 0..255 and throws on anything else; an empty
        ' or non-numeric box gets the "only numbers" message.
        Try
            Dim unit As Byte = Convert.ToByte(txtUnit.Text)
            ' Only FormatException is caught here, so an OverflowException from a too-large
            ' address or a unit or size above 255 reaches the caller.
            Dim adr As UInt16 = ReadStartAdr()
            Dim size As Byte = Convert.ToByte(txtSize.Text)
            MBmaster.ReadInputRegister(funcCode, unit, adr, size)
        Catch ex As FormatException
            OnlyNumbersAllowed(ex.Message)
        End Try


    End Sub

    Private Sub btnReadDisInp_Click(sender As Object, e As EventArgs) Handles btnReadDisInp.Click

        Dim funcCode As UInt16 = 2 ' ' Read Discrete Inputs.  
        Try
            Dim unit As Byte = Convert.ToByte(txtUnit.Text)
            Dim adr As UInt16 = ReadStartAdr()
            Dim size As Byte = Convert.ToByte(txtSize.Text)
            MBmaster.ReadDiscreteInputs(funcCode, unit, adr, size)
        Catch ex As FormatException
            OnlyNumbersAllowed(ex.Message)
        End Try

    End Sub

    Private Sub btnReadCoils_Click(sender As Object, e As EventArgs) Handles btnReadCoils.Click

        Dim funcCode As UInt16 = 1 ' ' Read Coils.  
        Try
            Dim unit As Byte = Convert.ToByte(txtUnit.Text)
            Dim adr As UInt16 = ReadStartAdr()
            Dim size As Byte = Convert.ToByte(txtSize.Text)
            MBmaster.ReadCoils(funcCode, unit, adr, size)
        Catch ex As FormatException
            OnlyNumbersAllowed(ex.Message)
        End Try

    End Sub

#Region "Grid"
    ''' <summary>
    ''' Runs on the worker thread that the wlReadOuts setter starts, and does all its grid work
    ''' through Invoke on the UI thread. Any exception raised inside the delegate comes back through
    ''' Invoke and is swallowed, so that row is skipped.
    ''' </summary>
    Private Sub AddRows()
        Try
            Me.Grid0.Invoke(Sub()

                                ' Keeps each grid at no more than _MaxLines rows, with the newest
                                ' at the top. The oldest rows (from index _MaxLines - 1, also after
                                ' MaxLines was lowered) are dropped before a new row is inserted at
                                ' index 0. All four grids are trimmed together, so they must keep
                                ' the same row count.
                                While (Grid0.Rows.Count >= _MaxLines)
                                    ' With _MaxLines = 5 and 5 rows, index 4 is removed, leaving
                                    ' 4, and the insert brings the count back to 5. A _MaxLines of
                                    ' 0 or less makes RemoveAt(-1) throw, and no row is then
                                    ' added.
                                    Grid0.Rows.RemoveAt(_MaxLines - 1)
                                    Grid1.Rows.RemoveAt(_MaxLines - 1)
                                    Grid2.Rows.RemoveAt(_MaxLines - 1)
                                    Grid3.Rows.RemoveAt(_MaxLines - 1)
                                End While

                                Grid0.Rows.Insert(0)
                                Grid1.Rows.Insert(0)
                                Grid2.Rows.Insert(0)
                                Grid3.Rows.Insert(0)

                                ' Only VALUE_1 (the measurement number last set through
                                ' wlNrPomiaru) and STATUS carry data; the other cells get "---"
                                ' placeholders. STATUS shows strAlarm, which Timer1 sets to
                                ' "Disconnected" while readings are off.
                                Grid0.Rows(0).Cells("VALUE_1").Value = NrPomiaru
                                Grid0.Rows(0).Cells("VALUE_2").Value = "---"
                                Grid0.Rows(0).Cells("VALUE_3").Value = "---"
                                Grid0.Rows(0).Cells("VALUE_4").Value = "---"
                                Grid0.Rows(0).Cells("STATUS").Value = IIf(strAlarm <> "", strAlarm, "---")
                                Grid0.Rows(0).Cells("REL1").Value = "---"
                                Grid0.Rows(0).Cells("REL2").Value = "---"
                                Grid0.Rows(0).Cells("ALARM").Value = "---"

                                Grid1.Rows(0).Cells("VALUE_1").Value = NrPomiaru
                                Grid1.Rows(0).Cells("VALUE_2").Value = "---"
                                Grid1.Rows(0).Cells("VALUE_3").Value = "---"
                                Grid1.Rows(0).Cells("VALUE_4").Value = "---"
                                Grid1.Rows(0).Cells("STATUS").Value = IIf(strAlarm <> "", strAlarm, "---")
                                Grid1.Rows(0).Cells("REL1").Value = "---"
                                Grid1.Rows(0).Cells("REL2").Value = "---"
                                Grid1.Rows(0).Cells("ALARM").Value = "---"

                                Grid2.Rows(0).Cells("VALUE_1").Value = NrPomiaru
                                Grid2.Rows(0).Cells("VALUE_2").Value = "---"
                                Grid2.Rows(0).Cells("VALUE_3").Value = "---"
                                Grid2.Rows(0).Cells("VALUE_4").Value = "---"
                                Grid2.Rows(0).Cells("STATUS").Value = IIf(strAlarm <> "", strAlarm, "---")
                                Grid2.Rows(0).Cells("REL1").Value = "---"
                                Grid2.Rows(0).Cells("REL2").Value = "---"
                                Grid2.Rows(0).Cells("ALARM").Value = "---"

                                Grid3.Rows(0).Cells("VALUE_1").Value = NrPomiaru
                                Grid3.Rows(0).Cells("VALUE_2").Value = "---"
                                Grid3.Rows(0).Cells("VALUE_3").Value = "---"
                                Grid3.Rows(0).Cells("VALUE_4").Value = "---"
                                Grid3.Rows(0).Cells("STATUS").Value = IIf(strAlarm <> "", strAlarm, "---")
                                Grid3.Rows(0).Cells("REL1").Value = "---"
                                Grid3.Rows(0).Cells("REL2").Value = "---"
                                Grid3.Rows(0).Cells("ALARM").Value = "---"

                                ' Refresh repaints at once instead of waiting for the next paint
                                ' message.
                                Grid0.Refresh()
                                Grid1.Refresh()
                                Grid2.Refresh()
                                Grid3.Refresh()

                            End Sub)
        Catch ex As Exception
        End Try
    End Sub
#End Region


    ''' <summary>
    ''' Rebuilds all four combos from tblNames and reselects the stored display indices. Setting
    ''' SelectedIndex raises each combo's SelectedIndexChanged.
    ''' </summary>
    Private Sub WypelnijComboZmiennych()
        ComboBox1.Items.Clear()
        ComboBox2.Items.Clear()
        ComboBox3.Items.Clear()
        ComboBox4.Items.Clear()
        ' A Nothing first entry is taken as a name table that is not loaded yet, and the combos
        ' are left empty.
        If IsNothing(tblNames(0)) Then Exit Sub

        For ind1 = 0 To tblNames.Count - 1
            ComboBox1.Items.Add(tblNames(ind1))
            ComboBox2.Items.Add(tblNames(ind1))
            ComboBox3.Items.Add(tblNames(ind1))
            ComboBox4.Items.Add(tblNames(ind1))
        Next
        ' A stored index of -1 leaves that combo unselected; an index past the item count throws
        ' ArgumentOutOfRangeException.
        If _Displ_1 <> -1 Then ComboBox1.SelectedIndex = _Displ_1
        If _Displ_2 <> -1 Then ComboBox2.SelectedIndex = _Displ_2
        If _Displ_3 <> -1 Then ComboBox3.SelectedIndex = _Displ_3
        If _Displ_4 <> -1 Then ComboBox4.SelectedIndex = _Displ_4
    End Sub

#Region "TimerPomiarOdczyt"
    ''' <summary>
    ''' Write-only in effect: the getter always returns 0, and the set value is what AddRows writes
    ''' into VALUE_1.
    ''' </summary>
    Property wlNrPomiaru() As Long
        Get
            Return 0
        End Get
        Set(ByVal value As Long)
            NrPomiaru = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this starts one measurement cycle; the getter always returns Nothing, which is
    ''' Date's default value. With no IP address the whole cycle is skipped.
    ''' </summary>
    Property wlReadOuts() As Date
        Get
            Return Nothing
        End Get
        Set(ByVal value As Date)
            If (StrIpAddress = "") Then Exit Property
            _timeStampOle = value.ToOADate
            _timeStamp = value.ToString
            Try
                _results = New setWyniki
                ' AddRows runs on its own thread and waits for the UI thread through Invoke. So
                ' the new row is not sure to exist yet when fnPierwszyPing and Pomiary run below.
                Dim threadAddRows As New Threading.Thread(AddressOf AddRows)
                threadAddRows.Name = "AddRows"
                threadAddRows.Start()
            Catch ex As Exception
            End Try
            fnPierwszyPing()
            ' Pomiary is skipped while subPonawiaj has marked the module as absent through
            ' bolBrakWSieci, or while txtIP shows "---".
            If Not bolBrakWSieci And (txtIP.Text <> "---") Then Pomiary()
            Me.Invalidate()
        End Set
    End Property
#End Region


    Private Sub CoverDisplay()

    End Sub
#Region "Moduł"

    Property wlNumerModulu() As String
        Get
            Return Me.ModuleNumberLabel.Text
        End Get
        Set(ByVal value As String)
            ModuleNumberLabel.Text = value.ToString
            Label5.Text = value.ToString
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' subPonawiaj looks up lblMAC's text in this dictionary. If it is never set, ContainsKey fails
    ''' on Nothing and the swallowed exception leaves all flags unchanged.
    ''' </summary>
    Property wlDicPing() As Dictionary(Of String, String)
        Get
            Return Nothing
        End Get
        Set(ByVal value As Dictionary(Of String, String))
            dicPing = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Supplies the strings read by keys such as "strUnit_004". A Nothing value is ignored, so the
    ''' previous table stays in use.
    ''' </summary>
    Property wlTablJezyka() As Hashtable
        Get
            Return Nothing
        End Get
        Set(ByVal value As Hashtable)
            If Not IsNothing(value) Then
                arrLang = value
                Me.Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The empty getter returns False. Setting True reloads the language, and False only repaints.
    ''' </summary>
    Property wlPrzeladojJezyk() As Boolean
        Get
        End Get
        Set(ByVal value As Boolean)
            If value Then PrzeladojJezyk()
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' _readingsActive gates the pinging in Timer1_Tick, and while it is False each tick clears the
    ''' displays. The setter is ignored for an empty or "---" address. Timer1 later resets
    ''' Button2.Enabled from txtIP alone, which overrides the value set here.
    ''' </summary>
    Property wlIdaOdczyty() As Boolean
        Get
            Return _readingsActive
        End Get
        Set(ByVal value As Boolean)
            If StrIpAddress = "" Or StrIpAddress = "---" Then Exit Property
            _readingsActive = value
            Button2.Enabled = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Only True does anything; the getter returns Nothing, which reads as False.
    ''' </summary>
    Property wlWidoczneKolumny() As Boolean
        Get
            Return Nothing
        End Get
        Set(ByVal value As Boolean)
            If value Then subUstawWidocznoscKolumn()
        End Set
    End Property

    ''' <summary>
    ''' When True, Pinguj skips the dictionary check and requests a reconnect directly.
    ''' </summary>
    Property wlNotBroadcast() As Boolean
        Get
            Return Nothing
        End Get
        Set(ByVal value As Boolean)
            bolNotBroadcast = value
        End Set
    End Property

    ''' <summary>
    ''' Button3_Click writes the edited label back through this setter, which also keeps the edit
    ''' box in step.
    ''' </summary>
    Property wlEtykieta() As String
        Get
            Return Me.lblEtykieta.Text
        End Get
        Set(ByVal value As String)
            lblEtykieta.Text = value.ToString
            txtEtykietaEdit.Text = value.ToString
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' -1 is ignored and keeps the previous selection. Any other value is converted with CByte, so
    ''' values below 0 or above 255 throw OverflowException, and an index past tblNames or tblUnits
    ''' throws IndexOutOfRangeException. For example, 3 shows tblNames(3) in NameLabel1, "1. " plus
    ''' that name on TabPage1, and tblUnits(3) as the unit. wlDispl_2 to wlDispl_4 follow the same
    ''' rules for their own labels and tab.
    ''' </summary>
    Property wlDispl_1() As Integer
        Get
            Return _Displ_1
        End Get
        Set(ByVal value As Integer)
            If value = -1 Then Exit Property
            _Displ_1 = value
            NameLabel1.Text = tblNames(CByte(_Displ_1))
            TabPage1.Text = "1. " & NameLabel1.Text
            lblUnit1.Text = tblUnits(CByte(_Displ_1))
            Me.Invalidate()
        End Set
    End Property

    Property wlDispl_2() As Integer
        Get
            Return _Displ_2
        End Get
        Set(ByVal value As Integer)
            If value = -1 Then Exit Property
            _Displ_2 = value
            NameLabel2.Text = tblNames(CByte(_Displ_2))
            TabPage2.Text = "2. " & NameLabel2.Text
            lblUnit2.Text = tblUnits(CByte(_Displ_2))
            Me.Invalidate()
        End Set
    End Property

    Property wlDispl_3() As Integer
        Get
            Return _Displ_3
        End Get
        Set(ByVal value As Integer)
            If value = -1 Then Exit Property
            _Displ_3 = value
            NameLabel3.Text = tblNames(CByte(_Displ_3))
            TabPage3.Text = "3. " & NameLabel3.Text
            lblUnit3.Text = tblUnits(CByte(_Displ_3))
            Me.Invalidate()
        End Set
    End Property

    Property wlDispl_4() As Integer
        Get
            Return _Displ_4
        End Get
        Set(ByVal value As Integer)
            If value = -1 Then Exit Property
            _Displ_4 = value
            NameLabel4.Text = tblNames(CByte(_Displ_4))
            TabPage4.Text = "4. " & NameLabel4.Text
            lblUnit4.Text = tblUnits(CByte(_Displ_4))
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Button2_Click uses _AlarmType1.._AlarmType3 as SelectedIndex values for AlarmCombo1..3, but
    ''' only when they fit within the item count.
    ''' </summary>
    Property wlAlarmType1() As Integer
        Get
            Return _AlarmType1
        End Get
        Set(ByVal value As Integer)
            _AlarmType1 = value
            Me.Invalidate()
        End Set
    End Property

    Property wlAlarmType2() As Integer
        Get
            Return _AlarmType2
        End Get
        Set(ByVal value As Integer)
            _AlarmType2 = value
            Me.Invalidate()
        End Set
    End Property

    Property wlAlarmR1Mode() As Integer
        Get
            Return _AlarmR1Mode
        End Get
        Set(ByVal value As Integer)
            _AlarmR1Mode = value
            Me.Invalidate()
        End Set
    End Property

    Property wlAlarmR2Mode() As Integer
        Get
            Return _AlarmR2Mode
        End Get
        Set(ByVal value As Integer)
            _AlarmR2Mode = value
            Me.Invalidate()
        End Set
    End Property

    Property wlAlarmType3() As Integer
        Get
            Return _AlarmType3
        End Get
        Set(ByVal value As Integer)
            _AlarmType3 = value
            Me.Invalidate()
        End Set
    End Property

    Property wlAlarmType4() As Integer
        Get
            Return _AlarmType4
        End Get
        Set(ByVal value As Integer)
            _AlarmType4 = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' txtIP and StrIpAddress are set together here. tv_AfterSelect changes only txtIP, so the two
    ''' can differ afterwards.
    ''' </summary>
    Property wlIpAddress() As String
        Get
            Return Me.txtIP.Text
        End Get
        Set(ByVal value As String)
            txtIP.Text = value.ToString
            StrIpAddress = value.ToString
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' lblMAC's text is the key that subPonawiaj looks up in dicPing.
    ''' </summary>
    Property wlMACAddress() As String
        Get
            Return Me.lblMAC.Text
        End Get
        Set(ByVal value As String)
            lblMAC.Text = value.ToString
            strMACaddress = value.ToString
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Only stored; the getter returns Nothing, and wlBindPort's empty getter returns 0.
    ''' </summary>
    Property wlBindAddress() As System.Net.IPAddress
        Get
            Return Nothing
        End Get
        Set(ByVal value As System.Net.IPAddress)
            bindAddress = value
        End Set
    End Property

    Property wlBindPort() As Int32
        Get

        End Get
        Set(ByVal value As Int32)
            bindPort = value
        End Set
    End Property

    Property wlKolor() As Color
        Get
            Return pnlKolor.BackColor
        End Get
        Set(ByVal value As Color)
            pnlKolor.BackColor = value
            Me.Invalidate()
        End Set
    End Property


    ''' <summary>
    ''' No range check: AddRows needs a value of at least 1 to add rows.
    ''' </summary>
    Public Property MaxLines() As Integer
        Get
            Return Me._MaxLines
        End Get
        Set(ByVal Value As Integer)
            Me._MaxLines = Value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Only True triggers laczymy; False just repaints, and an address of "---" ignores the call.
    ''' </summary>
    Property wlConnect() As Boolean
        Get
            Return bolIsConnected
        End Get
        Set(ByVal value As Boolean)
            If StrIpAddress = "---" Then Exit Property
            If value Then
                laczymy()
            End If
            Me.Invalidate()
        End Set
    End Property


    Property wlbolOgloszono() As Boolean
        Get
            Return Me._bolOgloszono
        End Get
        Set(ByVal value As Boolean)
            Me._bolOgloszono = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The value is added under rNode by tvAddNode, and nothing happens while rNode is Nothing.
    ''' </summary>
    Property wlMamosList() As Object
        Get
            Return Nothing
        End Get
        Set(ByVal value As Object)
            If Not IsNothing(rNode) Then tvAddNode(TreeView, rNode, value)
            Me.Invalidate()
        End Set
    End Property


#End Region

#Region "TimerCzytodysku"

    ''' <summary>
    ''' Called off the UI thread, it re-invokes itself on the UI thread through tvAddNodeCallback. A
    ''' child whose Tag has the same MC.data as nSec is removed first, so a repeated entry replaces
    ''' the old node instead of duplicating it. Members of nSec are late-bound, so Tag must hold an
    ''' object with MC and LI members.
    ''' </summary>
    Private Sub tvAddNode(tView As System.Windows.Forms.TreeView, pNode As TreeNode, nSec As Object)

        If tView.InvokeRequired Then
            Dim d As New tvAddNodeCallback(AddressOf tvAddNode)
            Me.Invoke(d, New Object() {tView, pNode, nSec})
        Else
            For Each Item As TreeNode In pNode.Nodes
                If Item.Tag.MC.data = nSec.MC.data Then
                    pNode.Nodes.Remove(Item)
                    Exit For
                End If
            Next
            ' Each node is two levels deep: the entry labeled with LI.data, and one child with the
            ' MC.data text. tv_AfterSelect relies on this depth.
            Dim newAddedNode As TreeNode = pNode.Nodes.Add(nSec.LI.data)
            newAddedNode.Nodes.Add("IP address: " & nSec.MC.data)
            tView.Refresh()
            newAddedNode.Tag = nSec
            If pNode.Nodes.Count > 0 Then pNode.Expand()
        End If
    End Sub

    ''' <summary>
    ''' Timer1_Tick calls this on the UI thread. With broadcast disabled, the reconnect request is
    ''' already set when the same tick checks bolMoznaReconnect. Otherwise subPonawiaj runs on a new
    ''' thread and its request may be picked up on a later tick.
    ''' </summary>
    Private Sub Pinguj()
        Dim threadPinguj As Threading.Thread
        If bolNotBroadcast Then
            Me.lblErr.Invoke(Sub()
                                 lblErr.Text = arrLang("strUnit_004")
                             End Sub)
            bolMoznaReconnect = True
            Me.Panel6.Invoke(Sub()
                                 Panel6.Visible = False
                             End Sub)

        Else
            threadPinguj = New Threading.Thread(AddressOf subPonawiaj)
            threadPinguj.Name = "Pinguj"
            threadPinguj.Start()
        End If

    End Sub

    ''' <summary>
    ''' Runs on a worker thread and updates controls through Invoke. Any exception, including a
    ''' Nothing dicPing, is swallowed and leaves the flags as they were.
    ''' </summary>
    Private Sub subPonawiaj()


        Try
            ' A MAC present in dicPing means the module is on the network. A reconnect is
            ' requested only when no MBmaster exists yet.
            If dicPing.ContainsKey(lblMAC.Text) Then
                bolBrakWSieci = False
                If IsNothing(MBmaster) Then
                    Me.lblErr.Invoke(Sub()
                                         lblErr.Text = arrLang("strUnit_004")
                                     End Sub)
                    bolMoznaReconnect = True

                End If
                Me.Panel6.Invoke(Sub()
                                     Panel6.Visible = False
                                 End Sub)
            Else
                ' bolBrakWSieci = True blocks Pomiary in the wlReadOuts setter until a later check
                ' finds the MAC again.
                bolBrakWSieci = True
                ClearDisplays()
                Me.lblErr.Invoke(Sub()
                                     lblErr.Text = arrLang("strUnit_005")
                                 End Sub)
                Me.TextBox1.Invoke(Sub()
                                       TextBox1.Text = arrLang("strUnit_005")
                                   End Sub)
                Me.Panel6.Invoke(Sub()
                                     Panel6.Visible = True
                                 End Sub)
                Exit Sub
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Each tick pings, then handles any pending reconnect, clears displays while readings are off,
    ''' and then refreshes indicators and the connect button.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' label1.Text is compared as a number, so it must hold numeric text or the comparison
        ' throws.
        If _readingsActive And label1.Text <> 0 And Not (StrIpAddress = "" Or StrIpAddress = "---") Then
            Pinguj()
        End If
        ' The flag is reset before laczymy so that one request causes one connection attempt.
        If bolMoznaReconnect Then
            bolMoznaReconnect = False
            laczymy()
        End If
        If Not _readingsActive Then
            strAlarm = "Disconnected"
            ClearDisplays()
        End If
        ' Panel1 is red when label1 is nonzero or an MBmaster exists, and black otherwise.
        If label1.Text <> 0 Or MBmaster IsNot Nothing Then Me.Panel1.BackColor = Color.Red Else Panel1.BackColor = Color.Black
        If Not IsNothing(MBmaster) Then
            ' The button shows "Disconnect" only when the tcpAsyCl handle's text equals label1. It
            ' shows "Connect" when tcpAsyCl is Nothing, and otherwise keeps its current text.
            If Not IsNothing(MBmaster.tcpAsyCl) Then
                If MBmaster.tcpAsyCl.Handle.ToString = label1.Text Then Me.btnConnect.Text = "Disconnect"
            Else
                Me.btnConnect.Text = "Connect"
            End If
        End If


        ' "---" in txtIP covers the control and disables Button2 on every tick.
        If txtIP.Text <> "---" Then
            pnlCover.Visible = False
            Button2.Enabled = True
        Else
            pnlCover.Visible = True
            Button2.Enabled = False
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Removing before adding keeps btnOKClickHandler attached exactly once, however many times the
    ''' button is clicked, before seekMaMoS is raised.
    ''' </summary>
    Protected Overridable Sub OnbtnOKClick(e As EventArgs)
        RemoveHandler Me.seekMaMoS, AddressOf Me.btnOKClickHandler
        AddHandler Me.seekMaMoS, AddressOf Me.btnOKClickHandler
        RaiseEvent seekMaMoS(Me, e)
    End Sub

    'this method is called when the button is pressed.
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        OnbtnOKClick(e)
    End Sub

    'this method is a handler for the click event.
    Public Sub btnOKClickHandler(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Creates the tree's root node and stores it in rNode; wlMamosList adds entries only once
    ''' rNode is set.
    ''' </summary>
    Private Sub UserControl1_HandleDestroyed(sender As Object, e As EventArgs) Handles Me.HandleDestroyed
        rNode = tvAddRootNode(Me.TreeView, "MaMoS list:")
    End Sub

    ''' <summary>
    ''' Level 1 is an entry node and level 2 is its child, so both resolve to the entry whose
    ''' Tag.LI.data goes into txtIP. The root at level 0 is ignored.
    ''' </summary>
    Private Sub tv_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView.AfterSelect
        Dim nLev As Int16 = TreeView.SelectedNode.Level
        Dim moduleNode As TreeNode = Nothing
        If nLev > 0 Then
            Select Case nLev
                Case 1
                    moduleNode = TreeView.SelectedNode
                Case 2
                    moduleNode = TreeView.SelectedNode.Parent
            End Select
            txtIP.Text = moduleNode.Tag.LI.data
        End If

    End Sub

    ''' <summary>
    ''' Cycles by comparing the button text with language strings: strUnit_008 shows Panel3, and
    ''' strUnit_009 moves to strUnit_010 and shows Panel2 with the alarm selections.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.TextBox2.Text = arrLang("strUnit_033")

        If Button2.Text = arrLang("strUnit_008") Then
            Button2.Text = arrLang("strUnit_009")
            Panel2.Visible = False
            Panel3.Visible = True
        Else
            ' Any other text, such as strUnit_010, is left unchanged and only reloads the combos
            ' and values below.
            If Button2.Text = arrLang("strUnit_009") Then
                Button2.Text = arrLang("strUnit_010")
                Panel2.Location = New Point(6, 224)
                Panel2.Visible = True
                ' Only the upper bound is checked: -1 clears the selection, and a value below -1
                ' throws.
                If _AlarmType1 <= AlarmCombo1.Items.Count - 1 Then AlarmCombo1.SelectedIndex = _AlarmType1
                If _AlarmType2 <= AlarmCombo2.Items.Count - 1 Then AlarmCombo2.SelectedIndex = _AlarmType2

                If _AlarmType3 <= AlarmCombo3.Items.Count - 1 Then AlarmCombo3.SelectedIndex = _AlarmType3


            End If
            ' HR8Val is zeroed before ReadRH(8, 1) and ReadFromCpu run.
            WypelnijComboZmiennych()
            HR8Val = 0
            ReadRH(8, 1)
            ReadFromCpu()
        End If
    End Sub

    ''' <summary>
    ''' The label takes the edited text, and the property then writes the same text back to both
    ''' controls.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        lblEtykieta.Text = txtEtykietaEdit.Text
        wlEtykieta = lblEtykieta.Text
        ' Both texts are equal at this point, so Button3 is hidden.
        Button3.Visible = txtEtykietaEdit.Text <> lblEtykieta.Text
    End Sub
End Class
