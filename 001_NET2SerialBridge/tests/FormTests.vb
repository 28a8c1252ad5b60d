' Drives the main bridge window through its controls and menu items to check its behaviour end to
' end. Each test runs inside WithForm. Tests that open a link take a fresh port from NextPort,
' start the link with Start given a connection type, address and port, then exchange data with a
' loopback peer through UdpPeer, SendToForm and Receive. Counters and timers are awaited with
' WaitFor or Pump rather than read at once, because they change after the data moves. Sockets and
' listeners opened by a test are closed in Using or Finally blocks so the port is free for later
' tests.
Imports System.Drawing
Imports System.Net
Imports System.Net.Sockets
Imports NET2SerialBridge

Public Class FormTests

    <Fact>
    Public Sub RunLocksTheSettingsAndASecondPressStopsAndFreesThem()
        WithForm(Sub(form)
                     Dim port As Integer = NextPort()
                     Start(form, "UDP服务器", "127.0.0.2", port)
                     Assert.Equal("停 止", form.btn_run.Text)
                     Assert.False(form.p_l_t1.Enabled)
                     Assert.False(form.p_l_t2.Enabled)
                     Assert.False(form.MenuSettings.Enabled)
                     Assert.Equal(1, form.lst_clients.Items.Count)
                     ' A second press of the same button is the stop; it must bring back the 运 行
                     ' caption, re-enable every setting and empty the client list.
                     form.btn_run.PerformClick()
                     Assert.Equal("运 行", form.btn_run.Text)
                     Assert.True(form.p_l_t1.Enabled)
                     Assert.True(form.p_l_t2.Enabled)
                     Assert.True(form.MenuSettings.Enabled)
                     Assert.Empty(form.lst_clients.Items)
                     ' The stop released the port, and a new start builds a new link.
                     Dim local As New IPEndPoint(IPAddress.Parse(NetworkUtilities.NetworkInfo.GetLocalIpAddress()), port)
                     ' Binding a new UdpClient to the same endpoint succeeds only if the stop
                     ' released the socket, and disposing it at once frees the port again for the
                     ' restart below.
                     Using again As New UdpClient(local)
                     End Using
                     form.btn_run.PerformClick()
                     ' After the restart the list's first entry is the newly bound local endpoint,
                     ' so the list was rebuilt rather than kept.
                     Assert.Equal(local.ToString(), form.lst_clients.Items(0).ToString())
                 End Sub)
    End Sub

    <Fact>
    Public Sub AStartOnAPortInUseLeavesRunOpenToStop()
        WithForm(Sub(form)
                     Dim port As Integer = NextPort()
                     ' Holding the port with this listener makes the form's TCP server start fail;
                     ' Finally stops the listener so the port is released even when an assertion
                     ' fails.
                     Dim taken As New TcpListener(IPAddress.Loopback, port)
                     taken.Start()
                     Try
                         Assert.ThrowsAny(Of Exception)(Sub() Start(form, "TCP服务器", "127.0.0.1", port))
                         ' The failed start must leave the run button enabled, and one press must
                         ' return it to the stopped caption.
                         Assert.True(form.btn_run.Enabled)
                         form.btn_run.PerformClick()
                         Assert.Equal("运 行", form.btn_run.Text)
                     Finally
                         taken.Stop()
                     End Try
                 End Sub)
    End Sub

    <Fact>
    Public Sub SendSendsToThePeerAndTimedSendRepeatsUntilUnchecked()
        WithForm(Sub(form)
                     Dim port As Integer = NextPort()
                     Using peer As UdpClient = UdpPeer(port)
                         Start(form, "UDP服务器", "127.0.0.2", port)
                         ' 捕获 → TCP报文捕获 enables the network half of the 发送区 tab.
                         form.MI_o_s_net.PerformClick()
                         form.Tab_sets.SelectedTab = form.Tab_Send
                         form.txt_netsend.Text = "ping"
                         ' An empty interval box sends once; the byte counter goes on past Integer's range.
                         form.txt_netSendTime.Text = ""
                         form.txt_nettxLen.Text = "2147483647"
                         ' Seeding the byte counter at 2147483647 and sending the four bytes of
                         ' ping gives the 2147483651 asserted below.
                         form.btn_netSend.PerformClick()
                         Assert.Equal("ping", Receive(peer))
                         WaitFor(Function() form.txt_nettxCou.Text = "1")
                         Assert.Equal("2147483651", form.txt_nettxLen.Text)
                         ' With a 50 ms interval and the timed box checked, one click starts
                         ' TimerNET, so three copies must arrive without further clicks.
                         form.txt_netSendTime.Text = "50"
                         form.chk_netSendTime.Checked = True
                         form.btn_netSend.PerformClick()
                         For i As Integer = 1 To 3
                             Assert.Equal("ping", Receive(peer))
                         Next
                         form.chk_netSendTime.Checked = False
                         WaitFor(Function() Not form.TimerNET.Enabled)
                         ' Datagrams already in flight when the timer stopped are drained after a
                         ' pause, and a second pause with nothing arriving shows that the repeats
                         ' really ended.
                         Pump(200)
                         Dim sender As IPEndPoint = Nothing
                         Do While peer.Available > 0
                             peer.Receive(sender)
                         Loop
                         Pump(200)
                         Assert.Equal(0, peer.Available)
                     End Using
                 End Sub)
    End Sub

    <Fact>
    Public Sub WithRelayAPeersDatagramIsSentBackOut()
        WithForm(Sub(form)
                     Dim port As Integer = NextPort()
                     Using peer As UdpClient = UdpPeer(port)
                         ' Relay is switched on before the start so it applies from the first
                         ' datagram, and the peer gets its own text back.
                         form.net_rx2tx.Checked = True
                         Start(form, "UDP服务器", "127.0.0.2", port)
                         SendToForm(peer, port, "echo")
                         Assert.Equal("echo", Receive(peer))
                     End Using
                 End Sub)
    End Sub

    <Fact>
    Public Sub DiagnoseAllEmptiesTheCountersAndTheNextDataCountsFromOne()
        WithForm(Sub(form)
                     Dim port As Integer = NextPort()
                     Using peer As UdpClient = UdpPeer(port)
                         Start(form, "UDP服务器", "127.0.0.2", port)
                         SendToForm(peer, port, "abc")
                         ' The received counter counts datagrams, so one send makes it 1.
                         WaitFor(Function() form.txt_netrxCou.Text = "1")
                         ' 诊断 → TCP发出的数据框 empties the sent counters only.
                         form.MenuToolsNetTx.PerformClick()
                         Assert.Equal("", form.txt_nettxCou.Text)
                         Assert.Equal("1", form.txt_netrxCou.Text)
                         ' MI_o_z_netcom clears all eight network and serial counters, leaving
                         ' them empty rather than zero.
                         form.MI_o_z_netcom.PerformClick()
                         For Each counter As TextBox In {form.txt_netrxCou, form.txt_netrxLen, form.txt_nettxCou, form.txt_nettxLen,
                                                         form.txt_comrxCou, form.txt_comrxLen, form.txt_comtxCou, form.txt_comtxLen}
                             Assert.Equal("", counter.Text)
                         Next
                         ' Counting restarts from empty, so sending de gives a count of 1 and a
                         ' length of 2.
                         SendToForm(peer, port, "de")
                         WaitFor(Function() form.txt_netrxCou.Text = "1")
                         Assert.Equal("2", form.txt_netrxLen.Text)
                         ' The byte counter goes on past Integer's range.
                         form.txt_netrxLen.Text = "2147483647"
                         ' Adding the three bytes of xyz to 2147483647 gives 2147483650, while the
                         ' count only moves to 2.
                         SendToForm(peer, port, "xyz")
                         WaitFor(Function() form.txt_netrxCou.Text = "2")
                         Assert.Equal("2147483650", form.txt_netrxLen.Text)
                     End Using
                 End Sub)
    End Sub

    <Fact>
    Public Sub SavedSettingsComeBackAndAMissingFileKeepsTheDesignersValues()
        WithForm(Sub(form)
                     ' The values before any save or load are the designer's.
                     Assert.Equal("5000", form.net_port.Text)
                     Assert.Equal("115200", form.seri_baudrate.Text)
                     Assert.True(form.net_viewAscii.Checked)
                     ' 保存配置 is open to admin mode only.
                     WhenShown(Of Frm_Admin)(Sub(dialog) dialog.btn_yes.PerformClick())
                     ' WhenShown is set up beforehand because this click is what shows Frm_Admin.
                     form.MI_f_Admin.PerformClick()
                     form.net_port.Text = "6001"
                     form.net_type.Text = "Socket服务器"
                     form.seri_viewHEX.Checked = True
                     form.net_rx2tx.Checked = True
                     form.MI_f_save.PerformClick()
                     ' Every saved field is changed to something else, so the load must bring back
                     ' each saved value, including both view options.
                     form.net_port.Text = "1"
                     form.net_type.Text = "TCP服务器"
                     form.seri_viewAscii.Checked = True
                     form.net_rx2tx.Checked = False
                     form.MI_f_load.PerformClick()
                     Assert.Equal("6001", form.net_port.Text)
                     Assert.Equal("Socket服务器", form.net_type.Text)
                     Assert.True(form.seri_viewHEX.Checked)
                     Assert.False(form.seri_viewAscii.Checked)
                     Assert.True(form.net_rx2tx.Checked)
                 End Sub)
    End Sub

    <Fact>
    Public Sub TheRawSocketClientReconnectsAfterThePeerCloses()
        WithForm(Sub(form)
                     Dim port As Integer = NextPort()
                     Dim listener As New TcpListener(IPAddress.Loopback, port)
                     listener.Start()
                     Try
                         ' Socket客户端 connects out to the test listener, and closing the first
                         ' accepted socket at once drops the link from the peer's side.
                         Start(form, "Socket客户端", "127.0.0.1", port)
                         listener.AcceptSocket().Close()
                         ' A second pending connection shows that the form reconnected by itself.
                         WaitFor(Function() listener.Pending())
                         Dim again As Socket = listener.AcceptSocket()
                         ' The remote end of the new connection, as the listener sees it, is the
                         ' form's own endpoint, which the client list must show.
                         Assert.Equal(again.RemoteEndPoint.ToString(), form.lst_clients.Items(0).ToString())
                         form.btn_run.PerformClick()
                         again.Close()
                     Finally
                         listener.Stop()
                     End Try
                 End Sub)
    End Sub

    <Fact>
    Public Sub LocalFillsTheIpBoxWithThisMachinesIPv4Address()
        WithForm(Sub(form)
                     form.net_ip.Text = ""
                     ' As a click does; under Mono, setting Checked raises no CheckStateChanged.
                     form.net_iplocal.CheckState = CheckState.Checked
                     Assert.Equal(AddressFamily.InterNetwork, IPAddress.Parse(form.net_ip.Text).AddressFamily)
                     ' The expected value is the first IPv4 address in the host's DNS entry, and
                     ' the box stays locked while Local is checked.
                     Assert.Equal(Dns.GetHostEntry(Dns.GetHostName()).AddressList.First(Function(a) a.AddressFamily = AddressFamily.InterNetwork).ToString(), form.net_ip.Text)
                     Assert.False(form.net_ip.Enabled)
                 End Sub)
    End Sub

    <Fact>
    Public Sub ThePanesKeepTheirHalvesWhenTheWindowIsResized()
        WithForm(Sub(form)
                     ' The odd increments make the halves round down, which the integer division \
                     ' in the asserts matches.
                     form.Size = New Size(form.Width + 201, form.Height + 151)
                     Application.DoEvents()
                     Assert.Equal(form.p_f.Width \ 2, form.p_f_l.Width)
                     Assert.Equal(form.p_f_l.Height \ 2, form.p_com_tx.Height)
                     Assert.Equal(form.p_f_f.Height \ 2, form.p_tcp_rx.Height)
                 End Sub)
    End Sub

End Class
