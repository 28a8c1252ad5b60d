' The form's TCP side either listens as a server, accepting clients on a background thread into
' _socketServers, or connects out once as a client through _socketClient. Each connection's
' handler raises events for received data, sent data and removal or errors, and these all land in
' this form. Received data is shown on the UI thread, then passed to SendToSerial when
' _isConnected is set, or else to SendToNetwork when _isSending is set. The display helpers move
' themselves onto the UI thread, bump packet and byte counters, and prepend timestamped lines to
' text boxes that are emptied past 15000 characters. StartListening must run first, since
' AcceptClients reads SocListener.
Namespace NET2SerialBridge
Partial Public Class Frm_COMMCenter
    Inherits System.Windows.Forms.Form

#Region "TCP/IP服务器模式"

    Private Sub StartListening() '启动tcpip服务器
        ' A new IPv4 stream socket is made on every call. Address and port come straight from the
        ' net_ip and net_port boxes, so bad text throws from Parse, CInt or Bind before the Try,
        ' and the caller gets that exception.
        SocListener = New Net.Sockets.Socket(Net.Sockets.AddressFamily.InterNetwork, Net.Sockets.SocketType.Stream, Net.Sockets.ProtocolType.Tcp)
        SocListener.Bind(New Net.IPEndPoint(Net.IPAddress.Parse(net_ip.Text), CInt(net_port.Text)))
        Try
            ' Up to 10 pending connections may queue. If Listen fails, the error goes to both the
            ' native log and the form log and is then rethrown.
            SocListener.Listen(10)
            Me.BeginInvoke(New showDelegate(AddressOf AppendLog), "本地TCPIP服务器已开启,等待其他客户端连接 ," + SocListener.LocalEndPoint.ToString())

            ' Accept blocks, so the accept loop runs on its own thread. IsBackground lets the
            ' process exit without waiting for it.
            _socketListenThread = New Threading.Thread(AddressOf AcceptClients)
            _socketListenThread.IsBackground = True
            _socketListenThread.Start()
        Catch exp As Exception
            AppHost.NativeMethods.AppendLog("服务器开启失败" + exp.Message)
            Me.BeginInvoke(New showDelegate(AddressOf AppendLog), exp.Message + ",绑定端口失败，端口已被占用")
            Throw exp
        End Try
    End Sub

    ''' <summary>
    ''' This runs on the background thread started in StartListening. The loop ends only when Accept
    ''' throws, for example once the listener is closed. The client accepted last is then closed if
    ''' it is still connected. A failure while taking one client, such as one that has already
    ''' left, is logged and the loop goes on.
    ''' </summary>
    Private Sub AcceptClients() '异步等待新的TCP客户端接入
        Dim client As Net.Sockets.Socket = Nothing
        Try
            Do
                client = SocListener.Accept()
                Try
                    ' Each accepted socket is wrapped and has all three events wired before it
                    ' goes into the list, so every listed handler already reports to this form.
                    Dim remoteClient As New commSocketServer(client, Me)
                    AddHandler remoteClient.dataReceived, AddressOf OnDataReceived
                    AddHandler remoteClient.dataSend, AddressOf OnDataSent
                    AddHandler remoteClient.removeClient, AddressOf SocServer_removeClient

                    _socketServers.Add(remoteClient) '保存到管理列表
                    ' Invoke waits until the list box has been rebuilt before the connection is
                    ' logged.
                    Me.Invoke(New Action(Of String)(AddressOf RefreshSocketClientList), "")
                    Me.BeginInvoke(New showDelegate(AddressOf AppendLog), "新的TCPIP客户端" + client.RemoteEndPoint.ToString() + "连接上来了")
                Catch exp As Exception
                    AppHost.NativeMethods.AppendLog(exp.Message)
                End Try
            Loop
        Catch exp As Exception
            If client IsNot Nothing AndAlso client.Connected Then
                client.Close()
            End If
            client = Nothing
        End Try
    End Sub
    '更新客户端列表
    Private Sub RefreshSocketClientList(ByVal msg As String)
        ' Off the UI thread, the method re-enters itself through Invoke. The msg argument is not
        ' used to build the list.
        If lst_clients.InvokeRequired Then
            Me.Invoke(New showDelegate(AddressOf RefreshSocketClientList), msg)
        Else
            ' Row 0 is always the count header, so endpoints start at index 1, and AppendNetSent
            ' compares against Items(1). The selection index resets to -1 because old indexes no
            ' longer match the rebuilt rows.
            lst_clients.Items.Clear()
            _selectedClientIndex = -1
            lst_clients.Items.Add("当前客户端数:" + _socketServers.Count.ToString())
            For Each item As commSocketServer In _socketServers
                If item IsNot Nothing Then
                    lst_clients.Items.Add(item.RemoteEndPoint.ToString())
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' This handles a commSocketServer's removeClient event. Removal happens only while the client
    ''' is still in the list, so a repeated call for the same client only logs and refreshes. The
    ''' Finally block refreshes the list even when Remove or Close throws.
    ''' </summary>
    Public Sub SocServer_removeClient(ByVal client As communication.commSocketServer, ByVal msg As String)
        Try
            Me.BeginInvoke(New Action(Of String)(AddressOf AppendLog), msg)
            If _socketServers.Contains(client) Then
                _socketServers.Remove(client)
                If client.aclient.Connected Then
                    client.aclient.Close()
                End If
                client.aclient = Nothing
                client = Nothing
            End If
        Catch exp As Exception
            AppHost.NativeMethods.AppendLog("removeClient err" + exp.Message)
        Finally
            Me.Invoke(New Action(Of String)(AddressOf RefreshSocketClientList), "") '更新客户端列表
        End Try
    End Sub

    ''' <summary>
    ''' 收到远程TCPIP客户端发送过来的数据，隔空到达了
    ''' </summary>
    ''' <param name="remoteEndPoint">是那个远端的设备数据</param>
    ''' <param name="receiveData">具体发来了啥</param>
    ''' <remarks></remarks>
    Private Sub OnDataReceived(ByVal remoteEndPoint As String, ByVal receiveData As String)
        '异步的调用界面显示
        ' Each call passes its own arguments, which are spread into AppendNetReceived's parameters
        ' by position: the endpoint first, then the data.
        Me.BeginInvoke(New TCPServerReceivedDelegate(AddressOf AppendNetReceived), remoteEndPoint, receiveData)
        '转发数据到串口里面去
        If _isConnected Then
            ' Data goes to the serial side while _isConnected is set. Only when that is false and
            ' _isSending is set is it sent back to the network. Otherwise it is only displayed.
            SendToSerial(receiveData)
        ElseIf _isSending Then
            SendToNetwork(receiveData)
        End If
    End Sub

    Private Sub OnDataSent(ByVal remoteEndPoint As String, ByVal sendData As String)
        ' Invoke blocks the handler's thread until the sent line is shown, unlike the client path,
        ' which posts with BeginInvoke.
        Me.Invoke(New TCPServerReceivedDelegate(AddressOf Me.AppendNetSent), remoteEndPoint, sendData)
    End Sub

    Private Sub OnClientError(ByVal msg As String)
        Try
            ' The whole recovery runs on the UI thread. It stops the stream, lets pending messages
            ' run, waits 2 seconds, and reconnects only while the run button still shows the stop
            ' text, that is, while the user has not stopped the bridge.
            If btn_run.InvokeRequired Then
                Me.Invoke(New showDelegate(AddressOf OnClientError), msg)
                Exit Sub
            End If
            Me.BeginInvoke(New showDelegate(AddressOf AppendLog), msg)
            StopSocketStream()
            System.Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(2000)
            If btn_run.Text = btnstop_text Then
                ConnectClient()
            End If
        Catch exp As Exception
            AppHost.NativeMethods.AppendLog(exp.Message)
            Me.BeginInvoke(New showDelegate(AddressOf AppendLog), exp.Message)
            ' An error during recovery posts OnClientError again, so reconnect attempts keep
            ' repeating as long as they fail and the button shows the stop text.
            Me.BeginInvoke(New showDelegate(AddressOf OnClientError), exp.Message)
        End Try
    End Sub

    Private Sub ConnectClient() '打开tcpip客户端
        ' The socket is created and bound to the local address with port 0, letting the OS pick
        ' the port, only when none exists. Later calls reuse it.
        If _socketClient Is Nothing Then
            _socketClient = New Net.Sockets.Socket(Net.Sockets.AddressFamily.InterNetwork, Net.Sockets.SocketType.Stream, Net.Sockets.ProtocolType.Tcp)
            _socketClient.Bind(New Net.IPEndPoint(Net.IPAddress.Parse(NetworkUtilities.NetworkInfo.GetLocalIpAddress()), 0))
        End If

        Try
            System.Windows.Forms.Application.DoEvents() '刷新控件，防止假死
            ' The handler and its events are set up only when the socket is not yet connected, so
            ' calling this on a connected socket does nothing.
            If _socketClient.Connected = False Then
                _socketClient.Connect(New Net.IPEndPoint(Net.IPAddress.Parse(net_ip.Text), Integer.Parse(net_port.Text)))
                _socketClientHandler = New commSocketClient(_socketClient, Me)
                AddHandler _socketClientHandler.dataReceived, AddressOf OnClientDataReceived
                AddHandler _socketClientHandler.dataSend, AddressOf OnClientDataSent
                AddHandler _socketClientHandler.ErrorPro, AddressOf OnClientError
                Me.BeginInvoke(New showDelegate(AddressOf AppendLog), "tcpip客户连接成功：远端：" + _socketClient.RemoteEndPoint.ToString() + ";本地：" + _socketClient.LocalEndPoint.ToString())
                '更新列表
                lst_clients.Items.Clear()
                ' In client mode the list holds only the local endpoint, with no count header row.
                lst_clients.Items.Add(_socketClient.LocalEndPoint.ToString())
            End If
        Catch exp As Exception
            AppHost.NativeMethods.AppendLog("客户端绑定失败" + exp.Message)
            Me.BeginInvoke(New showDelegate(AddressOf AppendLog), exp.Message)
            ' A failed connect hands off to OnClientError, which waits and calls ConnectClient
            ' again.
            Me.BeginInvoke(New showDelegate(AddressOf OnClientError), exp.Message)

        End Try
    End Sub

    Private Sub OnClientDataReceived(ByVal remoteEndPoint As String, ByVal receiveData As String)
        '异步的调用界面显示
        Me.BeginInvoke(New TCPServerReceivedDelegate(AddressOf AppendNetReceived), remoteEndPoint, receiveData)
        '转发数据到串口里面去
        If _isConnected Then
            SendToSerial(receiveData)
        ElseIf _isSending Then
            SendToNetwork(receiveData)
        End If
    End Sub

    Private Sub OnClientDataSent(ByVal remoteEndPoint As String, ByVal success As Boolean, ByVal sendData As String)
        Me.BeginInvoke(New TCPServerReceivedDelegate(AddressOf Me.AppendNetSent), remoteEndPoint, sendData)
    End Sub

#End Region

#Region "业务函数"
    Private Sub AppendLog(ByVal msg As String)
        If txt_log.InvokeRequired() Then
            Me.Invoke(New showDelegate(AddressOf AppendLog), msg)
        Else
            '如果log窗口字符超过15000个，就清除buf
            If chk_log.Checked = True Then
                ' Once the box passes 15000 characters it is emptied whole. New lines are
                ' prepended, so the newest is on top. Nothing is logged while chk_log is
                ' unchecked.
                If txt_log.TextLength > 15000 Then
                    txt_log.Text = ""
                End If
                txt_log.Text = AppHost.NativeMethods.GetTimeStamp() + " " + msg + vbCrLf + txt_log.Text

            End If
        End If
    End Sub

    Private Function ToHexString(ByVal obj As Byte()) As String
        Dim sb As New System.Text.StringBuilder(obj.Length * 3)
        Dim b As Byte
        For Each b In obj
            ' Each byte becomes two hex digits and a space. For example, 10 gives "a", then "0a",
            ' then "0a ", and the final ToUpper makes it "0A ". This matches the Length*3
            ' capacity.
            sb.Append(Convert.ToString(b, 16).PadLeft(2, "0"c).PadRight(3, " "c))
        Next
        Return sb.ToString().ToUpper()

    End Function

    Private Function FormatData(ByVal receiveData As String, ByVal isBytes As Boolean) As String
        Dim resultStr As String = receiveData
        If isBytes Then
            ' The hex view shows the bytes Encoding.Default gives for the string. The same
            ' encoding drives the byte counters.
            resultStr = ToHexString(System.Text.Encoding.Default.GetBytes(receiveData))
        End If
        Return resultStr
    End Function

    Private Sub AppendNetReceived(ByVal remoteEndPoint As String, ByVal receiveData As String)
        If txt_netrx.InvokeRequired() Then
            Me.Invoke(New TCPServerReceivedDelegate(AddressOf AppendNetReceived), remoteEndPoint, receiveData)
        Else
            Try
                ' The "0" prefix lets an empty box parse as 0, so "" becomes "0", which is 0, and
                ' "42" becomes "042", which is 42. Past 100000000 packets or 10000000000 bytes, a
                ' counter is blanked and counting restarts at 0+1.
                If Integer.Parse("0" + txt_netrxCou.Text) > 100000000 Then
                    txt_netrxCou.Text = ""
                End If
                If Long.Parse("0" + txt_netrxLen.Text) > 10000000000 Then
                    txt_netrxLen.Text = ""
                End If
                txt_netrxCou.Text = Integer.Parse("0" + txt_netrxCou.Text) + 1
                txt_netrxLen.Text = Long.Parse("0" + txt_netrxLen.Text) + System.Text.Encoding.Default.GetBytes(receiveData).Length
                If chk_netrx.Checked = True Then
                    If txt_netrx.TextLength > 15000 Then '超过大小清空textbox里面的所有数据
                        txt_netrx.Text = ""
                    End If
                    txt_netrx.Text = AppHost.NativeMethods.GetTimeStamp() + " " + FormatData(receiveData, net_viewHEX.Checked) + " [" + remoteEndPoint + "]" + vbCrLf + txt_netrx.Text
                End If
            Catch exp As Exception
                ' A counter box holding non-digit text fails to parse and lands here. The error is
                ' logged and the line is not displayed.
                AppHost.NativeMethods.AppendLog("显示窗口更新问题: " + exp.Message)
                Me.BeginInvoke(New showDelegate(AddressOf AppendLog), exp.Message + "数据量过大，内存泄漏")
            End Try
        End If
    End Sub

    Private Sub AppendNetSent(ByVal remoteEndPoint As String, ByVal receiveData As String)
        If txt_nettx.InvokeRequired() Then
            Me.Invoke(New TCPServerReceivedDelegate(AddressOf AppendNetSent), remoteEndPoint, receiveData)
        Else
            Dim isSuccess As Boolean = False
            Try
                If Integer.Parse("0" + txt_nettxCou.Text) > 100000000 Then
                    txt_nettxCou.Text = ""
                End If
                If Long.Parse("0" + txt_nettxLen.Text) > 10000000000 Then
                    txt_nettxLen.Text = ""
                End If
                '发送通过判断
                If lst_clients.Items.Count <= 1 Then
                    isSuccess = True
                ElseIf remoteEndPoint = lst_clients.Items(1).ToString() Then
                    isSuccess = True
                End If

                If isSuccess Then
                    txt_nettxCou.Text = Integer.Parse("0" + txt_nettxCou.Text) + 1
                    txt_nettxLen.Text = Long.Parse("0" + txt_nettxLen.Text) + System.Text.Encoding.Default.GetBytes(receiveData).Length
                End If
                If chk_nettx.Checked = True Then
                    If txt_nettx.TextLength > 15000 Then
                        txt_nettx.Text = ""
                    End If
                    txt_nettx.Text = AppHost.NativeMethods.GetTimeStamp() + " " + FormatData(receiveData, net_viewHEX.Checked) + " [" + remoteEndPoint + "]" + vbCrLf + txt_nettx.Text
                End If
            Catch exp As Exception
                AppHost.NativeMethods.AppendLog("显示窗口更新问题: " + exp.Message)
                Me.BeginInvoke(New showDelegate(AddressOf AppendLog), exp.Message + "数据量过大，内存泄漏")
            End Try
        End If
    End Sub

#End Region

#Region "显示串口接收数据控件来源"

    Private Sub AppendComReceived(ByVal msg As String)
        If txt_comrx.InvokeRequired Then
            Me.Invoke(New showDelegate(AddressOf AppendComReceived), msg)
        Else
            ' These are the same counter rules as the network path, but with no Try, so
            ' non-numeric counter text throws to the caller.
            If Integer.Parse("0" + txt_comrxCou.Text) > 100000000 Then
                txt_comrxCou.Text = ""
            End If
            If Long.Parse("0" + txt_comrxLen.Text) > 10000000000 Then
                txt_comrxLen.Text = ""
            End If

            txt_comrxCou.Text = Integer.Parse("0" + txt_comrxCou.Text) + 1
            txt_comrxLen.Text = Long.Parse("0" + txt_comrxLen.Text) + System.Text.Encoding.Default.GetBytes(msg).Length
            If chk_comrx.Checked = True Then
                If txt_comrx.TextLength > 15000 Then
                    txt_comrx.Text = ""
                End If
                ' Serial lines carry no endpoint tag, and they follow seri_viewHEX rather than
                ' net_viewHEX.
                txt_comrx.Text = AppHost.NativeMethods.GetTimeStamp() + " " + FormatData(msg, seri_viewHEX.Checked) + vbCrLf + txt_comrx.Text
            End If
        End If
    End Sub

#End Region

End Class
End Namespace
