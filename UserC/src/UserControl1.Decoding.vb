' Turns the device's channel, unit and decimal-place codes into display text, and handles several
' of the control's UI events. DecodeName reads a channel code, and in some ranges a second code,
' to build the channel's name; DecodeUnitDP fills tblUnits and _tableDecimalPlaces for one slot.
' Button4_Click reads combo selections as indexes into tblNames and tblUnits, refreshes the
' labels, writes holding register 8 and, when bolBrakCPU is False, pages 6 to 9, then calls
' subCZyJestAlarm. subObslugaCheck stores each grid's visible columns as a number through Bin2Dec.
Imports Master
Imports System.ComponentModel
Imports System.IO.Ports

Partial Public Class UserControl1
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Codes above 64 have 64 taken off once, so 65 gives the same name as 1 ("CO2"). Code 64
    ''' itself stays 64 and ends in Case Else. In the ranges 9–11, 34–36 and 58–60 the name comes
    ''' from NrBis, with no suffix, " mg" or " rel" added. For example, Nr=98 becomes 34, and
    ''' NrBis=32 then gives "N2O mg".
    ''' </summary>
    Private Function DecodeName(ByVal Nr As Byte, ByVal NrBis As Byte) As String
        Dim nr2 As Byte = Nr
        If nr2 > 64 Then nr2 = nr2 - 64
        Select Case nr2
            Case 0
                Return "O2"
            Case 1
                Return "CO2"
            Case 2
                Return "CH4"
            Case 3
                Return "CO"
            Case 4
                Return "NO"
            Case 5
                Return "NO2"
            Case 6
                Return "NOX"
            Case 7
                Return "SO2"
            Case 8
                Return "H2S"
            Case 9, 10, 11
                Return DecodeNameXYZ(NrBis)
            Case 12
                Return "not used"
            Case 13
                Return "not used"
            Case 14
                Return "Pflow"
            Case 15
                Return "Pabs"
            Case 16
                Return "Pdiff"
            Case 17
                Return "Tamb"
            Case 18
                Return "Tgas"
            Case 19 To 26
                Return DecodeNameQ(nr2)
            Case 27
                Return "CH4 mg"
            Case 28
                Return "CO mg"
            Case 29
                Return "NO mg"
            Case 30
                Return "NO2 mg"
            Case 31
                Return "NOX mg"
            Case 32
                Return "SO2 mg"
            Case 33
                Return "H2S mg"
            Case 34, 35, 36
                Return DecodeNameXYZ(NrBis) & " mg"
            Case 37
                Return "not used"
            Case 38
                Return "not used"
            Case 39
                Return "UI0"
            Case 40
                Return "UI1"
            Case 41
                Return "UI2"
            Case 42
                Return "UI3"
            Case 43
                Return "UI4"
            Case 44
                Return "UI5"
            Case 45
                Return "UI6"
            Case 46
                Return "UI7"
            Case 47
                Return "not used"
            Case 48
                Return "not used"
            Case 49
                Return "not used"
            Case 50
                Return "SPIres"
            Case 51
                Return "CH4 rel"
            Case 52
                Return "CO rel"
            Case 53
                Return "NO rel"
            Case 54
                Return "NO2 rel"
            Case 55
                Return "NOX rel"
            Case 56
                Return "SO2 rel"
            Case 57
                Return "H2S rel"
            Case 58, 59, 60
                Return DecodeNameXYZ(NrBis) & " rel"
            Case 61
                Return "not used"
            Case 62
                Return "not used"
            Case 63
                Return "Pmed"
            Case Else
                Return "---???---"
        End Select

    End Function
    ''' <summary>
    ''' Nr is untyped, so the subtraction is late-bound. With Firmware above 0, codes 19–26 index
    ''' tblQNames from 0 to 7, trimmed. Otherwise the subtraction runs before the &amp; join, so 19
    ''' gives "Q0" and 26 gives "Q7".
    ''' </summary>
    Private Function DecodeNameQ(ByVal Nr) As String
        If Firmware > 0 Then
            Return Trim(tblQNames(Nr - 19))
        Else
            Return "Q" & Nr - 18 - 1
        End If

    End Function


    ''' <summary>
    ''' Any second code not listed returns "---???---". DecodeName can then add " mg" or " rel" to
    ''' that text.
    ''' </summary>
    Private Function DecodeNameXYZ(ByVal Nr) As String
        Select Case Nr
            Case 14
                Return "H2"
            Case 15
                Return "NH3"
            Case 16
                Return "Cl2"
            Case 17
                Return "HCl"
            Case 32
                Return "N2O"
            Case 34
                Return "CHF3"
            Case 43
                Return "VOC"
            Case 44
                Return "H2 (TCD)"
            Case 52
                Return "He (TCD)"
            Case 58
                Return "C4H8 (VOC)"
            Case Else
                Return "---???---"
        End Select


    End Function

    ''' <summary>
    ''' Nr selects the unit text stored at tblUnits(k), and NrBis sets _tableDecimalPlaces(k) for
    ''' the same slot k. NrBis from 0 to 6 is kept as the count, so 2 means two decimals. Codes 7
    ''' and 255 store -1, and any other value stores 0.
    ''' </summary>
    Private Sub DecodeUnitDP(ByVal Nr As Byte, ByVal NrBis As Byte, ByVal k As Integer)
        Select Case Nr
            Case 0
                tblUnits(k) = "ppm"
            Case 1
                tblUnits(k) = "%"
            Case 2
                tblUnits(k) = "°C"
            Case 3
                tblUnits(k) = "°F"
            Case 4
                tblUnits(k) = "mg/m3"
            Case 5
                tblUnits(k) = "g/GJ"
            Case 6
                tblUnits(k) = "hPa"
            Case 7
                tblUnits(k) = "Pa"
            Case 8
                tblUnits(k) = "mmH2O"
            Case 9
                tblUnits(k) = "inH2O"
            Case 10
                tblUnits(k) = "m/s"
            Case 11
                tblUnits(k) = "mV"
            Case 12
                tblUnits(k) = "V"
            Case 13
                tblUnits(k) = "mA"
            Case 14
                tblUnits(k) = "A"
            Case 15
                tblUnits(k) = "_"
            Case 16
                tblUnits(k) = "g/m3"
            Case 17
                tblUnits(k) = "l/h"
            Case 18
                tblUnits(k) = "??"
            Case Else
                tblUnits(k) = "???"
        End Select

        Select Case NrBis
            Case 0 To 6
                _tableDecimalPlaces(k) = NrBis
            Case 7, 255
                _tableDecimalPlaces(k) = -1

            Case Else
                _tableDecimalPlaces(k) = 0
        End Select


    End Sub

    ''' <summary>
    ''' When called from a worker thread, it queues itself on the UI thread through BeginInvoke and
    ''' returns at once. The queued call then finds InvokeRequired False and runs Pomiary on the UI
    ''' thread.
    ''' </summary>
    Private Sub Pomiary_th()
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Mierzymy(AddressOf Pomiary_th))
        Else
            Pomiary()
        End If
    End Sub

    ''' <summary>
    ''' Passes the Panel3 mouse-up on to listeners as ListEdit, with the original mouse arguments.
    ''' </summary>
    Private Sub Panel3_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel3.MouseUp
        RaiseEvent ListEdit(Me, e)
    End Sub

    ''' <summary>
    ''' Works as a one-shot timer: it puts Panel4 back to black and disables itself, so it ticks
    ''' once each time it is enabled.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Panel4.BackColor = Color.Black
        Timer2.Enabled = False
    End Sub

    ''' <summary>
    ''' The confirmation box takes its title from the text of the top-level control, read late-bound
    ''' from sender. No is the default button.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        'oczekujemy na Save
        Dim msgResult As MsgBoxResult = _
             MsgBox(arrLang("strUnit_031"), _
             MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, sender.toplevelcontrol.text)

        ' Answering No leaves every field, label and device setting as it was.
        If msgResult = MsgBoxResult.No Then Exit Sub

        ' Each combo needs a selection before saving: an index of -1 would make CByte raise
        ' OverflowException below. The index is later used directly as the slot in tblNames and
        ' tblUnits.
        _Displ_1 = ComboBox1.SelectedIndex
        _Displ_2 = ComboBox2.SelectedIndex
        _Displ_3 = ComboBox3.SelectedIndex
        _Displ_4 = ComboBox4.SelectedIndex

        _AlarmType1 = AlarmCombo1.SelectedIndex
        _AlarmType2 = AlarmCombo2.SelectedIndex
        _AlarmType3 = AlarmCombo3.SelectedIndex

        _AlarmR1Mode = cboR1Mode.SelectedIndex
        _AlarmR2Mode = cboR2Mode.SelectedIndex

        ' A tab caption is its position number plus the channel name, for example "1. CO2".
        NameLabel1.Text = tblNames(CByte(_Displ_1))
        TabPage1.Text = "1. " & NameLabel1.Text
        lblUnit1.Text = tblUnits(CByte(_Displ_1))

        NameLabel2.Text = tblNames(CByte(_Displ_2))
        TabPage2.Text = "2. " & NameLabel2.Text
        lblUnit2.Text = tblUnits(CByte(_Displ_2))

        NameLabel3.Text = tblNames(CByte(_Displ_3))
        TabPage3.Text = "3. " & NameLabel3.Text
        lblUnit3.Text = tblUnits(CByte(_Displ_3))

        NameLabel4.Text = tblNames(CByte(_Displ_4))
        TabPage4.Text = "4. " & NameLabel4.Text
        lblUnit4.Text = tblUnits(CByte(_Displ_4))

        ' The confirmed label text is also kept in wlEtykieta.
        lblEtykieta.Text = txtEtykietaEdit.Text
        wlEtykieta = lblEtykieta.Text

        fnWarunkiAlarmuDlaMAMOSa()

        'dodatkowa opcja

        If chkLEDonly.Checked And chkLEDonly.Visible Then
            ' Adds 128, which sets bit 7 of HR8Val, only when the LED-only box is both checked and
            ' shown.
            HR8Val = HR8Val + 128
        End If

        ' This runs after the LED bit is added, so register 8 receives the adjusted value.
        fnWrite1HR(8, HR8Val) 'dokładnie tu, bo zmieniamy w obrębie już zapisanej strony

        If bolBrakCPU = False Then

            'resposable for Vis1 display
            CzytajStrone(7)
            ' Page 7 is read into EDATA and written back with only byte 2 changed: 85 when relay
            ' mode index 1 is chosen, otherwise 0.
            EDATA(2) = IIf(cboR1Mode.SelectedIndex = 1, 85, 0)
            ZapiszStrone(7, EDATA(1), EDATA(2), EDATA(3), EDATA(4))

            ' Each 16-bit value is split low byte first. For example, 1000 becomes 232 (1000 Mod
            ' 256) and 3 (1000 \ 256). NumericUpDown2 fills bytes 1–2 of page 6 and NumericUpDown1
            ' fills bytes 3–4.
            EDATA(1) = NumericUpDown2.Value Mod 256
            EDATA(2) = NumericUpDown2.Value \ 256
            EDATA(3) = NumericUpDown1.Value Mod 256
            EDATA(4) = NumericUpDown1.Value \ 256
            ZapiszStrone(6, EDATA(1), EDATA(2), EDATA(3), EDATA(4))

            'resposable for Vis2 display
            CzytajStrone(9)
            ' Same read-modify-write as page 7, applied to page 9 with the second relay mode.
            EDATA(2) = IIf(cboR2Mode.SelectedIndex = 1, 85, 0)
            ZapiszStrone(9, EDATA(1), EDATA(2), EDATA(3), EDATA(4))

            ' NumericUpDown3 goes to bytes 1–2 of page 8 and NumericUpDown4 to bytes 3–4, both low
            ' byte first.
            EDATA(1) = NumericUpDown3.Value Mod 256
            EDATA(2) = NumericUpDown3.Value \ 256
            EDATA(3) = NumericUpDown4.Value Mod 256
            EDATA(4) = NumericUpDown4.Value \ 256
            ZapiszStrone(8, EDATA(1), EDATA(2), EDATA(3), EDATA(4))

        End If

        'warunek
        subCZyJestAlarm()


    End Sub

    ''' <summary>
    ''' Clicking the connect button only calls laczymy.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnect.Click
        laczymy()

    End Sub

    Private Sub txtEtykietaEdit_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEtykietaEdit.TextChanged
        ' Button3 stays visible only while the edited label text differs from the label shown.
        Button3.Visible = txtEtykietaEdit.Text <> lblEtykieta.Text
    End Sub


    ''' <summary>
    ''' The text being checked appears quoted in the box title. The caller receives OK or Cancel and
    ''' decides what to do with it.
    ''' </summary>
    Public Function OnlyNumbersAllowed(ByVal tekst As String) As MsgBoxResult
        Return (MsgBox(arrLang("strUnit_011"), MsgBoxStyle.OkCancel Or MsgBoxStyle.Question _
                    Or MsgBoxStyle.Critical, arrLang("strUnit_012") & " " & """" & tekst & """"))
    End Function

    ''' <summary>
    ''' Reapplies the arrLang captions. All four grids get the same five column headers. Button2's
    ''' caption depends on whether Panel2 is visible.
    ''' </summary>
    Private Sub PrzeladojJezyk()
        Grid0.Columns.Item("VALUE_2").HeaderText = arrLang("strUnit_016")
        Grid0.Columns.Item("VALUE_3").HeaderText = arrLang("strUnit_017")
        Grid0.Columns.Item("VALUE_4").HeaderText = arrLang("strUnit_018")
        Grid0.Columns.Item("VALUE_5").HeaderText = arrLang("strUnit_019")
        Grid0.Columns.Item("STATUS").HeaderText = arrLang("strUnit_020")
        Grid1.Columns.Item("VALUE_2").HeaderText = arrLang("strUnit_016")
        Grid1.Columns.Item("VALUE_3").HeaderText = arrLang("strUnit_017")
        Grid1.Columns.Item("VALUE_4").HeaderText = arrLang("strUnit_018")
        Grid1.Columns.Item("VALUE_5").HeaderText = arrLang("strUnit_019")
        Grid1.Columns.Item("STATUS").HeaderText = arrLang("strUnit_020")
        Grid2.Columns.Item("VALUE_2").HeaderText = arrLang("strUnit_016")
        Grid2.Columns.Item("VALUE_3").HeaderText = arrLang("strUnit_017")
        Grid2.Columns.Item("VALUE_4").HeaderText = arrLang("strUnit_018")
        Grid2.Columns.Item("VALUE_5").HeaderText = arrLang("strUnit_019")
        Grid2.Columns.Item("STATUS").HeaderText = arrLang("strUnit_020")
        Grid3.Columns.Item("VALUE_2").HeaderText = arrLang("strUnit_016")
        Grid3.Columns.Item("VALUE_3").HeaderText = arrLang("strUnit_017")
        Grid3.Columns.Item("VALUE_4").HeaderText = arrLang("strUnit_018")
        Grid3.Columns.Item("VALUE_5").HeaderText = arrLang("strUnit_019")
        Grid3.Columns.Item("STATUS").HeaderText = arrLang("strUnit_020")

        If Not Panel2.Visible Then
            Button2.Text = arrLang("strUnit_009")
        ElseIf Panel2.Visible Then
            Button2.Text = arrLang("strUnit_010")
        End If

        Label17.Text = arrLang("strUnit_022")
        Button3.Text = arrLang("Button6")
        Button4.Text = arrLang("strUnit_030")
        Label22.Text = arrLang("strUnit_023")
        Label13.Text = arrLang("strUnit_024")
        Label14.Text = arrLang("strUnit_025")
        Label15.Text = arrLang("strUnit_026")
        Label16.Text = arrLang("strUnit_027")
        Label7.Text = arrLang("strUnit_028")
        Label8.Text = arrLang("strUnit_029")

        ' The status label is refreshed only after tblIR exists, and it is decoded from element
        ' 83.
        If tblIR IsNot Nothing Then
            lblStatus.Text = DecodeMamosStatus(tblIR(83))
        End If

        Label20.Text = arrLang("strUnit_017")

        subWypelnijCboAlarmow()
    End Sub

    ''' <summary>
    ''' Pauses layout and grid initialization on the panels, tabs and grids. It must be paired with
    ''' a later subRefrOn, or those controls stay suspended.
    ''' </summary>
    Private Sub subrefrOff()
        Panel2.SuspendLayout()
        Panel3.SuspendLayout()
        Panel6.SuspendLayout()
        DirectCast(Me.Grid0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        DirectCast(Me.Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        DirectCast(Me.Grid2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        DirectCast(Me.Grid3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupBox1.SuspendLayout()
        Me.grpExchange.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
    End Sub

    ''' <summary>
    ''' Resumes the same controls that subrefrOff suspended. Panels and group boxes also get a
    ''' PerformLayout call so pending layout is applied.
    ''' </summary>
    Private Sub subRefrOn()
        Panel2.ResumeLayout(False)
        Panel2.PerformLayout()
        Panel3.ResumeLayout(False)
        Panel3.PerformLayout()
        Panel6.ResumeLayout(False)
        Panel6.PerformLayout()
        DirectCast(Me.Grid0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        DirectCast(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        DirectCast(Me.Grid2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        DirectCast(Me.Grid3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupBox1.ResumeLayout(False)
        Me.grpExchange.ResumeLayout(False)
        Me.grpExchange.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.ResumeLayout(False)
    End Sub

    Private Sub UserControl1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp

    End Sub
    ''' <summary>
    ''' The rightmost character is bit 0. For example, "101" gives 1 + 0 + 4 = 5. An empty string
    ''' returns 0.
    ''' </summary>
    Public Function Bin2Dec(ByVal ans As String) As Double

        'Function to convert referenced binary string to decimal value    

        'Variable Declaration and Initialization****************************
        Dim tmp As String
        Dim exp As Integer = 0
        Dim val As Double
        Dim base As Double
        '*******************************************************************

        For i As Integer = ans.Length - 1 To 0 Step -1
            tmp = ans.Substring(i, 1)
            'Search for incorrect entry of other values besides 0 and 1 
            If Not (tmp = "0" Or tmp = "1") Then
                ' Any character other than 0 or 1 shows a message, sets the result to 0 and stops
                ' the loop, so the function returns 0.
                Bin2Dec = 0
                MessageBox.Show("Incorrect entry.  ")
                Exit For
            End If

            'Generate equivalent decimal value 
            Double.TryParse(tmp, val)
            ' 2 ^ exp is a Double, so the place value does not overflow an Integer for long
            ' strings.
            base = val * (2 ^ exp)
            Bin2Dec = Bin2Dec + base
            exp = exp + 1
        Next

    End Function

    ''' <summary>
    ''' Hides whichever container holds the clicked button, not the button itself.
    ''' </summary>
    Private Sub subUkryj(ByVal sender As System.Windows.Forms.Button, ByVal e As EventArgs)

        Dim MyParent As Control = sender.Parent 'panel w którym jest guzik
        MyParent.Visible = False

    End Sub

    Private Sub subObslugaCheck(ByVal sender As System.Windows.Forms.CheckBox, ByVal e As EventArgs)

        Dim MyGrid As DataGridView

        Dim MyParent As Control = sender.Parent 'panel w którym jest CheckBox

        ' The checkbox's container decides which grid is changed: Panel7 to Panel10 map to Grid0
        ' to Grid3.
        Select Case MyParent.Name
            Case "Panel7"
                MyGrid = Grid0
            Case "Panel8"
                MyGrid = Grid1
            Case "Panel9"
                MyGrid = Grid2
            Case "Panel10"
                MyGrid = Grid3
        End Select


        If sender.CheckState = CheckState.Checked Then
            ' The checkbox name must match a column name in that grid.
            MyGrid.Columns(sender.Name).Visible = True
        Else
            MyGrid.Columns(sender.Name).Visible = False
        End If

        'zapisujemy binarnie stan widoczności kolumn
        Dim StrWzorzec As String = ""
        For i As Integer = 0 To Grid0.Columns.Count - 1
            StrWzorzec = IIf(Grid0.Columns(i).Visible, "1", "0") & StrWzorzec
        Next

        intVisibleG0 = Bin2Dec(StrWzorzec)

        Dim StrWzorzec1 As String = ""
        For i As Integer = 0 To Grid1.Columns.Count - 1
            StrWzorzec1 = IIf(Grid1.Columns(i).Visible, "1", "0") & StrWzorzec1
        Next

        intVisibleG1 = Bin2Dec(StrWzorzec1)

        Dim StrWzorzec2 As String = ""
        For i As Integer = 0 To Grid2.Columns.Count - 1
            StrWzorzec2 = IIf(Grid2.Columns(i).Visible, "1", "0") & StrWzorzec2
        Next

        intVisibleG2 = Bin2Dec(StrWzorzec2)

        Dim StrWzorzec3 As String = ""
        For i As Integer = 0 To Grid3.Columns.Count - 1
            StrWzorzec3 = IIf(Grid3.Columns(i).Visible, "1", "0") & StrWzorzec3
        Next

        intVisibleG3 = Bin2Dec(StrWzorzec3)

    End Sub

End Class
