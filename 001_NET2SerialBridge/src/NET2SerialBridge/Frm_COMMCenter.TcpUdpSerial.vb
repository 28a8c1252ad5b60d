' Bridges a serial port to a network link (TCP server, TCP client, UDP or socket handlers) inside
' the main form. Each link's handler raises dataReceived on its own thread; the form shows the
' data through BeginInvoke, then forwards it by flag. Network data goes to the serial port while
' _isConnected is set, otherwise back out to the network while _isSending is set, and serial data
' goes to the network while _isRunning is set. Sends are pushed onto the UI thread with Invoke,
' and the TCP server side shares the _tcpServers list and _selectedClientIndex with SendToNetwork.
' Serial, TCP-client and UDP failures tear the link down, wait 2 seconds and reopen it while
' btn_run still shows its running label.
Imports System.Net.Sockets
Imports System.IO.Ports
Imports System.Text
Imports communication
Imports System.Threading
Imports Resources2
Imports AppHost
Imports NetworkUtilities

Namespace NET2SerialBridge
Partial Public Class Frm_COMMCenter
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Records one outgoing serial message in the serial transmit panel: it bumps the message
    ''' counter and byte counter, then prepends a time-stamped, formatted line to the log box.
    ''' </summary>
    Private Sub AppendSerialText(ByVal msg As String)
        ' Most methods here start with a StringTable.GetFlag check; in this one a set flag returns
        ' before any counter or text changes.
        If StringTable.GetFlag(88) Then
            Exit Sub
        End If

        ' Serial events arrive on worker threads, so the call is re-run synchronously on the UI
        ' thread before any control is touched.
        If txt_comtx.InvokeRequired Then
            Me.Invoke(New showDelegate(AddressOf AppendSerialText), msg)
        Else
            ' The counters are wrapped before they grow large: the message count resets past
            ' 100,000,000, well inside Int32, and the byte count resets past 10,000,000,000, which
            ' needs Long.
            If Integer.Parse(StringTable.GetString(1368) & txt_comtxCou.Text) > 100000000 Then
                txt_comtxCou.Text = StringTable.GetString(1372)
            End If
            If Long.Parse(StringTable.GetString(1376) & txt_comtxLen.Text) > 10000000000 Then
                txt_comtxLen.Text = StringTable.GetString(1380)
            End If
            ' The count grows by one per message and the length by the message's byte count in
            ' Encoding.Default; for example, "ABC" adds 1 and 3 under a single-byte code page.
            txt_comtxCou.Text = (Integer.Parse(StringTable.GetString(1384) & txt_comtxCou.Text) + 1)
            txt_comtxLen.Text = (Long.Parse(StringTable.GetString(1388) & txt_comtxLen.Text) + Encoding.Default.GetBytes(msg).Length)

            If chk_comtx.Checked = True Then
                ' Past 15,000 characters the box is emptied rather than trimmed, so the text never
                ' grows without bound.
                If txt_comtx.TextLength > 15000 Then
                    txt_comtx.Text = ""
                End If
                ' The new entry is put in front of the old text, so the newest message is always
                ' at the top.
                txt_comtx.Text = NativeMethods.GetTimeStamp() & StringTable.GetString(1392) & FormatData(msg, seri_viewHEX.Checked) & StringTable.GetString(1396) & txt_comtx.Text

            End If
        End If
    End Sub
 
