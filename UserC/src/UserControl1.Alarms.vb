' Manages the alarm and relay setup of the control. It shows or hides columns in four grids from
' integer bit masks, and builds a right-click panel of checkboxes for each grid's column
' visibility. It fills the alarm and relay-mode combo boxes and turns the relay threshold spinners
' into displayed trigger levels. For relays 1 and 2, a pair of spinners keeps a lower/upper order,
' and each save button rewrites the mode byte of one page before writing both thresholds as
' low/high byte pairs to the page before it. EDATA, the AnaMin/AnaMax ranges and _dataPointRelays
' are shared across these handlers.
Imports System.Reflection
Imports System.Net
Imports System.Net.Sockets
Imports System.IO.Ports

Partial Public Class UserControl1
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Bit n of each grid's mask sets the visibility of column n, starting from the least
    ''' significant bit on a little-endian machine. For example, intVisibleG0 = 5 (binary 101) shows
    ''' columns 0 and 2 and hides every other column. An Integer gives 32 bits, so a grid with more
    ''' than 32 columns would index past the BitArray and throw.
    ''' </summary>
    Private Sub subUstawWidocznoscKolumn()
        Dim aList0 As New BitArray(BitConverter.GetBytes(intVisibleG0))
        Dim aList1 As New BitArray(BitConverter.GetBytes(intVisibleG1))
        Dim aList2 As New BitArray(BitConverter.GetBytes(intVisibleG2))
        Dim aList3 As New BitArray(BitConverter.GetBytes(intVisibleG3))

        Dim intKol As Integer = 0

        For intKol = 0 To Grid0.Columns.Count - 1
            Grid0.Columns(intKol).Visible = aList0(intKol)
        Next

        For intKol = 0 To Grid1.Columns.Count - 1
            Grid1.Columns(intKol).Visible = aList1(intKol)
        Next

        For intKol = 0 To Grid2.Columns.Count - 1
            Grid2.Columns(intKol).Visible = aList2(intKol)
        Next

        For intKol = 0 To Grid3.Columns.Count - 1
            Grid3.Columns(intKol).Visible = aList3(intKol)
        Next
    End Sub

    ''' <summary>
    ''' Only right-clicks do anything. Column names and headers always come from Grid3, sized by
    ''' Grid0's column count, while the checked state comes from the clicked grid by column name.
    ''' All four grids must therefore share the same column layout.
    ''' </summary>
    Private Sub Grid_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Grid0.MouseDown, Grid1.MouseDown, Grid2.MouseDown, Grid3.MouseDown
        Dim pnlTemp As Panel
        Dim astrNames(Grid0.Columns.Count - 1) As String
        Dim astrHeaders(Grid0.Columns.Count) As String

        If e.Button = Windows.Forms.MouseButtons.Right Then
            For intKol As Integer = 0 To Grid0.Columns.Count - 1
                astrNames(intKol) = Grid3.Columns(intKol).Name
                astrHeaders(intKol) = Grid3.Columns(intKol).HeaderText
            Next
            ' Only these four grids are wired to the handler, so one of the cases always sets
            ' pnlTemp.
            Select Case CType(sender, DataGridView).Name
                Case "Grid0"
                    pnlTemp = Panel7
                Case "Grid1"
                    pnlTemp = Panel8
                Case "Grid2"
                    pnlTemp = Panel9
                Case "Grid3"
                    pnlTemp = Panel10
            End Select

            ' The panel is rebuilt on every right-click, so earlier checkboxes are disposed and
            ' dropped instead of stacking up.
            For Each c As Control In pnlTemp.Controls.Cast(Of Control).ToArray()
                c.Dispose()
            Next
            pnlTemp.Controls.Clear()

            ' Checkboxes stack 20 px apart starting at y = 30, which leaves the top strip for the
            ' title label and the close button.
            Dim intTop As Integer = 30
            Dim i As Integer = 0

            For Each s As String In astrNames
                Dim chkKolumna As New CheckBox()
                pnlTemp.Controls.Add(chkKolumna)
                chkKolumna.Location = New Point(10, intTop)
                chkKolumna.Text = astrHeaders(i)
                chkKolumna.ForeColor = Drawing.Color.White
                chkKolumna.Name = s
                ' sender is Object here, so Columns is resolved by late binding and looked up by
                ' the column's name.
                chkKolumna.Checked = sender.Columns(s).Visible

                ' The VALUE_1 checkbox is still created and still takes its 20 px slot, but it is
                ' hidden so that column's visibility cannot be toggled here.
                If s = "VALUE_1" Then
                    chkKolumna.Visible = False
                End If

                ' The checkbox Name carries the column name, so subObslugaCheck can tell which
                ' column was toggled.
                AddHandler chkKolumna.CheckedChanged, AddressOf subObslugaCheck

                chkKolumna.Size = New Size(100, 20)
                intTop = intTop + 20
                i = i + 1
            Next

            pnlTemp.Visible = True
            ' The panel is two rows taller than the column list. With 6 columns it is 160 px high,
            ' and the last checkbox ends at 30 + 5*20 + 20 = 150.
            pnlTemp.Height = (Grid0.Columns.Count + 2) * 20
            pnlTemp.Width = 180
            pnlTemp.Top = 40
            pnlTemp.Left = 20

            'Button zamykający
            Dim btnX As New Button
            pnlTemp.Controls.Add(btnX)
            ' The close button sits 30 px in from the panel's right edge, so it follows the width
            ' set just above. Clicking it calls subUkryj.
            btnX.Location = New Point(pnlTemp.Width - 30, 7)
            btnX.Text = "X"
            btnX.Size = New Size(22, 22)
            AddHandler btnX.Click, AddressOf subUkryj

            Dim lblTemp As New Label
            pnlTemp.Controls.Add(lblTemp)

            lblTemp.Location = New Point(2, 3)

            lblTemp.Text = CType(sender, DataGridView).Parent.Text + " columns Visibility"

            lblTemp.Size = New Size(pnlTemp.Width - 30, 15)

            lblTemp.Font = New Font("Microsoft Sans Serif", 7, FontStyle.Bold, GraphicsUnit.Point, CType(238, Byte))

            lblTemp.ForeColor = Drawing.Color.White

        End If

    End Sub


    ''' <summary>
    ''' Fills the combos from the arrLang language table. AlarmCombo1's item order must match the
    ''' index cases in cboAl1_SelectedIndexChanged.
    ''' </summary>
    Private Sub subWypelnijCboAlarmow()
        With AlarmCombo1
            .Items.Clear()
            .Items.Add(arrLang("strAlarm_001"))
            .Items.Add(arrLang("strAlarm_002"))
            .Items.Add(arrLang("strAlarm_003"))
            .Items.Add(arrLang("strAlarm_004"))
            .Items.Add(arrLang("strAlarm_005"))
            .SelectedIndex = 0
        End With

        With AlarmCombo2
            .Items.Clear()
            .Items.Add(arrLang("strAlarm_006"))
            .Items.Add(arrLang("strAlarm_007"))

            .SelectedIndex = 0
        End With

        With AlarmCombo3
            .Items.Clear()
            .Items.Add(arrLang("strAlarm_008"))
            .Items.Add(arrLang("strAlarm_009"))

            .SelectedIndex = 0
        End With

        AlarmCombo1.SelectedIndex = 0

        ' Index 1 ("Window") is what Button7 and Button8 turn into the 0x55 mode byte; any other
        ' index writes 0.
        With cboR1Mode
            .Items.Clear()
            .Items.Add("Threshold with Hysteresis")
            .Items.Add("Window")
            .SelectedIndex = 0
        End With

        With cboR2Mode
            .Items.Clear()
            .Items.Add("Threshold with Hysteresis")
            .Items.Add("Window")
            .SelectedIndex = 0
        End With
    End Sub

    ''' <summary>
    ''' Index 0 hides the LED-only checkbox and both secondary combos. Index 1 shows only
    ''' AlarmCombo2. Index 2 shows only AlarmCombo3, moved up to Top 36. Indexes 3 and 4 show both
    ''' combos joined by an OR or AND label, with AlarmCombo3 moved down to Top 79.
    ''' </summary>
    Private Sub cboAl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlarmCombo1.SelectedIndexChanged

        If AlarmCombo1.SelectedIndex > 0 Then
            chkLEDonly.Visible = True
        Else
            chkLEDonly.Visible = False
        End If

        Select Case AlarmCombo1.SelectedIndex

            Case 0
                AlarmCombo2.Visible = False
                AlarmCombo3.Visible = False
                lblOR_AND.Visible = False

            Case 1
                AlarmCombo2.Visible = True
                AlarmCombo3.Visible = False
                lblOR_AND.Visible = False

            Case 2
                AlarmCombo2.Visible = False
                AlarmCombo3.Visible = True
                lblOR_AND.Visible = False
                AlarmCombo3.Top = 36

            Case 3
                AlarmCombo2.Visible = True
                AlarmCombo3.Visible = True
                lblOR_AND.Text = "OR"
                lblOR_AND.Visible = True
                AlarmCombo3.Top = 79

            Case 4
                AlarmCombo2.Visible = True
                AlarmCombo3.Visible = True
                lblOR_AND.Text = "AND"
                lblOR_AND.Visible = True
                AlarmCombo3.Top = 79

        End Select

    End Sub

    Private Sub subClear()
        lblEtykieta.Text = "---"
        txtIP.Text = "---"
    End Sub

    ''' <summary>
    ''' Each tick flips the alarm label's visibility, so the blink period is twice the timer
    ''' interval.
    ''' </summary>
    Private Sub tmrMiganie_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrMiganie.Tick
        lblAlarm.Visible = Not (lblAlarm.Visible)
    End Sub

    Private Sub Button5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ReadFromCpu()
    End Sub

    ''' <summary>
    ''' NumericUpDown1 is relay 1's upper threshold and NumericUpDown2 its lower one. Lowering the
    ''' upper value below the lower value drags the lower value down with it. That assignment raises
    ''' NumericUpDown2's handler, which finds the values equal and stops.
    ''' </summary>
    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged

        'Czy numupdown2<numupdown1
        If NumericUpDown1.Value < NumericUpDown2.Value Then
            NumericUpDown2.Value = NumericUpDown1.Value
        End If

        ' The step doubles as the raw input range widens. A range of 100 falls in 64 To 127 and
        ' gives an increment of 8.
        Select Case (AnaMaxU0 - AnaMinU0)
            Case Is <= 15
                NumericUpDown1.Increment = 1
            Case 16 To 31
                NumericUpDown1.Increment = 2
            Case 32 To 63
                NumericUpDown1.Increment = 4
            Case 64 To 127
                NumericUpDown1.Increment = 8
            Case 128 To 255
                NumericUpDown1.Increment = 16
            Case 256 To 511
                NumericUpDown1.Increment = 32
            Case Is > 511
                NumericUpDown1.Increment = 64
        End Select

        ' The spinner value is read as thousandths of the raw range, then scaled down by the
        ' relay's decimal places. For example, with AnaMin 0, AnaMax 2000, spinner 500 and 1
        ' decimal place: (2000/1000*500 + 0)/10 = 100, shown as 100.0.
        R1TriggerLevel1 = (((((AnaMaxU0 - AnaMinU0) / 1000) * NumericUpDown1.Value) + AnaMinU0) / (10 ^ _dataPointRelays(0)))
        lblTrig1_1.Text = FormatNumber(R1TriggerLevel1, _dataPointRelays(0))

    End Sub

    ''' <summary>
    ''' Mirror of NumericUpDown1: raising the lower threshold above the upper one pushes the upper
    ''' value up to match.
    ''' </summary>
    Private Sub NumericUpDown2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown2.ValueChanged

        'Czy numupdown2<numupdown1
        If NumericUpDown2.Value > NumericUpDown1.Value Then
            NumericUpDown1.Value = NumericUpDown2.Value
        End If

        Select Case (AnaMaxU0 - AnaMinU0)
            Case Is <= 15
                NumericUpDown2.Increment = 1
            Case 16 To 31
                NumericUpDown2.Increment = 2
            Case 32 To 63
                NumericUpDown2.Increment = 4
            Case 64 To 127
                NumericUpDown2.Increment = 8
            Case 128 To 255
                NumericUpDown2.Increment = 16
            Case 256 To 511
                NumericUpDown2.Increment = 32
            Case Is > 511
                NumericUpDown2.Increment = 64
        End Select

        R1TriggerLevel2 = (((((AnaMaxU0 - AnaMinU0) / 1000) * NumericUpDown2.Value) + AnaMinU0) / (10 ^ _dataPointRelays(0)))
        lblTrig1_2.Text = FormatNumber(R1TriggerLevel2, _dataPointRelays(0))

    End Sub

    ''' <summary>
    ''' Relay 2 uses the same scheme: NumericUpDown4 is upper and NumericUpDown3 is lower, with
    ''' range U1 and decimal places _dataPointRelays(1).
    ''' </summary>
    Private Sub NumericUpDown4_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown4.ValueChanged

        If NumericUpDown4.Value < NumericUpDown3.Value Then
            NumericUpDown3.Value = NumericUpDown4.Value
        End If

        Select Case (AnaMaxU1 - AnaMinU1)
            Case Is <= 15
                NumericUpDown4.Increment = 1
            Case 16 To 31
                NumericUpDown4.Increment = 2
            Case 32 To 63
                NumericUpDown4.Increment = 4
            Case 64 To 127
                NumericUpDown4.Increment = 8
            Case 128 To 255
                NumericUpDown4.Increment = 16
            Case 256 To 511
                NumericUpDown4.Increment = 32
            Case Is > 511
                NumericUpDown4.Increment = 64
        End Select

        R2TriggerLevel1 = (((((AnaMaxU1 - AnaMinU1) / 1000) * NumericUpDown4.Value) + AnaMinU1) / (10 ^ _dataPointRelays(1)))
        lblTrig2_1.Text = FormatNumber(R2TriggerLevel1, _dataPointRelays(1))

    End Sub

    Private Sub NumericUpDown3_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown3.ValueChanged

        If NumericUpDown3.Value > NumericUpDown4.Value Then
            NumericUpDown4.Value = NumericUpDown3.Value
        End If

        Select Case (AnaMaxU1 - AnaMinU1)
            Case Is <= 15
                NumericUpDown3.Increment = 1
            Case 16 To 31
                NumericUpDown3.Increment = 2
            Case 32 To 63
                NumericUpDown3.Increment = 4
            Case 64 To 127
                NumericUpDown3.Increment = 8
            Case 128 To 255
                NumericUpDown3.Increment = 16
            Case 256 To 511
                NumericUpDown3.Increment = 32
            Case Is > 511
                NumericUpDown3.Increment = 64
        End Select

        R2TriggerLevel2 = (((((AnaMaxU1 - AnaMinU1) / 1000) * NumericUpDown3.Value) + AnaMinU1) / (10 ^ _dataPointRelays(1)))
        lblTrig2_2.Text = FormatNumber(R2TriggerLevel2, _dataPointRelays(1))

    End Sub

    ''' <summary>
    ''' Page 7 is read first, and only its second byte is replaced with the mode flag before the
    ''' four EDATA bytes are written back. The other three bytes keep whatever the read left in
    ''' EDATA.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        CzytajStrone(7)
        EDATA(2) = IIf(cboR1Mode.SelectedIndex = 1, &H55, &H0)
        ZapiszStrone(7, EDATA(1), EDATA(2), EDATA(3), EDATA(4))

        ' Thresholds are split into low and high bytes, lower threshold first. For example, 700
        ' gives 700 Mod 256 = 188 and 700 \ 256 = 2.
        EDATA(1) = NumericUpDown2.Value Mod 256
        EDATA(2) = NumericUpDown2.Value \ 256

        EDATA(3) = NumericUpDown1.Value Mod 256
        EDATA(4) = NumericUpDown1.Value \ 256
        ZapiszStrone(6, EDATA(1), EDATA(2), EDATA(3), EDATA(4))
    End Sub

    ''' <summary>
    ''' Same sequence for relay 2: mode byte on page 9, then lower (NumericUpDown3) and upper
    ''' (NumericUpDown4) thresholds on page 8.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        CzytajStrone(9)
        EDATA(2) = IIf(cboR2Mode.SelectedIndex = 1, &H55, &H0)
        ZapiszStrone(9, EDATA(1), EDATA(2), EDATA(3), EDATA(4))

        EDATA(1) = NumericUpDown3.Value Mod 256
        EDATA(2) = NumericUpDown3.Value \ 256

        EDATA(3) = NumericUpDown4.Value Mod 256
        EDATA(4) = NumericUpDown4.Value \ 256
        ZapiszStrone(8, EDATA(1), EDATA(2), EDATA(3), EDATA(4))
    End Sub

    ''' <summary>
    ''' Nr is a one-based register number and is turned into a zero-based address, so Nr 1 becomes
    ''' address 0. The encoded value is left in the shared data field before
    ''' MBmaster.WriteSingleRegister sends it.
    ''' </summary>
    Private Function fnWrite1HR(ByVal Nr, ByVal val)
        Dim ID As UShort = 7
        Dim unit As Byte = 0
        Dim StartAddress As UShort = Nr - 1
        data = GetBytes(val)
        MBmaster.WriteSingleRegister(ID, unit, StartAddress, data)
    End Function

    ''' <summary>
    ''' count is fixed at 1, so exactly one 16-bit value is encoded. HostToNetworkOrder puts the
    ''' high byte first, so 0x1234 becomes {&amp;H12, &amp;H34}. Values outside the Short range
    ''' throw in CShort.
    ''' </summary>
    Private Function GetBytes(ByVal val As Integer) As Byte()
        Dim count As Integer = 1
        Dim bytes(count * 2 - 1) As Byte
        For i As Integer = 0 To count - 1
            Dim valueBytes As Byte() = BitConverter.GetBytes(IPAddress.HostToNetworkOrder(CShort(val)))
            bytes(i * 2) = valueBytes(0)
            bytes(i * 2 + 1) = valueBytes(1)
        Next
        Return bytes
    End Function

    ''' <summary>
    ''' DoubleBuffered is protected on Control, so it is set through reflection with NonPublic
    ''' binding to reduce flicker when the grid redraws.
    ''' </summary>
    Public Sub EnableDoubleBuffered(ByVal dgv As DataGridView)
        Dim dgvType As Type = dgv.[GetType]()
        Dim pi As PropertyInfo = dgvType.GetProperty("DoubleBuffered", BindingFlags.Instance Or BindingFlags.NonPublic)
        pi.SetValue(dgv, True, Nothing)
    End Sub

    ''' <summary>
    ''' The address is taken from txtIP, and bolBrakWSieci is cleared before subConnect runs.
    ''' </summary>
    Private Sub Button5_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        StrIpAddress = txtIP.Text
        bolBrakWSieci = False
        subConnect()
    End Sub

    Private Class Zestaw
        Public FirstArray As Array
        Public SecondArray As Array
    End Class

    Private Delegate Sub Czyscimy()
    Private Delegate Sub Mierzymy()
    Public Delegate Sub Dlg_StrArg(ByVal value As String)
    Private Delegate Sub tvAddNodeCallback(ByVal tView As TreeView, ByVal pNode As TreeNode, ByVal nSec As Object)

End Class
