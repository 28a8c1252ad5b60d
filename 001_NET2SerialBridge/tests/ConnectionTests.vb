' Checks Frm_COMMCenter end to end over loopback. Each network mode is started through FormDriver
' while the test plays the peer. The checks cover the receive box and its counters, peers joining,
' leaving and sending together in the server modes, and a socat pty pair carrying the serial side
' of a UDP bridge. Every test runs on the form's own thread and waits by pumping its messages, so
' any blocking call here also holds the form.
Imports System.Diagnostics
Imports System.IO
Imports System.IO.Ports
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports NET2SerialBridge

Public Class ConnectionTests

    ''' <summary>
    ''' Starts the form in mode with a peer that the test plays, and returns how the peer sends.
    ''' </summary>
    Private Function Connect(ByVal form As Frm_COMMCenter, ByVal mode As String) As Action(Of String)
        ' Each call takes a fresh port, so a port still held by an earlier test is not reused.
        Dim port As Integer = NextPort()
        Select Case mode
            Case "UDP服务器"
                Dim udp As UdpClient = UdpPeer(port)
                Start(form, mode, "127.0.0.2", port)
                Return Sub(text) SendToForm(udp, port, text)
            ' In the client modes the form connects during Start, so the test listens first.
            ' AcceptSocket then blocks until that connect arrives, and stopping the listener
            ' afterwards leaves the accepted socket open.
            Case "TCP客户端", "Socket客户端"
                Dim listener As New TcpListener(IPAddress.Loopback, port)
                listener.Start()
                Start(form, mode, "127.0.0.1", port)
                Dim accepted As Socket = listener.AcceptSocket()
                listener.Stop()
                Return Sub(text) accepted.Send(Encoding.Default.GetBytes(text))
            ' In the server modes the form listens and the test connects. lst_clients holds a
            ' first entry ending in the peer count plus one entry per peer, so a count of 2 means
            ' the peer's link is in place before anything is sent.
            Case Else
                Start(form, mode, "127.0.0.1", port)
                Dim client As New TcpClient("127.0.0.1", port)
                WaitFor(Function() form.lst_clients.Items.Count = 2)
                Return Sub(text) client.Client.Send(Encoding.Default.GetBytes(text))
        End Select
    End Function

    ''' <summary>
    ''' Runs once per net_type entry; ToggleRun lowers the text with LCase, so TCP服务器 matches
    ''' "tcp服务器", while UDP服务器 falls to Case Else and StartUdp.
    ''' </summary>
    <Theory>
    <InlineData("TCP服务器")>
    <InlineData("TCP客户端")>
    <InlineData("Socket服务器")>
    <InlineData("Socket客户端")>
    <InlineData("UDP服务器")>
    Public Sub TextFromThePeerShowsInTcpReceivedWithItsCountAndLength(ByVal mode As String)
        WithForm(Sub(form)
                     ' chk_netrx is turned on here so that received network text shows in
                     ' txt_netrx.
                     form.chk_netrx.Checked = True
                     Dim send As Action(Of String) = Connect(form, mode)
                     send("hello")
                     ' txt_netrxCou counts messages and txt_netrxLen sums their bytes: one message
                     ' "hello" gives 1 and 5.
                     WaitFor(Function() form.txt_netrxCou.Text = "1")
                     Assert.Equal("5", form.txt_netrxLen.Text)
                     Assert.Contains("hello", form.txt_netrx.Text)
                     send("第二")
                     WaitFor(Function() form.txt_netrxCou.Text = "2")
                     ' The length adds the bytes of 第二 under Encoding.Default, the encoding both
                     ' sides use, so the expected total is 5 plus that count whatever the code
                     ' page.
                     Assert.Equal((5 + Encoding.Default.GetByteCount("第二")).ToString(), form.txt_netrxLen.Text)
                     ' The newest text stands first.
                     Assert.True(form.txt_netrx.Text.IndexOf("第二") < form.txt_netrx.Text.IndexOf("hello"))
                 End Sub)
    End Sub

    <Theory>
    <InlineData("TCP服务器")>
    <InlineData("Socket服务器")>
    Public Sub ASecondPeerJoinsTheClientListAndAPeerThatLeavesIsDropped(ByVal mode As String)
        WithForm(Sub(form)
                     Dim port As Integer = NextPort()
                     Start(form, mode, "127.0.0.1", port)
                     Dim first As New TcpClient("127.0.0.1", port)
                     ' One peer gives two entries, with Items(0) ending in 1; a second peer makes
                     ' three, with Items(0) ending in 2.
                     WaitFor(Function() form.lst_clients.Items.Count = 2)
                     Dim second As New TcpClient("127.0.0.1", port)
                     WaitFor(Function() form.lst_clients.Items.Count = 3)
                     Assert.EndsWith("2", form.lst_clients.Items(0).ToString())
                     ' Each peer is listed by its own local end point, which is the RemoteEndPoint
                     ' its link kept on the form's side.
                     Assert.Contains(second.Client.LocalEndPoint.ToString(), form.lst_clients.Items.Cast(Of String)())
                     Dim firstName As String = first.Client.LocalEndPoint.ToString()
                     Assert.Contains(firstName, form.lst_clients.Items.Cast(Of String)())
                     ' Closing the peer makes its link's reader read 0 bytes, and removeClient
                     ' then drops it from the list and lowers the count back to 1.
                     first.Close()
                     WaitFor(Function() form.lst_clients.Items.Count = 2)
                     Assert.EndsWith("1", form.lst_clients.Items(0).ToString())
                     Assert.DoesNotContain(firstName, form.lst_clients.Items.Cast(Of String)())
                     ' 停 止 closes the peers' links and the listener.
                     form.btn_run.PerformClick()
                     ' Poll for reading turns true once the form closes its side; Receive
                     ' returning 0 then shows an orderly close rather than data.
                     WaitFor(Function() second.Client.Poll(0, SelectMode.SelectRead))
                     Assert.Equal(0, second.Client.Receive(New Byte(0) {}))
                     ' The listener is stopped as well, so a new connect is refused.
                     Assert.Throws(Of SocketException)(Function() New TcpClient("127.0.0.1", port))
                 End Sub)
    End Sub

    <Theory>
    <InlineData("TCP服务器")>
    <InlineData("Socket服务器")>
    Public Sub WhatAPeerSendsAtOnceOnConnectingShowsInTcpReceived(ByVal mode As String)
        WithForm(Sub(form)
                     form.chk_netrx.Checked = True
                     Dim port As Integer = NextPort()
                     Start(form, mode, "127.0.0.1", port)
                     Dim peers As New List(Of TcpClient)
                     ' Eight peers each send at once on connecting, and the loop waits for each
                     ' text before the next connects. commLink's reader holds off until handlers
                     ' are attached, so text that arrives that early is read afterwards.
                     For i As Integer = 0 To 7
                         Dim text As String = "m" & i
                         peers.Add(New TcpClient("127.0.0.1", port))
                         peers(i).Client.Send(Encoding.Default.GetBytes(text))
                         WaitFor(Function() form.txt_netrx.Text.Contains(text))
                     Next
                     ' The peers stay open until 停 止 has closed their links, so none is seen leaving.
                     form.btn_run.PerformClick()
                     ' Keeps every peer reachable until after 停 止, so none is collected and closed
                     ' while the form still runs.
                     GC.KeepAlive(peers)
                 End Sub)
    End Sub

    <Theory>
    <InlineData("TCP服务器")>
    <InlineData("Socket服务器")>
    Public Sub TwoPeersThatSendTogetherEachShowWithTheirOwnText(ByVal mode As String)
        WithForm(Sub(form)
                     form.chk_netrx.Checked = True
                     Dim port As Integer = NextPort()
                     Start(form, mode, "127.0.0.1", port)
                     Dim first As New TcpClient("127.0.0.1", port)
                     Dim second As New TcpClient("127.0.0.1", port)
                     ' Both links are listed before either peer sends.
                     WaitFor(Function() form.lst_clients.Items.Count = 3)
                     ' The form shows neither before both have arrived.
                     first.Client.Send(Encoding.Default.GetBytes("one"))
                     Threading.Thread.Sleep(300)
                     second.Client.Send(Encoding.Default.GetBytes("two"))
                     Threading.Thread.Sleep(300)
                     WaitFor(Function() form.txt_netrxCou.Text = "2")
                     Assert.Contains("one [" & first.Client.LocalEndPoint.ToString() & "]", form.txt_netrx.Text)
                     Assert.Contains("two [" & second.Client.LocalEndPoint.ToString() & "]", form.txt_netrx.Text)
                     form.btn_run.PerformClick()
                     GC.KeepAlive(first)
                     GC.KeepAlive(second)
                 End Sub)
    End Sub

    <Theory>
    <InlineData("TCP服务器")>
    <InlineData("Socket服务器")>
    Public Sub APeerThatLeavesAtOnceLeavesTheServerTakingOthers(ByVal mode As String)
        WithForm(Sub(form)
                     Dim port As Integer = NextPort()
                     Start(form, mode, "127.0.0.1", port)
                     ' This peer connects and closes before the form can handle it, so its link
                     ' may fail at once.
                     Dim quick As New TcpClient("127.0.0.1", port)
                     quick.Close()
                     ' The form is busy while the link is taken and dropped.
                     Threading.Thread.Sleep(300)
                     Pump(300)
                     ' A later peer must still be accepted and listed, which shows the quick
                     ' peer's failure did not stop the listener.
                     Dim other As New TcpClient("127.0.0.1", port)
                     WaitFor(Function() form.lst_clients.Items.Contains(other.Client.LocalEndPoint.ToString()))
                     form.btn_run.PerformClick()
                     GC.KeepAlive(other)
                 End Sub)
    End Sub

    ''' <summary>
    ''' A socat pty pair stands in for the serial device; the test run preloads stubs/ptymodem.c.
    ''' 停止位 is left blank, the one text that matches a stop-bit entry while their names are hidden.
    ''' </summary>
    <Fact>
    Public Sub TheSerialBridgeCarriesTextBetweenThePortAndTheUdpPeer()
        ' Each run uses its own folder, named with a fresh port number, for the pty links.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "pty" & NextPort())
        Directory.CreateDirectory(folder)
        ' socat links two ptys: the form opens ttyA and the test's SerialPort opens ttyB, so bytes
        ' written on one side are read on the other.
        Dim socat As Process = Process.Start("socat", "pty,raw,echo=0,link=" & folder & "/ttyA pty,raw,echo=0,link=" & folder & "/ttyB")
        Try
            ' socat creates the links after it starts, so the test waits until both exist.
            WaitFor(Function() File.Exists(folder & "/ttyA") AndAlso File.Exists(folder & "/ttyB"))
            Using other As New SerialPort(folder & "/ttyB")
                other.Open()
                WithForm(Sub(form)
                             Dim port As Integer = NextPort()
                             Using peer As UdpClient = UdpPeer(port)
                                 form.chk_comrx.Checked = True
                                 form.seri_port.Text = folder & "/ttyA"
                                 form.seri_stopbits.Text = ""
                                 ' commSerial sleeps this many ms once bytes are waiting, then
                                 ' reads everything buffered.
                                 form.seri_ReadSleep.Text = "300"
                                 ' The byte counters go on past Integer's range.
                                 form.txt_comrxLen.Text = "2147483647"
                                 form.txt_comtxLen.Text = "2147483647"
                                 ' With 串接负载均衡 unchecked, starting also opens the serial port, so
                                 ' data read from ttyA goes out as datagrams to 127.0.0.2.
                                 Start(form, "UDP服务器", "127.0.0.2", port)
                                 ' The second half arrives within 延时, so the frame goes on whole.
                                 other.Write("po")
                                 Pump(100)
                                 other.Write("ng")
                                 ' Receive waits at the peer, so a single pong shows that the two
                                 ' writes were forwarded as one frame.
                                 Assert.Equal("pong", Receive(peer))
                                 WaitFor(Function() form.txt_comrx.Text.Contains("pong"))
                                 ' The datagram goes to this machine's address, where the form's
                                 ' UDP link is bound, and the form writes it to ttyA.
                                 SendToForm(peer, port, "ping")
                                 ' Waiting for all four bytes keeps ReadExisting from returning
                                 ' part of ping.
                                 WaitFor(Function() other.BytesToRead = 4)
                                 Assert.Equal("ping", other.ReadExisting())
                                 Assert.Equal("2147483651", form.txt_comrxLen.Text)
                                 ' The sent counter is waited for, not asserted at once, since
                                 ' ttyB may see ping before the form updates the box.
                                 WaitFor(Function() form.txt_comtxLen.Text = "2147483651")
                                 ' 发送区's send with its interval box empty sends once.
                                 form.MI_o_s_serial.PerformClick()
                                 ' The send controls sit on Tab_Send, which is selected before its
                                 ' button is pressed.
                                 form.Tab_sets.SelectedTab = form.Tab_Send
                                 form.txt_comSendTime.Text = ""
                                 form.txt_comsend.Text = "once"
                                 form.btn_comSend.PerformClick()
                                 WaitFor(Function() other.BytesToRead = 4)
                                 Assert.Equal("once", other.ReadExisting())
                             End Using
                         End Sub)
            End Using
        Finally
            ' Ends socat and removes the link folder even when the test fails.
            socat.Kill()
            Directory.Delete(folder, True)
        End Try
    End Sub

End Class