#Region "服务端 TCP Server"

    ''' <summary>
    ''' Opens a TcpListener on the address and port typed into the form and hands accepting to a
    ''' background thread, so the form keeps responding.
    ''' </summary>
    Private Sub StartTcpListener()
        If StringTable.GetFlag(92) Then
            Exit Sub
        End If

        ' The listener is built outside the Try, so a bad address or port text throws straight to
        ' the caller without being logged here.
        Listener = New Net.Sockets.TcpListener(Net.IPAddress.Parse(net_ip.Text), CInt(net_port.Text))
        Try '创建一个新的Tcplistener对象并启动监听
            Listener.Start()
            '显示  
            BeginInvoke(New showDelegate(AddressOf AppendLog), StringTable.GetString(1400) & Listener.Server.LocalEndPoint.ToString & StringTable.GetString(1404))

            ' As a background thread, the accept loop does not keep the process alive after the
            ' form closes.
            _listenerThread = New Thread(AddressOf AcceptTcpClients)
            _listenerThread.IsBackground = True
            _listenerThread.Start()

        Catch ex As Exception
            NativeMethods.AppendLog(StringTable.GetString(1408) & ex.Message)
            BeginInvoke(New showDelegate(AddressOf AppendLog), ex.Message & StringTable.GetString(1412))
            ' After logging, the exception is rethrown, so the caller also sees that the server
            ' failed to start.
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Blocks on AcceptTcpClient in a loop. When the listener is stopped, the call throws, and the
    ''' empty catch ends the loop and the thread. A failure while taking one client, such as one
    ''' that has already left, is logged and the loop goes on.
    ''' </summary>
    Private Sub AcceptTcpClients()
        If StringTable.GetFlag(96) Then
            Try
                Do
                    Dim tc As Net.Sockets.TcpClient = Listener.AcceptTcpClient()
                    Try
                        Dim remoteClient As New commTCPServer(tc, Me)

                        ' Event handlers are attached before the client joins _tcpServers and
                        ' before the list refresh, so the new client is fully wired by the time it
                        ' is shown.
                        AddHandler remoteClient.dataReceived, AddressOf OnTcpServerDataReceived
                        AddHandler remoteClient.dataSend, AddressOf OnTcpServerDataSent

                        AddHandler remoteClient.removeClient, AddressOf TCPServer_removeClient
                        _tcpServers.Add(remoteClient)

                        ' Invoke blocks this accept thread until the UI list has been rebuilt, and
                        ' only then is the next client accepted.
                        Invoke(New Action(Of String)(AddressOf RefreshTcpClientList), "")

                        BeginInvoke(New showDelegate(AddressOf AppendLog), StringTable.GetString(1416) & tc.Client.RemoteEndPoint.ToString & StringTable.GetString(1420))
                    Catch ex As Exception
                        NativeMethods.AppendLog(ex.Message)
                    End Try
                Loop
            Catch e As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the client list from _tcpServers: a header item carrying the client count comes
    ''' first, then one remote endpoint per connected client.
    ''' </summary>
    Private Sub RefreshTcpClientList(ByVal msg As String)
        If StringTable.GetFlag(100) Then
            If lst_clients.InvokeRequired Then
                Me.Invoke(New showDelegate(AddressOf RefreshTcpClientList), msg)
            Else
                lst_clients.Items.Clear()
                ' Clearing the items also clears any selection, so the index goes back to -1, and
                ' SendToNetwork then sends to every client.
                _selectedClientIndex = -1
                lst_clients.Items.Add(StringTable.GetString(1424) & _tcpServers.Count.ToString & StringTable.GetString(1428))
                For Each tc As commTCPServer In _tcpServers
                    lst_clients.Items.Add(tc.RemoteEndPoint.ToString)
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' -1 makes SendToNetwork broadcast to all server-side clients; any other value picks the one
    ''' client at that position in _tcpServers or _socketServers.
    ''' </summary>
    Dim _selectedClientIndex As Integer
    ''' <summary>
    ''' Called by a commTCPServer when its connection ends; it logs the message, drops the client
    ''' from _tcpServers and closes its socket.
    ''' </summary>
    Public Sub TCPServer_removeClient(ByVal client As communication.commTCPServer, ByVal msg As String)
        If StringTable.GetFlag(104) Then
            Me.BeginInvoke(New Action(Of String)(AddressOf AppendLog), msg)
            Try
                ' The Contains check makes a second call for the same client do nothing beyond
                ' logging and refreshing the list.
                If (_tcpServers.Contains(client) = True) Then
                    _tcpServers.Remove(client)
                    ' The underlying socket is closed only while still connected, then the
                    ' handler's reference to it is cleared.
                    If (client.aclient.Client.Connected = True) Then client.aclient.Client.Close()
                    client.aclient = Nothing
                    client = Nothing
                End If
            Catch ex As Exception
                NativeMethods.AppendLog(StringTable.GetString(1432) & ex.Message)
            End Try
            ' The list is refreshed even when removal threw, so the display follows whatever
            ' _tcpServers now holds.
            Invoke(New Action(Of String)(AddressOf RefreshTcpClientList), "")
        End If
    End Sub

    ''' <summary>
    ''' Shows the data without blocking this worker thread, then forwards it to one target only: the
    ''' serial port takes precedence over network relay.
    ''' </summary>
    Private Sub OnTcpServerDataReceived(ByVal remoteEndPoint As String, ByVal receiveData As String)
        Me.BeginInvoke(New TCPServerReceivedDelegate(AddressOf AppendNetReceived), remoteEndPoint, receiveData)

        If _isConnected Then '串口转网络
            SendToSerial(receiveData)
        ElseIf _isSending Then '网络相互转发
            SendToNetwork(receiveData)
        End If
    End Sub

    Private Sub OnTcpServerDataSent(ByVal remoteEndPoint As String, ByVal sendData As String)
        Me.BeginInvoke(New TCPServerReceivedDelegate(AddressOf AppendNetSent), remoteEndPoint, sendData)
    End Sub


#End Region

#Region "NET & Serial Transfer"
    ''' <summary>
    ''' Recovery path for the TCP client link, reached from the handler's ErrorPro event and from a
    ''' failed connect.
    ''' </summary>
    Private Sub OnTcpClientError(ByVal msg As String)
        If StringTable.GetFlag(108) Then
            Exit Sub
        End If

        Try
            If btn_run.InvokeRequired Then
                Me.Invoke(New showDelegate(AddressOf OnTcpClientError), msg)
            Else
                BeginInvoke(New showDelegate(AddressOf AppendLog), msg)
                ' The peer session is stopped, then the UI thread pumps pending messages and
                ' sleeps 2 seconds, freezing the form for that pause before reconnecting.
                StopPeerSession()
                System.Windows.Forms.Application.DoEvents()
                System.Threading.Thread.Sleep(2000)
                ' A reconnect happens only while btn_run still shows the running label, so
                ' pressing stop ends the retry cycle.
                If btn_run.Text = StringTable.GetString(1436) Then
                    ConnectTcpClient()
                End If
            End If
        Catch ex As Exception
            NativeMethods.AppendLog(StringTable.GetString(1440) & ex.Message)
            BeginInvoke(New showDelegate(AddressOf AppendLog), ex.Message)

            ' A failure during recovery queues this method again, so retries continue every few
            ' seconds while the running label stays.
            BeginInvoke(New showDelegate(AddressOf OnTcpClientError), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Connects the TCP client to the form's address and port, creating the TcpClient once and
    ''' reusing it afterwards.
    ''' </summary>
    Private Sub ConnectTcpClient()
        If StringTable.GetFlag(112) Then
            If _tcpClientSocket Is Nothing Then
                _tcpClientSocket = New TcpClient
            End If

            Try
                System.Windows.Forms.Application.DoEvents()
                ' An already connected socket is left alone, so a repeated call neither reconnects
                ' nor attaches the handlers a second time.
                If _tcpClientSocket.Client.Connected = False Then
                    _tcpClientSocket.Connect(Net.IPAddress.Parse(net_ip.Text), Integer.Parse(StringTable.GetString(1444) & net_port.Text))
                    _tcpClientHandler = New commTCPClient(_tcpClientSocket, Me)

                    AddHandler _tcpClientHandler.dataReceived, AddressOf OnTcpClientDataReceived
                    AddHandler _tcpClientHandler.dataSend, AddressOf OnTcpClientDataSent
                    AddHandler _tcpClientHandler.ErrorPro, AddressOf OnTcpClientError

                    BeginInvoke(New showDelegate(AddressOf AppendLog), StringTable.GetString(1448) & _tcpClientSocket.Client.RemoteEndPoint.ToString & StringTable.GetString(1452) & _tcpClientSocket.Client.LocalEndPoint.ToString & StringTable.GetString(1456))

                    ' The client list is set directly, so this method expects to run on the UI
                    ' thread.
                    lst_clients.Items.Clear()
                    lst_clients.Items.Add(_tcpClientSocket.Client.LocalEndPoint.ToString)

                End If
            Catch ex As Exception
                NativeMethods.AppendLog(StringTable.GetString(1460) & ex.Message)

                BeginInvoke(New showDelegate(AddressOf AppendLog), ex.Message)

                ' A failed connect is routed to OnTcpClientError through the message queue, which
                ' waits 2 seconds and calls this method again.
                BeginInvoke(New showDelegate(AddressOf OnTcpClientError), ex.Message)
            End Try
        End If
    End Sub

    Private Sub OnTcpClientDataReceived(ByVal remoteEndPoint As String, ByVal receiveData As String)
        Me.BeginInvoke(New TCPServerReceivedDelegate(AddressOf AppendNetReceived), remoteEndPoint, receiveData)

        If _isConnected Then '串口转网络
            SendToSerial(receiveData)
        ElseIf _isSending Then '网络相互转发
            SendToNetwork(receiveData)
        End If
    End Sub

    Private Sub OnTcpClientDataSent(ByVal remoteEndPoint As String, ByVal success As Boolean, ByVal sendData As String)
        Me.BeginInvoke(New TCPServerReceivedDelegate(AddressOf AppendNetSent), remoteEndPoint, sendData)
    End Sub

    ''' <summary>
    ''' Sets up the UDP link with the same port number for both ends: the remote address comes from
    ''' the form and the local address from NetworkInfo.GetLocalIpAddress.
    ''' </summary>
    Private Sub StartUdp()
        If StringTable.GetFlag(116) Then
            Exit Sub
        End If
        Dim localEndPoint As System.Net.IPEndPoint = Nothing
        Dim remoteEndPoint As System.Net.IPEndPoint = Nothing
        ' The UdpClient and both endpoints are created only on the first call, while _udpClient is
        ' still Nothing.
        If _udpClient Is Nothing Then
            _udpClient = New Net.Sockets.UdpClient
            remoteEndPoint = New Net.IPEndPoint(Net.IPAddress.Parse(net_ip.Text), Integer.Parse(StringTable.GetString(1464) & net_port.Text))
            localEndPoint = New Net.IPEndPoint(Net.IPAddress.Parse(NetworkInfo.GetLocalIpAddress()), Integer.Parse(StringTable.GetString(1468) & net_port.Text))
        End If
        Try
            System.Windows.Forms.Application.DoEvents()
            _udpHandler = New commUDP(_udpClient, Me, remoteEndPoint, localEndPoint)
            AddHandler _udpHandler.dataReceived, AddressOf OnUdpDataReceived
            AddHandler _udpHandler.dataSend, AddressOf OnUdpDataSent
            ' UDP errors only go to the log; nothing here reconnects after one, unlike the TCP
            ' client and serial links.
            AddHandler _udpHandler.ErrorPro, AddressOf AppendLog

            BeginInvoke(New showDelegate(AddressOf AppendLog), StringTable.GetString(1472) & remoteEndPoint.ToString & StringTable.GetString(1476) & localEndPoint.ToString & StringTable.GetString(1480) & net_type.Text)

            lst_clients.Items.Clear()
            lst_clients.Items.Add(localEndPoint.ToString)
        Catch ex As Exception
            NativeMethods.AppendLog(StringTable.GetString(1484) & ex.Message)

            BeginInvoke(New showDelegate(AddressOf AppendLog), ex.Message)

            ' The UDP session is torn down and, while the run button still shows the running label,
            ' restarted through the message queue after 2 seconds, as the other links retry.
            StopClientSession()
            If btn_run.Text = StringTable.GetString(1488) Then
                System.Windows.Forms.Application.DoEvents()
                System.Threading.Thread.Sleep(2000)
                If btn_run.Text = StringTable.GetString(1488) Then BeginInvoke(New MethodInvoker(AddressOf StartUdp))
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same display-then-forward rule as the TCP handlers: serial first when
    ''' _isConnected, network relay when _isSending.
    ''' </summary>
    Private Sub OnUdpDataReceived(ByVal remoteEndPoint As String, ByVal receiveData As String)
        Me.BeginInvoke(New TCPServerReceivedDelegate(AddressOf AppendNetReceived), remoteEndPoint, receiveData)

        If _isConnected Then '串口转网络
            SendToSerial(receiveData)
        ElseIf _isSending Then '网络相互转发
            SendToNetwork(receiveData)
        End If
    End Sub

    Private Sub OnUdpDataSent(ByVal remoteEndPoint As String, ByVal success As Boolean, ByVal sendData As String)
        Me.BeginInvoke(New TCPServerReceivedDelegate(AddressOf AppendNetSent), remoteEndPoint, sendData)
    End Sub

    ''' <summary>
    ''' Configures and opens the serial port from the form's settings, then wraps it in a commSerial
    ''' handler that reports data and errors back here.
    ''' </summary>
    Private Sub OpenSerialPort(ByVal param As String) '连接串口
        If StringTable.GetFlag(120) Then
            If _serialPort Is Nothing Then
                _serialPort = New SerialPort()
            End If

            Try
                If _serialPort.IsOpen = True Then
                    ' The port is closed first because SerialPort does not allow its name or
                    ' buffer sizes to change while it is open.
                    _serialPort.Close()
                End If
                _serialPort.PortName = seri_port.Text
                _serialPort.BaudRate = Integer.Parse(seri_baudrate.Text)
                _serialPort.DataBits = Integer.Parse(seri_databits.Text)

                ' Parity and stop bits are chosen by matching the combo-box text against table
                ' strings, and any text that matches nothing falls through to None.
                Select Case seri_parity.Text
                    Case StringTable.GetString(1492)
                        _serialPort.Parity = Parity.Even
                    Case StringTable.GetString(1496)
                        _serialPort.Parity = Parity.Odd
                    Case StringTable.GetString(1500)
                        _serialPort.Parity = Parity.Mark
                    Case StringTable.GetString(1504)
                        _serialPort.Parity = Parity.Space
                    Case Else
                        _serialPort.Parity = Parity.None
                End Select

                Select Case seri_stopbits.Text
                    Case StringTable.GetString(1508)
                        _serialPort.StopBits = StopBits.One
                    Case StringTable.GetString(1512)
                        _serialPort.StopBits = StopBits.OnePointFive
                    Case StringTable.GetString(1516)
                        _serialPort.StopBits = StopBits.Two
                    Case Else
                        _serialPort.StopBits = StopBits.None
                End Select

                ' A write blocked for more than 1000 ms throws a TimeoutException instead of
                ' hanging the caller.
                _serialPort.WriteTimeout = 1000
                _serialPort.ReadBufferSize = 2048
                _serialPort.WriteBufferSize = 2048

                _serialPort.Open()

                ' The handler is created only after Open succeeds, and it receives the read pause
                ' typed into seri_ReadSleep.
                _serialHandler = New commSerial(_serialPort, Me, Integer.Parse(StringTable.GetString(1520) & seri_ReadSleep.Text))
                AddHandler _serialHandler.dataReceived, AddressOf OnSerialDataReceived
                AddHandler _serialHandler.dataSend, AddressOf OnSerialDataSent
                AddHandler _serialHandler.ErrorPro, AddressOf OnSerialError

                BeginInvoke(New showDelegate(AddressOf AppendLog), StringTable.GetString(1524) & _serialPort.PortName & StringTable.GetString(1528))
            Catch ex As Exception
                NativeMethods.AppendLog(StringTable.GetString(1532) & ex.Message)

                BeginInvoke(New showDelegate(AddressOf AppendLog), ex.Message)

                ' A failed open is queued to OnSerialError, which closes the port, waits 2 seconds
                ' and tries again while the run button shows its running label.
                BeginInvoke(New showDelegate(AddressOf OnSerialError), "")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Serial data is shown in the receive panel and sent on to the network only while _isRunning
    ''' is set.
    ''' </summary>
    Private Sub OnSerialDataReceived(ByVal client As commSerial, ByVal receiveData As String)
        Me.BeginInvoke(New showDelegate(AddressOf AppendComReceived), receiveData)
        If _isRunning Then
            SendToNetwork(receiveData)
        End If
    End Sub
    Private Sub OnSerialDataSent(ByVal client As commSerial, ByVal sendData As String)
        ' Goes through AppendSerialText, so every serial send also updates the message and byte
        ' counters.
        Me.BeginInvoke(New showDelegate(AddressOf AppendSerialText), sendData)
    End Sub

    ''' <summary>
    ''' Serial recovery: log, close, pause 2 seconds on the UI thread, then reopen if still running.
    ''' A failure here is only logged, and OpenSerialPort's own catch keeps the retry going.
    ''' </summary>
    Private Sub OnSerialError(ByVal msg As String)
        If StringTable.GetFlag(124) Then
            Try
                If btn_run.InvokeRequired Then
                    Me.Invoke(New showDelegate(AddressOf OnSerialError), msg)
                Else
                    BeginInvoke(New showDelegate(AddressOf AppendLog), msg)

                    StopSerialPort()

                    System.Windows.Forms.Application.DoEvents()
                    System.Threading.Thread.Sleep(2000)

                    If btn_run.Text = StringTable.GetString(1536) Then
                        OpenSerialPort("")
                    End If
                End If
            Catch ex As Exception
                NativeMethods.AppendLog(StringTable.GetString(1540) & ex.Message)

                BeginInvoke(New showDelegate(AddressOf AppendLog), ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Network threads call this, and Invoke makes them wait until the UI thread has handed the
    ''' data to the serial handler.
    ''' </summary>
    Private Sub SendToSerial(ByVal data As String)
        If StringTable.GetFlag(128) Then
            Try
                '发送到串口
                If Me.InvokeRequired Then
                    Me.Invoke(New showDelegate(AddressOf SendToSerial), data)
                Else
                    ' If no port has been opened yet, _serialHandler is Nothing; the call then
                    ' throws, and the catch below logs it.
                    _serialHandler.SendMessage(data)
                End If
            Catch ex As Exception
                NativeMethods.AppendLog(StringTable.GetString(1544) & ex.Message)

                BeginInvoke(New showDelegate(AddressOf AppendLog), ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sends data out on whichever link net_type names, marshalled synchronously onto the UI thread
    ''' first.
    ''' </summary>
    Private Sub SendToNetwork(ByVal data As String)
        If StringTable.GetFlag(132) Then
            Return
        End If

        txt_nettx.Tag = ""
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New showDelegate(AddressOf SendToNetwork), data)
            Else
                ' The link type is lower-cased before matching, and any text that matches none of
                ' the four table strings is sent over UDP.
                Select Case LCase(net_type.Text)
                    Case StringTable.GetString(1548)
                        ' With three clients and index -1, the data goes to all three, skipping
                        ' Nothing entries; with index 1, it goes only to the client at position 1.
                        If _selectedClientIndex < 0 Then
                            For i As Integer = 0 To _tcpServers.Count - 1
                                If Not _tcpServers.Item(i) Is Nothing Then
                                    _tcpServers.Item(i).SendMessage(data)
                                End If
                            Next
                        Else
                            ' An index past the end of the list throws
                            ' ArgumentOutOfRangeException, which the catch below logs.
                            If Not _tcpServers.Item(_selectedClientIndex) Is Nothing Then
                                _tcpServers.Item(_selectedClientIndex).SendMessage(data)
                            End If
                        End If

                    Case StringTable.GetString(1552)
                        _tcpClientHandler.SendMessage(data)
                    Case StringTable.GetString(1556)
                        If _selectedClientIndex < 0 Then
                            For i As Integer = 0 To _socketServers.Count - 1
                                If Not _socketServers.Item(i) Is Nothing Then
                                    _socketServers.Item(i).SendMessage(data)
                                End If
                            Next
                        Else
                            If Not _socketServers.Item(_selectedClientIndex) Is Nothing Then

                                _socketServers.Item(_selectedClientIndex).SendMessage(data)
                            End If
                        End If
                    Case StringTable.GetString(1560)
                        _socketClientHandler.SendMessage(data)
                    Case Else
                        _udpHandler.SendMessage(data)
                End Select
            End If

        Catch ex As Exception
            ' Send failures on any link are logged and swallowed, so one failed forward does not
            ' stop the handler thread that called this.
            NativeMethods.AppendLog(StringTable.GetString(1564) & ex.Message)

            BeginInvoke(New showDelegate(AddressOf AppendLog), ex.Message)
        End Try
    End Sub
#End Region

End Class

End Namespace
