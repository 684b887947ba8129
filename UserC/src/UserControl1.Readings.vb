' Turns each polled reading into on-screen values, grid rows and a result record, and works out
' the alarm state from the relay bits. FillResults drives one pass: it fills four name/value/unit
' label sets from tblNames, tblVals and tblUnits through FormatWyniku, shows the status from
' tblIR(83), paints the relay panels, then calls subCZyJestAlarm so intAlarmVal is current before
' the grids copy it. Pomiary starts Modbus requests on two worker threads, and UI changes go
' through Control.Invoke so they run on the UI thread. ReadFromCpu and AnalogueOut load relay and
' analogue settings page by page through CzytajStrone and EDATA, and ResizeData lays out numbered
' text boxes in grpData.
Imports System.Threading
Partial Public Class UserControl1
    Inherits UserControl

    ''' <summary>
    ''' Sets intAlarmVal (0 clear, 1 alarm, 255 not configured) from bits(0) and bits(1), then shows
    ''' it on pnlAlarmIndi and lblAlarm. _AlarmType1 picks which bits count: 1 uses bits(0) only, 2
    ''' uses bits(1) only, 3 alarms if either counts, 4 only if both do.
    ''' </summary>
    Private Sub subCZyJestAlarm()

        Try


            ' If _AlarmType2 or _AlarmType3 holds a value other than 0 or 1, no branch matches and
            ' intAlarmVal keeps its value from the previous pass.
            Select Case _AlarmType1

                Case 0
                    intAlarmVal = 255
                    HR8Val = 0

                Case 1

                    ' _AlarmType2 = 1 inverts bits(0), so the alarm fires while that bit is False.
                    If _AlarmType2 = 0 Then

                        If bits(0) = True Then
                            intAlarmVal = 1
                        Else
                            intAlarmVal = 0
                        End If


                    ElseIf _AlarmType2 = 1 Then

                        If bits(0) = True Then
                            intAlarmVal = 0
                        Else
                            intAlarmVal = 1
                        End If

                    End If

                Case 2

                    ' _AlarmType3 plays the same role for bits(1) that _AlarmType2 plays for
                    ' bits(0).
                    If _AlarmType3 = 0 Then

                        If bits(1) = True Then
                            intAlarmVal = 1
                        Else
                            intAlarmVal = 0
                        End If


                    ElseIf _AlarmType3 = 1 Then

                        If bits(1) = True Then
                            intAlarmVal = 0
                        Else
                            intAlarmVal = 1
                        End If

                    End If

                Case 3

                    ' Each branch applies the inversions first, then ORs. Example: _AlarmType2 =
                    ' 1, _AlarmType3 = 0, bits(0) = True, bits(1) = False gives False Or False, so
                    ' intAlarmVal = 0.
                    If _AlarmType2 = 0 And _AlarmType3 = 0 Then

                        If bits(0) = True Or bits(1) = True Then
                            intAlarmVal = 1
                        Else
                            intAlarmVal = 0
                        End If


                    ElseIf _AlarmType2 = 1 And _AlarmType3 = 0 Then

                        If bits(0) = False Or bits(1) = True Then
                            intAlarmVal = 1
                        Else
                            intAlarmVal = 0
                        End If

                    ElseIf _AlarmType2 = 1 And _AlarmType3 = 1 Then

                        If bits(0) = False Or bits(1) = False Then
                            intAlarmVal = 1
                        Else
                            intAlarmVal = 0
                        End If


                    ElseIf _AlarmType2 = 0 And _AlarmType3 = 1 Then

                        If bits(0) = True Or bits(1) = False Then
                            intAlarmVal = 1
                        Else
                            intAlarmVal = 0
                        End If

                    End If


                Case 4

                    ' Same four inversion combinations as case 3, but both bits must count.
                    ' Example: _AlarmType2 = 0, _AlarmType3 = 1, bits(0) = True, bits(1) = False
                    ' gives True And True, so intAlarmVal = 1.
                    If _AlarmType2 = 0 And _AlarmType3 = 0 Then

                        If bits(0) = True And bits(1) = True Then
                            intAlarmVal = 1
                        Else
                            intAlarmVal = 0
                        End If


                    ElseIf _AlarmType2 = 1 And _AlarmType3 = 0 Then

                        If bits(0) = False And bits(1) = True Then
                            intAlarmVal = 1
                        Else
                            intAlarmVal = 0
                        End If

                    ElseIf _AlarmType2 = 1 And _AlarmType3 = 1 Then

                        If bits(0) = False And bits(1) = False Then
                            intAlarmVal = 1
                        Else
                            intAlarmVal = 0
                        End If


                    ElseIf _AlarmType2 = 0 And _AlarmType3 = 1 Then

                        If bits(0) = True And bits(1) = False Then
                            intAlarmVal = 1
                        Else
                            intAlarmVal = 0
                        End If

                    End If

            End Select


            ' A value of 255 matches no case here, so for alarm type 0 the indicator and label
            ' keep whatever state they last had.
            Select Case intAlarmVal

                Case -1
                    pnlAlarmIndi.BackColor = Color.DimGray
                    ' The label and the blink timer are changed inside Invoke so that happens on
                    ' the UI thread; the panel colour is set directly.
                    lblAlarm.Invoke(
                            Sub()
                                tmrMiganie.Enabled = False
                                lblAlarm.Visible = False
                            End Sub)

                Case 0
                    pnlAlarmIndi.BackColor = Color.Black
                    lblAlarm.Invoke(
                            Sub()
                                tmrMiganie.Enabled = False
                                lblAlarm.Visible = False
                            End Sub)

                Case 1
                    pnlAlarmIndi.BackColor = Color.Red
                    lblAlarm.Invoke(
                            Sub()
                                tmrMiganie.Enabled = True
                                lblAlarm.Visible = True
                            End Sub)
            End Select


        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Packs the alarm settings into HR8Val as a sum of powers of two. A1 and A2 are 0 when the
    ''' matching bit is inverted (_AlarmType2 or _AlarmType3 equal to 1) and 1 otherwise, which is
    ''' the opposite of how subCZyJestAlarm reads those fields.
    ''' </summary>
    Private Function fnWarunkiAlarmuDlaMAMOSa()

        Dim A1 As Integer = IIf(_AlarmType2 = 1, 0, 1)
        Dim A2 As Integer = IIf(_AlarmType3 = 1, 0, 1)


        Try

            Select Case _AlarmType1

                Case 0
                    HR8Val = 0

                ' Example: _AlarmType2 = 1 gives A1 = 0 and HR8Val = 1; any other value gives A1 =
                ' 1 and HR8Val = 3.
                Case 1

                    If A1 = 0 Then
                        HR8Val = 1
                    End If

                    If A1 = 1 Then
                        HR8Val = 3
                    End If

                ' Same pattern shifted up two bits: A2 = 0 gives 4 and A2 = 1 gives 12.
                Case 2

                    If A2 = 0 Then
                        HR8Val = 4
                    End If

                    If A2 = 1 Then
                        HR8Val = 12
                    End If

                Case 3

                    ' Case 3 always includes 2 ^ 4. The totals are 21, 29, 31 and 23 for the four
                    ' A1/A2 combinations in the order listed.
                    If A1 = 0 And A2 = 0 Then
                        HR8Val = 0 + 2 ^ 0 + 2 ^ 2 + 2 ^ 4

                    ElseIf A1 = 1 And A2 = 0 Then
                        HR8Val = 2 ^ 0 + 2 ^ 2 + 2 ^ 4 + 2 ^ 3

                    ElseIf A1 = 1 And A2 = 1 Then
                        HR8Val = 2 ^ 0 + 2 ^ 1 + 2 ^ 2 + 2 ^ 3 + 2 ^ 4

                    ElseIf A1 = 0 And A2 = 1 Then
                        HR8Val = 2 ^ 0 + 2 ^ 1 + 2 ^ 2 + 2 ^ 4

                    End If


                Case 4

                    ' Case 4 leaves out 2 ^ 4 and otherwise matches case 3, giving 5, 13, 15 and
                    ' 7.
                    If A1 = 0 And A2 = 0 Then
                        HR8Val = 2 ^ 0 + 2 ^ 2

                    ElseIf A1 = 1 And A2 = 0 Then
                        HR8Val = 2 ^ 0 + 2 ^ 2 + 2 ^ 3

                    ElseIf A1 = 1 And A2 = 1 Then
                        HR8Val = 2 ^ 0 + 2 ^ 1 + 2 ^ 2 + 2 ^ 3

                    ElseIf A1 = 0 And A2 = 1 Then
                        HR8Val = 2 ^ 0 + 2 ^ 1 + 2 ^ 2

                    End If

            End Select

        Catch ex As Exception

        End Try


    End Function
    ''' <summary>
    ''' Runs one display pass and may run off the UI thread, so every control write below is wrapped
    ''' in Invoke. The order matters: bits must be filled before subCZyJestAlarm, and intAlarmVal
    ''' must be set before the grid rows are written.
    ''' </summary>
    Private Sub FillResults()

        NameLabel1.Invoke(Sub()
                              NameLabel1.Text = tblNames(_Displ_1)
                              TabPage1.Text = "1. " & NameLabel1.Text
                          End Sub)
        lblVal1.Invoke(Sub()
                           ' A raw value of 32768 comes back from FormatWyniku as "---". That is
                           ' not numeric, so the value label turns yellow. Nothing in this method
                           ' sets the colour back.
                           lblVal1.Text = FormatWyniku(tblVals(_Displ_1), _tableDecimalPlaces(_Displ_1))
                           If Not IsNumeric(lblVal1.Text) Then
                               lblVal1.ForeColor = Color.Yellow
                           End If


                       End Sub)

        NameLabel2.Invoke(Sub() lblUnit1.Text = tblUnits(_Displ_1))
        NameLabel2.Invoke(Sub()
                              NameLabel2.Text = tblNames(_Displ_2)
                              TabPage2.Text = "2. " & NameLabel2.Text
                          End Sub)
        lblVal2.Invoke(Sub()
                           lblVal2.Text = FormatWyniku(tblVals(_Displ_2), _tableDecimalPlaces(_Displ_2))
                           If Not IsNumeric(lblVal2.Text) Then
                               lblVal2.ForeColor = Color.Yellow
                           End If


                       End Sub)
        lblUnit2.Invoke(Sub() lblUnit2.Text = tblUnits(_Displ_2))
        NameLabel3.Invoke(Sub()
                              NameLabel3.Text = tblNames(_Displ_3)
                              TabPage3.Text = "3. " & NameLabel3.Text
                          End Sub)
        lblVal3.Invoke(Sub()
                           lblVal3.Text = FormatWyniku(tblVals(_Displ_3), _tableDecimalPlaces(_Displ_3))
                           If Not IsNumeric(lblVal3.Text) Then
                               lblVal3.ForeColor = Color.Yellow
                           End If


                       End Sub)
        lblUnit3.Invoke(Sub() lblUnit3.Text = tblUnits(_Displ_3))
        NameLabel4.Invoke(Sub()
                              NameLabel4.Text = tblNames(_Displ_4)
                              TabPage4.Text = "4. " & NameLabel4.Text
                          End Sub)
        lblVal4.Invoke(Sub()
                           lblVal4.Text = FormatWyniku(tblVals(_Displ_4), _tableDecimalPlaces(_Displ_4))
                           If Not IsNumeric(lblVal4.Text) Then
                               lblVal4.ForeColor = Color.Yellow
                           End If

                       End Sub)

        lblUnit4.Invoke(Sub() lblUnit4.Text = tblUnits(_Displ_4))
        ' Register 83 of tblIR holds the status code that DecodeMamosStatus turns into text.
        lblStatus.Invoke(Sub() lblStatus.Text = DecodeMamosStatus(tblIR(83)))


        ' The three relay panels are painted only when bits has at least three entries.
        If bits.Count >= 3 Then

            Panel11.Invoke(Sub() Panel11.BackColor = IIf(bits(0) = True, Color.Red, Color.Black))
            Panel12.Invoke(Sub() Panel12.BackColor = IIf(bits(1) = True, Color.Red, Color.Black))
            Panel13.Invoke(Sub() Panel13.BackColor = IIf(bits(2) = True, Color.Red, Color.Black))

        End If

        subCZyJestAlarm() 'Sprawdzamy jaka jest sytuacja z alarmem

        ' WynikiBin gets a new instance before PobierzBajtyIP_MAC and Pobierz_NVU run, and that
        ' same field is what PrzyszlyWynikiBin passes at the end.
        WynikiBin = New ClsWynikiBin

        PobierzBajtyIP_MAC()

        Pobierz_NVU()

        ' With readings inactive, the displays are cleared and the method returns early, so no
        ' grid rows, _results fields or event are produced.
        If _readingsActive = False Then
            ClearDisplays()
            Exit Sub
        End If

        Dim ts As String()

        If bolBrakWSieci = False Then

            ' _timeStamp must contain a space; ts(1) is the part after the first space and goes
            ' into column VALUE_2 of every grid.
            ts = _timeStamp.Split(" ")

            LicznikPomiarow = LicznikPomiarow + 1

            ' The grids belong to the UI thread, so they are filled there, as AddRows does.
            Grid0.Invoke(Sub()
            Grid0.Rows(0).Cells("VALUE_1").Value = NrPomiaru
            Grid0.Rows(0).Cells("VALUE_2").Value = ts(1)
            Grid0.Rows(0).Cells("VALUE_3").Value = NameLabel1.Text
            Grid0.Rows(0).Cells("VALUE_4").Value = lblVal1.Text

            ' The cell background follows the value label's foreground: the over-limit or
            ' under-limit front colour selects the matching back colour, and Color.Empty restores
            ' the default.
            If lblVal1.ForeColor = KolorPrzekroczeniaWGoreFront Then
                Grid0.Rows(0).Cells("VALUE_4").Style.BackColor = KolorPrzekroczeniaWGoreBack
            ElseIf lblVal1.ForeColor = KolorPrzekroczeniaWDolFront Then
                Grid0.Rows(0).Cells("VALUE_4").Style.BackColor = KolorPrzekroczeniaWDolBack
            Else
                Grid0.Rows(0).Cells("VALUE_4").Style.BackColor = Color.Empty
            End If


            Grid0.Rows(0).Cells("VALUE_5").Value = lblUnit1.Text
            Grid0.Rows(0).Cells("STATUS").Value = lblStatus.Text
            Grid0.Rows(0).Cells("REL1").Value = IIf(bits(0) = True, "On", "Off")
            Grid0.Rows(0).Cells("REL2").Value = IIf(bits(1) = True, "On", "Off")
            Grid0.Rows(0).Cells("ALARM").Value = IIf(intAlarmVal = 1, "On", "Off")
            ' This overrides the On/Off text written just above, so alarm type 0 shows "---"
            ' instead of "Off".
            If intAlarmVal = 255 Then Grid0.Rows(0).Cells("ALARM").Value = "---"

            Grid1.Rows(0).Cells("VALUE_1").Value = NrPomiaru
            Grid1.Rows(0).Cells("VALUE_2").Value = ts(1)
            Grid1.Rows(0).Cells("VALUE_3").Value = NameLabel2.Text
            Grid1.Rows(0).Cells("VALUE_4").Value = lblVal2.Text

            If lblVal2.ForeColor = KolorPrzekroczeniaWGoreFront Then
                Grid1.Rows(0).Cells("VALUE_4").Style.BackColor = KolorPrzekroczeniaWGoreBack
            ElseIf lblVal2.ForeColor = KolorPrzekroczeniaWDolFront Then
                Grid1.Rows(0).Cells("VALUE_4").Style.BackColor = KolorPrzekroczeniaWDolBack
            Else
                Grid1.Rows(0).Cells("VALUE_4").Style.BackColor = Color.Empty
            End If

            Grid1.Rows(0).Cells("VALUE_5").Value = lblUnit2.Text
            Grid1.Rows(0).Cells("STATUS").Value = lblStatus.Text
            Grid1.Rows(0).Cells("REL1").Value = IIf(bits(0) = True, "On", "Off")
            Grid1.Rows(0).Cells("REL2").Value = IIf(bits(1) = True, "On", "Off")
            Grid1.Rows(0).Cells("ALARM").Value = IIf(intAlarmVal = 1, "On", "Off")
            If intAlarmVal = 255 Then Grid1.Rows(0).Cells("ALARM").Value = "---"

            Grid2.Rows(0).Cells("VALUE_1").Value = NrPomiaru
            Grid2.Rows(0).Cells("VALUE_2").Value = ts(1)
            Grid2.Rows(0).Cells("VALUE_3").Value = NameLabel3.Text
            Grid2.Rows(0).Cells("VALUE_4").Value = lblVal3.Text

            If lblVal3.ForeColor = KolorPrzekroczeniaWGoreFront Then
                Grid2.Rows(0).Cells("VALUE_4").Style.BackColor = KolorPrzekroczeniaWGoreBack
            ElseIf lblVal3.ForeColor = KolorPrzekroczeniaWDolFront Then
                Grid2.Rows(0).Cells("VALUE_4").Style.BackColor = KolorPrzekroczeniaWDolBack
            Else
                Grid2.Rows(0).Cells("VALUE_4").Style.BackColor = Color.Empty
            End If

            Grid2.Rows(0).Cells("VALUE_5").Value = lblUnit3.Text
            Grid2.Rows(0).Cells("STATUS").Value = lblStatus.Text
            Grid2.Rows(0).Cells("REL1").Value = IIf(bits(0) = True, "On", "Off")
            Grid2.Rows(0).Cells("REL2").Value = IIf(bits(1) = True, "On", "Off")
            Grid2.Rows(0).Cells("ALARM").Value = IIf(intAlarmVal = 1, "On", "Off")
            If intAlarmVal = 255 Then Grid2.Rows(0).Cells("ALARM").Value = "---"

            Grid3.Rows(0).Cells("VALUE_1").Value = NrPomiaru
            Grid3.Rows(0).Cells("VALUE_2").Value = ts(1)
            Grid3.Rows(0).Cells("VALUE_3").Value = NameLabel4.Text
            Grid3.Rows(0).Cells("VALUE_4").Value = lblVal4.Text

            If lblVal4.ForeColor = KolorPrzekroczeniaWGoreFront Then
                Grid3.Rows(0).Cells("VALUE_4").Style.BackColor = KolorPrzekroczeniaWGoreBack
            ElseIf lblVal4.ForeColor = KolorPrzekroczeniaWDolFront Then
                Grid3.Rows(0).Cells("VALUE_4").Style.BackColor = KolorPrzekroczeniaWDolBack
            Else
                Grid3.Rows(0).Cells("VALUE_4").Style.BackColor = Color.Empty
            End If

            Grid3.Rows(0).Cells("VALUE_5").Value = lblUnit4.Text
            Grid3.Rows(0).Cells("STATUS").Value = lblStatus.Text
            Grid3.Rows(0).Cells("REL1").Value = IIf(bits(0) = True, "On", "Off")
            Grid3.Rows(0).Cells("REL2").Value = IIf(bits(1) = True, "On", "Off")
            Grid3.Rows(0).Cells("ALARM").Value = IIf(intAlarmVal = 1, "On", "Off")
            If intAlarmVal = 255 Then Grid3.Rows(0).Cells("ALARM").Value = "---"
                         End Sub)


            ' _results takes the label texts as they stand after the Invoke calls above, so the
            ' values are already formatted, for example "---" for a missing reading.
            _results.Wt = _timeStamp

            _results.W1n = NameLabel1.Text
            _results.W1v = lblVal1.Text
            _results.W1u = lblUnit1.Text

            _results.W2n = NameLabel2.Text
            _results.W2v = lblVal2.Text
            _results.W2u = lblUnit2.Text

            _results.W3n = NameLabel3.Text
            _results.W3v = lblVal3.Text
            _results.W3u = lblUnit3.Text

            _results.W4n = NameLabel4.Text
            _results.W4v = lblVal4.Text
            _results.W4u = lblUnit4.Text

            _results.Stan = DecodeMamosStatus(tblIR(83))

        End If

        ' Raised on every pass that gets past the _readingsActive check, even when bolBrakWSieci
        ' is True and the grids and _results were left alone.
        RaiseEvent PrzyszlyWynikiBin(WynikiBin, System.EventArgs.Empty)

    End Sub

    ''' <summary>
    ''' Maps status codes 0–8 to strStatus11–strStatus19 and 9 to strStatus21; any other value,
    ''' including a negative one, gets strStatus20.
    ''' </summary>
    Private Function DecodeMamosStatus(Nr) As String

        Select Case Nr
            Case 0
                Return arrLang("strStatus11")
            Case 1
                Return arrLang("strStatus12")
            Case 2
                Return arrLang("strStatus13")
            Case 3
                Return arrLang("strStatus14")
            Case 4
                Return arrLang("strStatus15")
            Case 5
                Return arrLang("strStatus16")
            Case 6
                Return arrLang("strStatus17")
            Case 7
                Return arrLang("strStatus18")
            Case 8
                Return arrLang("strStatus19")
            Case 9
                Return arrLang("strStatus21")
            Case Else
                Return arrLang("strStatus20")
        End Select

    End Function

    ''' <summary>
    ''' Scales a raw integer by DP decimal places. Example: Val 1234 with DP 2 gives db 12.34 and
    ''' the pattern "# ##0.00"; DP 0 keeps the pattern "# ##0" with no decimal part.
    ''' </summary>
    Private Function FormatWyniku(Val, DP) As String

        ' 32768 is handled as the no-reading value and shown as "---" without any scaling.
        If Val = 32768 Then 'Wynik dla typu INT

            Return "---"


        Else

            Dim db As Double = Val / (10 ^ DP)

            FormatWyniku = "# ##0"

            If DP > 0 Then

                FormatWyniku += "."
                For i As Integer = 1 To DP
                    FormatWyniku += "0"
                Next

            End If
            FormatWyniku = Format(db, FormatWyniku)
        End If

    End Function


    ''' <summary>
    ''' Fills grpData with columns of numbered label and text-box pairs. Each text box's Tag holds
    ''' its zero-based index and its label shows the index plus one.
    ''' </summary>
    Private Sub ResizeData()

        ' The boxes are rebuilt from scratch on every resize, the old ones disposed, and labData
        ' and txtData end up holding the last pair created.
        For Each c As Control In grpData.Controls.Cast(Of Control).ToArray()
            c.Dispose()
        Next
        grpData.Controls.Clear()

        Dim TagNr = 0
        Dim x = 10 'Miejsce na współrzędne punktu lewego górnego
        Dim y = 20

        ' A new 100-pixel-wide column starts only while it still fits, i.e. while x is below the
        ' group width minus 100.
        While x < grpData.Size.Width - 100

            labData = New Label
            grpData.Controls.Add(labData)
            labData.Size = New Size(30, 20)
            labData.Location = New Point(x, y)
            labData.Text = Convert.ToString(TagNr + 1)

            txtData = New TextBox
            grpData.Controls.Add(txtData)
            txtData.Size = New Size(50, 20)
            txtData.Location = New Point(x + 30, y)
            txtData.TextAlign = HorizontalAlignment.Right
            txtData.Tag = TagNr

            TagNr += 1

            ' With 20-pixel boxes each row adds 25 pixels. Example: a 200-pixel-high group wraps
            ' once y passes 160, so rows sit at y 20, 45, 70, 95, 120 and 145, six per column.
            y += txtData.Size.Height + 5

            If y > grpData.Size.Height - 40 Then
                x += 100
                y = 20
            End If

        End While


    End Sub

    Private Sub UserControl1_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' The boxes are rebuilt only while grpData is visible; the tab control is re-laid on every
        ' resize, pinned at y 230 and filled down to 10 pixels above the control's bottom.
        If grpData.Visible = True Then ResizeData()

        TabControl1.Location = New Point(6, 230)
        TabControl1.Width = Panel3.Width
        TabControl1.Height = Me.Height - TabControl1.Top - 10

    End Sub


    ''' <summary>
    ''' Function code 3 is the Modbus read-holding-registers request. _start is a one-based register
    ''' number converted to a zero-based address, so a start of 1 reads address 0.
    ''' </summary>
    Private Sub ReadRH(_start, _len) 'Register Holding

        Dim funcCode As UShort
        Dim unit As Byte
        Dim adr As UShort
        Dim size As Byte

        funcCode = 3
        ' txtUnit must contain a whole number from 0 to 255, otherwise Convert.ToByte throws.
        unit = Convert.ToByte(txtUnit.Text)
        adr = _start - 1
        size = _len
        MBmaster.ReadHoldingRegister(funcCode, unit, adr, size)

    End Sub

    ''' <summary>
    ''' If no client or no TCP connection exists yet, it connects instead of polling, so the first
    ''' call only sets up the link. Otherwise it sends two requests on separate threads, so neither
    ''' waits for the other.
    ''' </summary>
    Private Sub Pomiary()


        Try


            If IsNothing(MBmaster) Then

                laczymy()

            ElseIf IsNothing(MBmaster) = False Then

                If IsNothing(MBmaster.tcpAsyCl) Then
                    laczymy()
                    Exit Sub
                End If


                Dim ThrD_dr As New Thread(AddressOf PollDiscreteInputs)
                ThrD_dr.Name = "dr"
                ThrD_dr.Start()
                Dim ThrD_pi As New Thread(AddressOf PollInputRegisters)
                ThrD_pi.Name = "pi"
                ThrD_pi.Start()


            End If


        Catch ex As Exception


        End Try

    End Sub

    ''' <summary>
    ''' Function code 2 reads 100 discrete inputs from unit 0, starting at the address from
    ''' ReadStartAdr.
    ''' </summary>
    Private Sub PollDiscreteInputs()

        If IsNothing(MBmaster) Then Exit Sub


        Dim funcCode As UShort
        Dim unit As Byte
        Dim adr As UShort
        Dim size As Byte

        funcCode = 2

        unit = 0
        adr = ReadStartAdr()
        size = 100
        MBmaster.ReadDiscreteInputs(funcCode, unit, adr, size)


    End Sub

    ''' <summary>
    ''' Function code 4 reads input registers from unit 0. The count is 84, raised to 120 when
    ''' Firmware is above 0.
    ''' </summary>
    Private Sub PollInputRegisters()

        If IsNothing(MBmaster) Then Exit Sub

        Dim funcCode As UShort
        Dim unit As Byte
        Dim adr As UShort
        Dim size As Byte

        funcCode = 4

        unit = 0
        adr = ReadStartAdr()
        size = 84

        If Firmware > 0 Then size = 120

        MBmaster.ReadInputRegister(funcCode, unit, adr, size)

    End Sub

    ''' <summary>
    ''' Once a failed read sets bolBrakCPU, later calls return at once until that flag is cleared
    ''' somewhere else.
    ''' </summary>
    Private Sub ReadFromCpu()

        If bolBrakCPU = True Then Exit Sub

        Try

            ' bolBrakKomunikacji is set to True before the read and is not changed again here,
            ' whether the read succeeds or fails.
            bolBrakKomunikacji = True

            CLmaster.ReadCPU()

            AnalogueOut()

            bolBrakCPU = False

        Catch ex As Exception

            bolBrakCPU = True

        End Try

    End Sub

    ''' <summary>
    ''' Each CzytajStrone call loads one settings page into EDATA, and the values are read from
    ''' EDATA(1) onward right after. Any failure in the sequence is swallowed, leaving the later
    ''' fields unchanged.
    ''' </summary>
    Private Sub AnalogueOut()

        Try

            Dim intIndex As Integer = 0

            'Przekaźnik 1
            CzytajStrone(6)
            ' Bytes are read low byte first. Example: EDATA(1) = 16 and EDATA(2) = 2 give 16 + 2 *
            ' 256 = 528.
            Relay1Hi2lo = EDATA(1) + EDATA(2) * &H100
            Relay1Lo2Hi = EDATA(3) + EDATA(4) * &H100


            'Przekaźnik 2
            CzytajStrone(8)
            Relay2Hi2lo = EDATA(1) + EDATA(2) * &H100
            Relay2Lo2Hi = EDATA(3) + EDATA(4) * &H100

            CzytajStrone(81)
            ' The analogue limits are stored offset by 32768. Example: a raw word of 32868 gives
            ' 100, and a raw word of 32668 gives -100.
            AnaMinU0 = EDATA(1) + EDATA(2) * &H100 - 32768
            AnaMaxU0 = EDATA(3) + EDATA(4) * &H100 - 32768

            CzytajStrone(85)
            AnaMinU1 = EDATA(1) + EDATA(2) * &H100 - 32768
            AnaMaxU1 = EDATA(3) + EDATA(4) * &H100 - 32768


            CzytajStrone(7)
            ProcSource(0) = EDATA(1)
            HistType(0) = EDATA(2)

            CzytajStrone(9)
            ProcSource(1) = EDATA(1)
            HistType(1) = EDATA(2)


            'Analogue Source
            CzytajStrone(96)
            AnaSource(0, 0) = EDATA(1)
            ' The second column of AnaSource copies the first, so both entries start out with the
            ' value just read.
            AnaSource(0, 1) = AnaSource(0, 0)

            AnaSource(2, 0) = EDATA(3)
            AnaSource(2, 1) = AnaSource(2, 0)

            lblSrcVar1.Text = DecodeName(AnaSource(0, 0), 0) & " (U1)"
            lblSrcVar2.Text = DecodeName(AnaSource(2, 0), 0) & " (U2)"

            intIndex = FindNameIndex(DecodeName(AnaSource(0, 0), 0))

            ' A source name not found by FindNameIndex shows "---" as the unit and uses 0 decimal
            ' places for that relay.
            If intIndex = -1 Then
                lblUnit1_1.Text = "---"
                lblUnit1_2.Text = lblUnit1_1.Text
                _dataPointRelays(0) = 0
            Else
                lblUnit1_1.Text = tblUnits(intIndex)
                lblUnit1_2.Text = lblUnit1_1.Text
                _dataPointRelays(0) = _tableDecimalPlaces(intIndex)
            End If

            intIndex = FindNameIndex(DecodeName(AnaSource(2, 0), 0))

            If intIndex = -1 Then
                lblUnit2_1.Text = "---"
                lblUnit2_2.Text = lblUnit2_1.Text
                _dataPointRelays(1) = 0
            Else
                lblUnit2_1.Text = tblUnits(intIndex)
                lblUnit2_2.Text = lblUnit2_1.Text
                _dataPointRelays(1) = _tableDecimalPlaces(intIndex)
            End If

            ' Each relay threshold is capped at 1000 before it goes into its NumericUpDown; the
            ' code sets no lower bound.
            NumericUpDown2.Value = IIf(Relay1Hi2lo <= 1000, Relay1Hi2lo, 1000)
            NumericUpDown1.Value = IIf(Relay1Lo2Hi <= 1000, Relay1Lo2Hi, 1000)
            NumericUpDown4.Value = IIf(Relay2Lo2Hi <= 1000, Relay2Lo2Hi, 1000)
            NumericUpDown3.Value = IIf(Relay2Hi2lo <= 1000, Relay2Hi2lo, 1000)

            ' A hysteresis type of 85 selects the second mode entry; any other value selects the
            ' first.
            cboR1Mode.Invoke(Sub() cboR1Mode.SelectedIndex = IIf(HistType(0) = 85, 1, 0))
            cboR2Mode.Invoke(Sub() cboR2Mode.SelectedIndex = IIf(HistType(1) = 85, 1, 0))

        Catch ex As Exception

        End Try

    End Sub


End Class
