Imports System.IO.Ports

Namespace NET2SerialBridge
Partial Public Class Frm_COMMCenter
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' btn_run's two labels: it reads btnrun_text while stopped and btnstop_text while running.
    ''' </summary>
    Private Const btnrun_text As String = "运 行"
    Private Const btnstop_text As String = "停 止"

    ''' <summary>
    ''' The section of Run_options.xml that holds the settings, one key per control name.
    ''' </summary>
    Private Const SettingsSection As String = "Settings"

    ''' <summary>
    ''' Starts the bridge when ToggleRunState has just set the running label, else stops it.
    ''' </summary>
    Private Sub ToggleRun()
        If btn_run.Text = btnstop_text Then
            _isRunning = True
            ' 串接负载均衡 sends network data back out to the network; otherwise it goes to the
            ' serial port.
            _isSending = net_rx2tx.Checked
            _isConnected = Not _isSending
            If _isConnected Then OpenSerialPort("")
            Select Case LCase(net_type.Text)
                Case "tcp服务器"
                    StartTcpListener()
                Case "tcp客户端"
                    ConnectTcpClient()
                Case "socket服务器"
                    StartListening()
                Case "socket客户端"
                    ConnectClient()
                Case Else
                    StartUdp()
            End Select
        Else
            StopAll()
        End If
    End Sub

    Private Sub StopAll()
        If Listener IsNot Nothing Then Listener.Stop()
        If SocListener IsNot Nothing Then SocListener.Close()
        For Each server As commTCPServer In _tcpServers
            server.aclient.Client.Close()
        Next
        _tcpServers.Clear()
        For Each server As commSocketServer In _socketServers
            server.aclient.Close()
        Next
        _socketServers.Clear()
        StopPeerSession()
        StopSocketStream()
        StopClientSession()
        StopSerialPort()
        lst_clients.Items.Clear()
        _isRunning = False
        _isConnected = False
        _isSending = False
    End Sub

    Private Sub StopPeerSession() 'TCP客户端
        If _tcpClientSocket IsNot Nothing Then _tcpClientSocket.Client.Close()
        _tcpClientSocket = Nothing
        _tcpClientHandler = Nothing
    End Sub

    Private Sub StopSocketStream() 'Socket客户端
        If _socketClient IsNot Nothing Then _socketClient.Close()
        _socketClient = Nothing
        _socketClientHandler = Nothing
    End Sub

    Private Sub StopClientSession() 'UDP
        If _udpClient IsNot Nothing Then _udpClient.Close()
        _udpClient = Nothing
        _udpHandler = Nothing
    End Sub

    Private Sub StopSerialPort()
        If _serialPort IsNot Nothing Then _serialPort.Close()
        _serialHandler = Nothing
    End Sub

    Private Sub RefreshPortList()
        Dim portName As String = seri_port.Text
        seri_port.Items.Clear()
        seri_port.Items.AddRange(SerialPort.GetPortNames())
        seri_port.Text = portName
    End Sub

    ''' <summary>
    ''' The controls of the 设置 tab and 自动运行 that Run_options.xml keeps.
    ''' </summary>
    Private Function SettingControls() As Control()
        Return New Control() {seri_port, seri_baudrate, seri_databits, seri_parity, seri_stopbits, seri_ReadSleep,
            seri_viewAscii, seri_viewHEX, net_type, net_ip, net_port, net_iplocal, net_rx2tx, net_viewAscii, net_viewHEX, chk_autorun}
    End Function

    ''' <summary>
    ''' Where Run_options.xml is missing, the designer's values stay.
    ''' </summary>
    Private Sub LoadSettings()
        Dim options As Persistence.FileTools.XmlSettingsFile
        Try
            options = New Persistence.FileTools.XmlSettingsFile(AppHost.NativeMethods.GetAppDirectory() & "Run_options.xml")
        Catch ex As Exception
            Exit Sub
        End Try
        For Each item As Control In SettingControls()
            Dim value As String = options.ReadValue(SettingsSection, item.Name, "")
            If value = "" Then Continue For
            If TypeOf item Is CheckBox OrElse TypeOf item Is RadioButton Then
                CObj(item).Checked = CBool(value)
            Else
                item.Text = value
            End If
        Next
        _receiveBuffer = options.ReadValue(DAL.TimeServer.AUTHORITY, DAL.TimeServer.AUTHORITY_XML_NODE, "")
    End Sub

    Private Sub SaveSettings()
        Dim options As Persistence.FileTools.XmlSettingsFile = Persistence.FileTools.OpenOptionsFile()
        For Each item As Control In SettingControls()
            If TypeOf item Is CheckBox OrElse TypeOf item Is RadioButton Then
                options.WriteValue(SettingsSection, item.Name, CObj(item).Checked.ToString())
            Else
                options.WriteValue(SettingsSection, item.Name, item.Text)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Admin mode shows the settings panels and enables 保存配置.
    ''' </summary>
    Private Sub initAdmin(ByVal isAdmin As Boolean)
        p_l_t1.Visible = isAdmin
        p_l_t2.Visible = isAdmin
        MI_f_save.Enabled = isAdmin
    End Sub

End Class
End Namespace
