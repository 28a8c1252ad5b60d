' Event handlers for the main bridge form cover pane layout, start and stop, timed and manual
' sends to the serial port and the network, clearing of traffic counters, the tray icon and a
' periodic registration check. Each view or send option exists as both a menu item and a check
' box, and the two are kept equal through the Me.Tag guard: 1 while code is writing a check box, 0
' otherwise. Start and stop are chosen by the current caption of btn_run. The send buttons reuse
' the timer tick routines. On load the form reads ports and settings, may start at once, and lets
' Timer1 show the tray icon after Load returns.
Option Strict Off
Option Explicit On

Imports System.Threading
Imports System.Runtime.InteropServices


Namespace NET2SerialBridge
Partial Public Class Frm_COMMCenter
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 假如链接客户 选择的客户  index -1
    ''' </summary>
    Private cur_client As Integer

#Region " System Tray "

#Region " API & Structures "

    ''' <summary>
    ''' Sequential layout keeps the fields in declared order. Each handle and flag is held as a
    ''' 32-bit Integer, and szTip is marshalled as a fixed 64-character inline text buffer.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure NOTIFYICONDATA
        Dim cbSize As Integer
        Dim hWnd As Integer
        Dim uId As Integer
        Dim uFlags As Integer
        Dim uCallBackMessage As Integer
        Dim hIcon As Integer

        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=64)> _
        <VBFixedString(64)> _
        Dim szTip As String
    End Structure

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Errors from the native call are logged, not rethrown, so a failed minimize leaves the form
    ''' running.
    ''' </summary>
    Private Sub MinimizeWindow()
        Try
            AppHost.NativeMethods.ShowWindow(Me.Handle.ToInt32(), 2)
        Catch ex As System.Exception
            AppHost.NativeMethods.AppendLog(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Restores the form from the tray: the icon is removed first, then the window is shown and
    ''' brought to the foreground. The "show me" menu item uses the same path.
    ''' </summary>
    Private Sub OnTrayIconClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            _trayIcon.Remove()
            AppHost.NativeMethods.ShowWindow(Me.Handle, 5)
            AppHost.NativeMethods.SetForegroundWindow(Me.Handle)
        Catch ex As System.Exception
            AppHost.NativeMethods.AppendLog(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the form's icon in the tray, routes a click back to OnTrayIconClicked and hides the
    ''' window. Any failure, including a missing _trayIcon, is only logged with the prefix shown.
    ''' </summary>
    Private Sub ShowTrayIcon()

        Try
            _trayIcon.Add(Me.Icon)
            AddHandler _trayIcon.Click, AddressOf OnTrayIconClicked
            AppHost.NativeMethods.ShowWindow(Me.Handle, 0)
            AppHost.NativeMethods.ShowWindow(Me.Handle, 0)
        Catch ex As System.Exception
            AppHost.NativeMethods.AppendLog("更新通知栏失败：" & ex.Message)
        End Try
    End Sub

#End Region

#End Region


#Region " UI Stuff "

    ''' <summary>
    ''' Selection changes of net_type land in an empty handler, so they trigger nothing here.
    ''' </summary>
    Private Sub NoOpHandler(ByVal sender As Object, ByVal e As System.EventArgs) Handles net_type.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Integer division halves the height, so a tab 401 pixels high gives the send panel 200.
    ''' </summary>
    Private Sub Tab_Send_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tab_Send.Resize
        Me.p_com_send.Height = Me.Tab_Send.Height \ 2
    End Sub

    Private Sub p_f_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles p_f.Resize
        ' The serial column keeps half of the data area's width.
        Me.p_f_l.Width = Me.p_f.Width \ 2
    End Sub

    ''' <summary>
    ''' The serial column is split into equal transmit and receive halves in the same way.
    ''' </summary>
    Private Sub p_f_l_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles p_f_l.Resize
        Me.p_com_tx.Height = Me.p_f_l.Height \ 2
    End Sub

    ''' <summary>
    ''' The network column's receive pane takes half its height, rounded down.
    ''' </summary>
    Private Sub p_f_f_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles p_f_f.Resize
        Me.p_tcp_rx.Height = Me.p_f_f.Height \ 2
    End Sub


    ''' <summary>
    ''' While Tag is 1 the check box is being set by code, so the handler exits. Otherwise the menu
    ''' toggle flips its own item and writes the same state back here.
    ''' </summary>
    Private Sub chk_serial_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_serial.CheckStateChanged
        If Me.Tag = 1 Then Exit Sub
        ToggleSerialSendPanel(sender, Nothing)
    End Sub
    Private Sub chk_net_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_net.CheckStateChanged
        If Me.Tag = 1 Then Exit Sub
        ToggleNetSendPanel(sender, Nothing)
    End Sub
#End Region

#Region " Window Procedure "



#Region " 程序加载和卸载 "


    ''' <summary>
    ''' The steps run in order: settings are loaded before the registration comparison and the
    ''' autorun check, which both read values the settings provide. Timer1 ticks only after Load
    ''' returns, so _trayIcon is assigned before ShowTrayIcon can use it.
    ''' </summary>
    Private Sub OnFormLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            RefreshPortList()
            LoadSettings()
            initAdmin(MI_f_Admin.Checked)
            Me.TimerNoReg.Enabled = Me._receiveBuffer <> AppHost.NativeMethods.GetMachineIdText()
            If Me.chk_autorun.Checked Then
                ToggleRunState(Me.btn_run, Nothing)
                Me.Timer1.Enabled = True
            End If
            If FeatureFlags.StartupModule._isWindowsCe Then _trayIcon = New NotifyClient.NotifyIcon()

        Catch ex As System.Exception
            AppHost.NativeMethods.AppendLog("加载主窗口出错：" & ex.Message)
        End Try
    End Sub

#End Region

#End Region

#Region "TabControl事件"


    ''' <summary>
    ''' Tag is set to 1 around the check-box write so that chk_netrx_CheckStateChanged does not call
    ''' back into this toggle. The four view toggles below follow the same pattern.
    ''' </summary>
    Private Sub ToggleNetReceiveView(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_o_v_tcprx.Click
        Me.Tag = 1
        MI_o_v_tcprx.Checked = Not (MI_o_v_tcprx.Checked)
        chk_netrx.Checked = MI_o_v_tcprx.Checked
        Me.Tag = 0
    End Sub

    Private Sub ToggleNetSendView(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_o_v_tcptx.Click
        Me.Tag = 1
        MI_o_v_tcptx.Checked = Not (MI_o_v_tcptx.Checked)
        chk_nettx.Checked = MI_o_v_tcptx.Checked
        Me.Tag = 0
    End Sub

    Private Sub ToggleComReceiveView(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_o_v_comrx.Click
        Me.Tag = 1
        MI_o_v_comrx.Checked = Not (MI_o_v_comrx.Checked)
        chk_comrx.Checked = MI_o_v_comrx.Checked
        Me.Tag = 0
    End Sub

    Private Sub ToggleComSendView(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_o_v_comtx.Click
        Me.Tag = 1
        MI_o_v_comtx.Checked = Not (MI_o_v_comtx.Checked)
        chk_comtx.Checked = MI_o_v_comtx.Checked
        Me.Tag = 0
    End Sub

    Private Sub ToggleLogView(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_o_v_log.Click
        Me.Tag = 1
        MI_o_v_log.Checked = Not (MI_o_v_log.Checked)
        chk_log.Checked = MI_o_v_log.Checked
        Me.Tag = 0
    End Sub

#End Region

#Region " 菜单事件 "

    Private Sub OnLoadClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_f_load.Click
        LoadSettings()
    End Sub

    Private Sub OnSaveClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_f_save.Click
        SaveSettings()
    End Sub

#End Region

#Region " 视图菜单 "

    ''' <summary>
    ''' A user click on the check box flips the menu item, and the toggle then writes that menu
    ''' state back into the box. Both stay equal as long as they start equal.
    ''' </summary>
    Private Sub chk_comtx_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_comtx.CheckStateChanged
        If Me.Tag = 1 Then Exit Sub
        ToggleComSendView(sender, e)

    End Sub

    Private Sub chk_comrx_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_comrx.CheckStateChanged
        If Me.Tag = 1 Then Exit Sub
        ToggleComReceiveView(sender, e)
    End Sub

    Private Sub chk_netrx_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_netrx.CheckStateChanged
        If Me.Tag = 1 Then Exit Sub
        ToggleNetReceiveView(sender, e)
    End Sub

    Private Sub chk_nettx_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_nettx.CheckStateChanged
        If Me.Tag = 1 Then Exit Sub
        ToggleNetSendView(sender, e)
    End Sub

    Private Sub chk_log_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_log.CheckStateChanged
        If Me.Tag = 1 Then Exit Sub
        ToggleLogView(sender, e)
    End Sub

#End Region

#Region "托盘右键菜单事件"


    ''' <summary>
    ''' The registration timer is re-armed on every start or stop. A caption equal to btnrun_text
    ''' means the bridge is stopped: the form switches to the running look and locks both settings
    ''' panels and the settings menu. Any other caption unlocks them. The tray menu item copies the
    ''' new caption before ToggleRun runs.
    ''' </summary>
    Private Sub ToggleRunState(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_run.Click
        Me.TimerNoReg.Enabled = Me._receiveBuffer <> AppHost.NativeMethods.GetMachineIdText()

        ' Both controls stay disabled until ToggleRun returns, or throws because a start failed;
        ' then 停 止 stops what did start.
        Me.btn_run.Enabled = False
        Me.MI_o_start.Enabled = False
        If Me.btn_run.Text = btnrun_text Then
            Me.btn_run.ForeColor = System.Drawing.Color.Coral
            Me.btn_run.Text = btnstop_text
            Me.p_l_t1.Enabled = False
            Me.p_l_t2.Enabled = False

            MenuSettings.Enabled = False
        Else
            Me.btn_run.ForeColor = System.Drawing.Color.Black
            Me.btn_run.Text = btnrun_text
            Me.p_l_t1.Enabled = True
            Me.p_l_t2.Enabled = True

            MenuSettings.Enabled = True
        End If
        Me.MI_o_start.Text = Me.btn_run.Text
        Try
            ToggleRun()
        Finally
            Me.btn_run.Enabled = True
            Me.MI_o_start.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Admin mode flips only when the dialog returns Yes. initAdmin runs either way, so cancelling
    ''' re-applies the current state.
    ''' </summary>
    Private Sub ShowAdminDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_f_Admin.Click
        If My.Forms.Frm_Admin.ShowDialog() = DialogResult.Yes Then

            MI_f_Admin.Checked = Not (MI_f_Admin.Checked)
        End If
        initAdmin(MI_f_Admin.Checked)

    End Sub

#End Region

#Region "客户端"

    ''' <summary>
    ''' The stored index is one below the list position: item 0 gives -1, item 3 gives 2, and no
    ''' selection (-1) gives -2.
    ''' </summary>
    Private Sub OnClientSelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lst_clients.SelectedIndexChanged
        Me._selectedClientIndex = lst_clients.SelectedIndex - 1
    End Sub


    ''' <summary>
    ''' A one-shot timer: it disables itself before adding the tray icon, so the icon is added once
    ''' per enable.
    ''' </summary>
    Private Sub OnInitialTimerTick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Me.Timer1.Enabled = False
        ShowTrayIcon()
    End Sub

    Private Sub OnStartMenuClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_o_start.Click
        ToggleRunState(btn_run, Nothing)
    End Sub
    ''' <summary>
    ''' The exit item is marked checked and the caption set to the stop text before StopAll. A
    ''' failure while releasing resources is logged, and Application.Exit still runs.
    ''' </summary>
    Private Sub OnExitClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_f_exit.Click
        MI_f_exit.Checked = True
        btn_run.Text = btnstop_text
        Try
            StopAll()

        Catch ex As System.Exception
            AppHost.NativeMethods.AppendLog("释放串口资源失败：" & ex.Message)
        End Try
        Application.Exit()
    End Sub


#End Region

#Region " 统计 "


    Private Sub ClearNetRxFields(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_o_z_netrx.Click
        txt_netrxCou.Text = ""
        txt_netrxLen.Text = ""
    End Sub
    Private Sub ClearNetTxFields(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuToolsNetTx.Click
        txt_nettxCou.Text = ""
        txt_nettxLen.Text = ""
    End Sub
    ''' <summary>
    ''' Clearing is composed: the network and serial groups each clear their receive and transmit
    ''' count and length boxes, and ClearAllFields clears both groups.
    ''' </summary>
    Private Sub ClearNetFields(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_o_z_net.Click
        ClearNetRxFields(sender, Nothing)
        ClearNetTxFields(sender, Nothing)
    End Sub
    Private Sub ClearComRxFields(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_o_z_comrx.Click
        txt_comrxCou.Text = ""
        txt_comrxLen.Text = ""
    End Sub
    Private Sub ClearComTxFields(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_o_z_comtx.Click
        txt_comtxCou.Text = ""
        txt_comtxLen.Text = ""
    End Sub
    Private Sub ClearComFields(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuToolsCom.Click
        ClearComRxFields(sender, Nothing)
        ClearComTxFields(sender, Nothing)
    End Sub
    Private Sub ClearAllFields(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_o_z_netcom.Click
        ClearNetFields(sender, Nothing)
        ClearComFields(sender, Nothing)
    End Sub
#End Region


#Region "菜单："

    ''' <summary>
    ''' The send panel's Enabled follows the new menu state, so unchecking the option disables the
    ''' panel's controls.
    ''' </summary>
    Private Sub ToggleNetSendPanel(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_o_s_net.Click
        Me.Tag = 1
        MI_o_s_net.Checked = Not (MI_o_s_net.Checked)
        chk_net.Checked = MI_o_s_net.Checked
        Me.p_tcp_send.Enabled = chk_net.Checked
        Me.Tag = 0

    End Sub

    Private Sub ToggleSerialSendPanel(ByVal sender As Object, ByVal e As System.EventArgs) Handles MI_o_s_serial.Click


        Me.Tag = 1
        MI_o_s_serial.Checked = Not (MI_o_s_serial.Checked)
        chk_serial.Checked = MI_o_s_serial.Checked
        Me.p_com_send.Enabled = chk_serial.Checked
        Me.Tag = 0

    End Sub

#End Region


#Region "定时发送"

    ''' <summary>
    ''' The timer is stopped during the send so it cannot tick again mid-send. It restarts only if
    ''' periodic sending is checked, so a manual send with that box checked also starts repeating.
    ''' </summary>
    Private Sub TimerCom_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerCom.Tick
        Me.TimerCom.Enabled = False
        ' Prefixing "0" makes empty text read as 0, and "250" still reads as 250. Val stops at the
        ' first non-numeric character, so "100ms" gives 100. Timer.Interval accepts only values of
        ' 1 or more, so text that reads as 0 keeps the interval it had.
        If Val("0" & Me.txt_comSendTime.Text) >= 1 Then Me.TimerCom.Interval = CInt(Val("0" & Me.txt_comSendTime.Text))
        SendToSerial(txt_comsend.Text)
        Me.TimerCom.Enabled = Me.chk_comSendTime.Checked

    End Sub

    ''' <summary>
    ''' Same cycle for the network: pause, maybe update the interval, send txt_netsend, and restart
    ''' only when chk_netSendTime is checked.
    ''' </summary>
    Private Sub TimerNET_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerNET.Tick
        Me.TimerNET.Enabled = False
        ' This parses the text the same way as the serial timer: empty gives 0, "0250" gives 250,
        ' and the interval must be 1 or more, else it stays as it was.
        If Val("0" & Me.txt_netSendTime.Text) >= 1 Then Me.TimerNET.Interval = CInt(Val("0" & Me.txt_netSendTime.Text))
        SendToNetwork(txt_netsend.Text)
        Me.TimerNET.Enabled = Me.chk_netSendTime.Checked
    End Sub

    ''' <summary>
    ''' Checking the option locks the IP box and fills it with the local address. Unchecking unlocks
    ''' it but keeps the last text.
    ''' </summary>
    Private Sub OnNetIpLocalChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles net_iplocal.CheckStateChanged
        Me.net_ip.Enabled = Not (Me.net_iplocal.Checked)
        If Me.net_iplocal.Checked Then Me.net_ip.Text = NetworkUtilities.NetworkInfo.GetLocalIpAddress()
    End Sub

#End Region

#Region "快捷键"

    ''' <summary>
    ''' A manual send reuses the tick routine, so it also applies any new interval from the text
    ''' box.
    ''' </summary>
    Private Sub btn_comSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_comSend.Click
        TimerCom_Tick(sender, Nothing)
    End Sub

    Private Sub btn_netSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_netSend.Click
        TimerNET_Tick(sender, Nothing)
    End Sub

#End Region


#Region "帮助"

    Private Sub ShowRegisterDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_h_active.Click
        My.Forms.Frm_Register.ShowDialog()

    End Sub
    Private Sub ShowAboutDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MI_h_about.Click
        My.Forms.Frm_About.ShowDialog()
    End Sub


    Private Sub MI_o_ShowMe_Click(sender As Object, e As EventArgs) Handles MI_o_ShowMe.Click
        OnTrayIconClicked(sender, e)
    End Sub

#End Region

    ''' <summary>
    ''' Re-reads the authority value from Run_options.xml in the application directory and compares
    ''' it with the machine ID text. A match stops the timer and shows the logged-in caption.
    ''' Otherwise the menu shows the remaining count. The count drops on every tick and the
    ''' application exits when it reaches 0 or less.
    ''' </summary>
    Private Sub OnRegistrationCheckTick(sender As Object, e As EventArgs) Handles TimerNoReg.Tick
        ' With Resume Next, a failing step is skipped. If the read throws, _receiveBuffer keeps
        ' its previous value and that value is compared instead.
        On Error Resume Next
        Dim sql As String = AppHost.NativeMethods.GetAppDirectory() & "Run_options.xml"
        Dim mShowMe As New Persistence.FileTools.XmlSettingsFile(sql)
        Me._receiveBuffer = mShowMe.ReadValue(DAL.TimeServer.AUTHORITY, DAL.TimeServer.AUTHORITY_XML_NODE, "")
        mShowMe = Nothing
        Me.TimerNoReg.Enabled = Me._receiveBuffer <> AppHost.NativeMethods.GetMachineIdText()
        If Me.TimerNoReg.Enabled Then
            Me.MI_o_ShowMe.Text = Me._remainingCheckCount.ToString() & "秒后系统自动退出。如果有序列号，请联系管理员"
        Else
            Me.MI_o_ShowMe.Text = ("您已登录")
        End If

        Me._remainingCheckCount -= 1
        If Me._remainingCheckCount <= 0 Then
            Application.Exit()
        End If
    End Sub

    ''' <summary>
    ''' Callback signatures that carry a message string: the first two also pass the server object
    ''' that raised it, the third a remote endpoint as text, and the last only the message.
    ''' </summary>
    Public Delegate Sub SocServerDelegate(ByVal sender As communication.commSocketServer, ByVal msg As String)
    Public Delegate Sub TCPServerDelegate(ByVal sender As communication.commTCPServer, ByVal msg As String)
    Public Delegate Sub TCPServerReceivedDelegate(ByVal remote As String, ByVal msg As String)
    Public Delegate Sub showDelegate(ByVal msg As String)

End Class
End Namespace
