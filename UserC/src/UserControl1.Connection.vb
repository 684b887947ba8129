' Connects the control to a device at the typed address and shows the connection state on screen.
' A click runs laczymy, which stores the address and starts a worker thread. That thread checks
' reachability with fnPierwszyPing, then either blanks the displays or starts a second thread that
' runs subConnect. subConnect builds a Master on port 502 with three event handlers and a Master
' on port 5000 for CPU data, and records the outcome in shared fields such as bolIsConnected,
' bolProbaLaczenia, bolBrakWSieci, bolBrakCPU and strAlarm. Worker threads reach controls through
' Invoke or BeginInvoke, which is why the Load handler creates some control handles early.
Imports System.Threading
Imports System.ComponentModel

Partial Public Class UserControl1
	Inherits System.Windows.Forms.UserControl


    Private WithEvents label1 As System.Windows.Forms.Label
    Public WithEvents txtIP As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Repaints the status panel and button caption only when MBmaster exists and its strIPaddr
    ''' equals the current StrIpAddress; in every other case nothing on screen changes.
    ''' </summary>
    Private Sub sprNapis()
        If Not MBmaster Is Nothing Then
            If MBmaster.strIPaddr = StrIpAddress Then
                If MBmaster.Connected Then
                    Panel1.BackColor = Color.Green
                    btnConnect.Text = arrLang.Item("strUnit_006")
                Else
                    Panel1.BackColor = Color.Black
                    btnConnect.Text = arrLang.Item("strUnit_007")
                End If
            End If
        End If
    End Sub
    
    ''' <summary>
    ''' The address is copied on the UI thread before the worker starts, so laczymy_th and the ping
    ''' helpers can read StrIpAddress without touching txtIP.
    ''' </summary>
    Private Sub laczymy()
        StrIpAddress = txtIP.Text
        Dim thr As New Thread(AddressOf laczymy_th)
        thr.Name = "laczymy_th"
        thr.Start()
    End Sub
    ''' <summary>
    ''' Runs on a worker thread, so every control is reached through Invoke. bolProbaLaczenia stays
    ''' True until subConnect clears it, or the device is found missing.
    ''' </summary>
    Private Sub laczymy_th()
        bolProbaLaczenia = True
        fnPierwszyPing()
        ' bolBrakWSieci was just set by fnPierwszyPing, and the connection is started only when it
        ' is False.
        If bolBrakWSieci Then
            bolProbaLaczenia = False
            strAlarm = "Disconnected"
            ClearDisplays()
            lblErr.Invoke(Sub() lblErr.Text = arrLang.Item("strUnit_015"))
        Else
            subLaczenieZMamosem()
        End If
    End Sub

    ''' <summary>
    ''' Sends one 32-byte echo with a 500 ms timeout to the trimmed address. A result of -1 from
    ''' clsPing.Ping counts as no reply, and the outcome is also copied into bolBrakWSieci for
    ''' callers that read the field rather than the return value.
    ''' </summary>
    Private Function MyPing() As Boolean
        Dim pinger As New clsPing
        pinger.TimeOut = 500
        pinger.DataSize = 32
        pinger.HostStr = Trim(StrIpAddress)
        Dim lngPing As Long = pinger.Ping()
        If lngPing = -1 Then
            bolBrakWSieci = True
            Return False
        Else
            bolBrakWSieci = False
            Return True
        End If
    End Function
    ''' <summary>
    ''' When bolNotBroadcast is set, reachability comes from a direct ping. Otherwise the MAC shown
    ''' in lblMAC is looked up in dicPing, and on a hit the mapped address is written into txtIP,
    ''' which subConnect later reads back as StrIpAddress.
    ''' </summary>
    Private Function fnPierwszyPing() As Boolean
        If bolNotBroadcast Then
            Return MyPing()
        End If
        Try
            ' With no dictionary yet, or with the placeholder address "---", the device counts as
            ' absent without any lookup.
            If IsNothing(dicPing) Or StrIpAddress = "---" Then ' gdy jeszcze nie zics moze byc bez splitowania info o blednym ip adresie.
                bolBrakWSieci = True
                Return False
            End If
            ' The MAC is read through Invoke because this runs on the worker thread started by
            ' laczymy.
            Dim strMAC As String = lblMAC.Invoke(Function() lblMAC.Text)
            If dicPing.ContainsKey(strMAC) Then
                txtIP.Invoke(Sub() txtIP.Text = dicPing(strMAC))
                bolBrakWSieci = False
                Return True
            Else
                bolBrakWSieci = True
                Return False
            End If

        Catch ex As Exception 'jesli sie nie powiodła operacja ping, to nie wiemy co będzie z polem tekstowym
            ' Any exception during the lookup counts as unreachable, and the function then returns
            ' the default value False.
            bolBrakWSieci = True
        End Try
    End Function

    ''' <summary>
    ''' Returns True when any item of the collection equals strMC. Collection indexes start at 1, so
    ''' reading sta.Item(1) throws on an empty collection and sends it straight to the Catch.
    ''' </summary>
    Private Function fnZawieraMAC(ByVal sta As Collection, ByVal strMC As String) As Boolean
        Try
            Dim val1 = sta.Item(1)
            For Each item In sta
                If item = strMC Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' All connection work runs off the UI thread from here on.
    ''' </summary>
    Public Sub btnConnect_Click(ByVal sender As Object, ByVal e As EventArgs)
        laczymy()
    End Sub

    ''' <summary>
    ''' subConnect gets its own thread, so laczymy_th finishes as soon as this thread has started.
    ''' </summary>
    Public Sub subLaczenieZMamosem()
        Dim thr As New Thread(AddressOf subConnect)
        thr.Name = "LaczenieZMamosem"
        thr.Start()
    End Sub
    Public Sub subConnect()
        Dim bolBladLaczenia As Boolean
        Try
            ' A worker thread: the controls are reached through Invoke, and the address is read once.
            Label6.Invoke(Sub() Label6.Text = Now)
            ' label1 is reset to 0 here and, when a port 502 master is created below, overwritten
            ' with the handle of its tcpAsyCl.
            label1.Invoke(Sub() label1.Text = 0)
            StrIpAddress = txtIP.Invoke(Function() txtIP.Text)


            ' There are three cases. If the ping failed and a master exists, rozl tears both
            ' masters down. If a master exists but its tcpAsyCl is Nothing, both masters are
            ' rebuilt. If the ping succeeded and there is no master, only the port 502 master is
            ' built here. A master with a non-Nothing tcpAsyCl is left as it is.
            If bolBrakWSieci And Not IsNothing(MBmaster) And StrIpAddress <> "---" Then
                rozl()
            ElseIf Not IsNothing(MBmaster) Then
                If IsNothing(MBmaster.tcpAsyCl) Then
                    MBmaster = Nothing
                    MBmaster = New Master(StrIpAddress, 502)
                    Thread.Sleep(50)
                    Dim strHandle As String = MBmaster.tcpAsyCl.Handle.ToString
                    label1.Invoke(Sub() label1.Text = strHandle)

                    ' Each new Master instance gets its own handlers, so responses, exceptions and
                    ' reconnects from it are routed back into this control.
                    AddHandler MBmaster.OnResponseData, New Master.ResponseData(AddressOf MBmaster_OnResponseData)
                    AddHandler MBmaster.OnException, New Master.ExceptionData(AddressOf MBmaster_OnException)
                    AddHandler MBmaster.OnReconnect, New Master.ExceptionReconnect(AddressOf MBmaster_OnReconnect)
                    If CLmaster IsNot Nothing Then CLmaster.disconnect()
                    CLmaster = Nothing
                    CLmaster = New Master(StrIpAddress, 5000)
                    Thread.Sleep(50)
                    AddHandler CLmaster.OnResponseCPUData, New Master.ResponseCPUData(AddressOf CLmaster_OnResponseCPUData)
                    AddHandler CLmaster.OnException, New Master.ExceptionData(AddressOf CLmaster_OnException)
                    bolIsConnected = True
                    Pomiary_th()
                    Pomiary_th()
                    Thread.Sleep(1000)
                    Pomiary_th()
                    bolProbaLaczenia = False
                End If
            ElseIf Not bolBrakWSieci And IsNothing(MBmaster) And StrIpAddress <> "---" Then

                MBmaster = Nothing
                MBmaster = New Master(StrIpAddress, 502)
                Thread.Sleep(50)
                Dim strHandle As String = MBmaster.tcpAsyCl.Handle.ToString
                label1.Invoke(Sub() label1.Text = strHandle)

                AddHandler MBmaster.OnResponseData, New Master.ResponseData(AddressOf MBmaster_OnResponseData)
                AddHandler MBmaster.OnException, New Master.ExceptionData(AddressOf MBmaster_OnException)
                AddHandler MBmaster.OnReconnect, New Master.ExceptionReconnect(AddressOf MBmaster_OnReconnect)

                bolIsConnected = True


                Pomiary_th()
                ' This loop pumps messages for about one second, 101 passes of 10 ms, between the
                ' two Pomiary_th calls.
                For i = 0 To 100
                    Application.DoEvents()
                    Thread.Sleep(10)
                Next
                Pomiary_th()
                bolProbaLaczenia = False
            End If
            ' bolBladLaczenia False means the connection steps finished without an exception. The
            ' Finally below uses it to show or hide the error panel and to set the alarm text.
            bolProbaLaczenia = False
            bolBladLaczenia = False
            strAlarm = ""
        Catch ex As SystemException
            bolIsConnected = False
            bolProbaLaczenia = False
            TextBox1.Invoke(Sub() TextBox1.Text = ex.Message)
            bolBladLaczenia = True
        Finally
            Panel6.Invoke(Sub() Panel6.Visible = bolBladLaczenia)
            If bolBladLaczenia Then
                strAlarm = "Disconnected"
            End If
        End Try
        ' The CPU master on port 5000 is rebuilt here after every attempt, including a failed one.
        ' An exception of any type in this block only sets bolBrakCPU, and subBrakCPU runs in
        ' either case.
        Try
            If CLmaster IsNot Nothing Then CLmaster.disconnect()
            CLmaster = Nothing
            CLmaster = New Master(StrIpAddress, 5000)
            Thread.Sleep(50)
            AddHandler CLmaster.OnResponseCPUData, New Master.ResponseCPUData(AddressOf CLmaster_OnResponseCPUData)
            AddHandler CLmaster.OnException, New Master.ExceptionData(AddressOf CLmaster_OnException)
            bolBrakCPU = False
            ReadFromCpu()
        Catch
            bolBrakCPU = True
        Finally
            subBrakCPU()
        End Try

    End Sub
    ''' <summary>
    ''' When called from a worker, this method re-queues itself on the UI thread with BeginInvoke.
    ''' There, if bolBrakCPU is set, Panel14 and Panel15 are placed at the top-left corner, sized to
    ''' TabPage6 and given the strUnit_033 text; otherwise both panels are hidden.
    ''' </summary>
    Private Sub subBrakCPU()

        If Me.InvokeRequired Then
            BeginInvoke(New Czyscimy(AddressOf subBrakCPU))
        Else
            If bolBrakCPU Then
                Panel14.Visible = True
                Panel15.Visible = True
                TextBox2.Text = arrLang.Item("strUnit_033")
                TextBox3.Text = TextBox2.Text

                Panel14.Left = 0
                Panel14.Top = 0
                Panel14.Width = TabPage6.Width
                Panel14.Height = TabPage6.Height

                Panel15.Left = 0
                Panel15.Top = 0
                Panel15.Width = TabPage6.Width
                Panel15.Height = TabPage6.Height

            Else
                Panel14.Visible = False
                Panel15.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Disconnects and drops MBmaster first, then CLmaster, and then hides Panel6. An exception
    ''' stops the remaining steps and is ignored. subConnect calls this when the ping failed while a
    ''' master still exists.
    ''' </summary>
    Public Sub rozl()
        Try
            'rozłączanie mastera
            If Not IsNothing(MBmaster) Then
                MBmaster.disconnect()
                MBmaster = Nothing
            End If
            'rozłączanie mastera PLC
            If Not IsNothing(CLmaster) Then
                CLmaster.disconnect()
                CLmaster = Nothing
            End If
            Panel6.Visible = False
        Catch ex As Exception

        End Try
    End Sub
    Private Sub ClearDisplays()
        Try
            ' This check runs on the calling thread before the hop to the UI thread, so strAlarm
            ' is already set when the grid STATUS cells are filled.
            If Panel6.Visible Then
                strAlarm = "Disconnected"
            End If

            ' On a worker thread the method queues itself with BeginInvoke and returns, and the
            ' whole reset then runs on the UI thread.
            If Me.InvokeRequired Then
                BeginInvoke(New Czyscimy(AddressOf ClearDisplays))
            Else


                lblVal1.Invoke(Sub() lblVal1.Text = "---")
                lblVal2.Invoke(Sub() lblVal2.Text = "---")
                lblVal2.Invoke(Sub() lblVal3.Text = "---")
                lblVal3.Invoke(Sub() lblVal4.Text = "---")
                lblStatus.Invoke(Sub() lblStatus.Text = "---")
                ' The grids, _results and the event are touched only while _readingsActive is set;
                ' the value labels are reset either way.
                If _readingsActive Then
                    Grid0.Rows(0).Cells("VALUE_1").Value = NrPomiaru
                    Grid0.Rows(0).Cells("VALUE_2").Value = "---"
                    Grid0.Rows(0).Cells("VALUE_3").Value = "---"
                    Grid0.Rows(0).Cells("VALUE_4").Value = "---"
                    ' Example: after laczymy_th sets strAlarm to "Disconnected", STATUS shows
                    ' "Disconnected", and with an empty strAlarm it shows "---". Grid2's STATUS is
                    ' always "---".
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
                    Grid2.Rows(0).Cells("STATUS").Value = "---"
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

                    ' _results keeps the current _timeStamp while every name, value, unit and
                    ' state field is set to "---".
                    _results.Wt = _timeStamp
                    _results.W1n = "---"
                    _results.W2n = "---"
                    _results.W3n = "---"
                    _results.W4n = "---"
                    _results.W1v = "---"
                    _results.W2v = "---"
                    _results.W3v = "---"
                    _results.W4v = "---"
                    _results.W1u = "---"
                    _results.W2u = "---"
                    _results.W3u = "---"
                    _results.W4u = "---"
                    _results.Stan = "---"
                    ' Raised after all four grids and _results have been reset, so listeners see
                    ' the blanked state.
                    RaiseEvent PrzyszlyWynikiBin(WynikiBin, EventArgs.Empty)

                End If
                ' EndInit is called on all four grids on every UI-thread pass, whether or not
                ' their rows were reset.
                CType(Grid0, ISupportInitialize).EndInit()
                CType(Grid1, ISupportInitialize).EndInit()
                CType(Grid2, ISupportInitialize).EndInit()
                CType(Grid3, ISupportInitialize).EndInit()
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Adds the tree root and selects the byte view over an empty data array. It then fixes the
    ''' control size and tab position, builds the tables, moves pnlCover onto Panel3 and turns on
    ''' double buffering for the four grids.
    ''' </summary>
    Private Sub UserControl1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        rNode = tvAddRootNode(TreeView, "MaMoS's list:")
        radBytes.Checked = True
        data = New Byte() {}
        Me.ResizeData()

        Me.Size = New Size(447, 325)
        TabControl1.Location = New Point(6, 256)
        subPrzygotujTabele()

        pnlCover.Left = Panel3.Left
        pnlCover.Top = Panel3.Top

        EnableDoubleBuffered(Grid0)
        EnableDoubleBuffered(Grid1)
        EnableDoubleBuffered(Grid2)
        EnableDoubleBuffered(Grid3)

        ' Worker threads Invoke these hidden controls, so their handles are made here, on the UI
        ' thread.
        Dim h As IntPtr = Panel6.Handle
        h = TextBox1.Handle
        h = lblAlarm.Handle

    End Sub

End Class
