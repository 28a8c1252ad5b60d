Namespace NET2SerialBridge
Partial Class Frm_COMMCenter
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_COMMCenter))
        Me.MI_o_v = New System.Windows.Forms.MenuItem
        Me.MI_o_v_tcprx = New System.Windows.Forms.MenuItem
        Me.MI_o_v_tcptx = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.MI_o_v_comrx = New System.Windows.Forms.MenuItem
        Me.MI_o_v_comtx = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.MI_o_v_log = New System.Windows.Forms.MenuItem
        Me.MenuSettings = New System.Windows.Forms.MenuItem
        Me.MI_o_s_serial = New System.Windows.Forms.MenuItem
        Me.MI_o_s_net = New System.Windows.Forms.MenuItem
        Me.MenuOptionsTools = New System.Windows.Forms.MenuItem
        Me.MI_o_z_netrx = New System.Windows.Forms.MenuItem
        Me.MenuToolsNetTx = New System.Windows.Forms.MenuItem
        Me.MI_o_z_net = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MI_o_z_comrx = New System.Windows.Forms.MenuItem
        Me.MI_o_z_comtx = New System.Windows.Forms.MenuItem
        Me.MenuToolsCom = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.MI_o_z_netcom = New System.Windows.Forms.MenuItem
        Me.MenuItem18 = New System.Windows.Forms.MenuItem
        Me.MI_o_start = New System.Windows.Forms.MenuItem
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.MI_file = New System.Windows.Forms.MenuItem
        Me.MI_f_save = New System.Windows.Forms.MenuItem
        Me.MI_f_load = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MI_f_Admin = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MI_f_exit = New System.Windows.Forms.MenuItem
        Me.MI_option = New System.Windows.Forms.MenuItem
        Me.MI_help = New System.Windows.Forms.MenuItem
        Me.MI_h_active = New System.Windows.Forms.MenuItem
        Me.MenuItem24 = New System.Windows.Forms.MenuItem
        Me.MI_h_about = New System.Windows.Forms.MenuItem
        Me.MI_o_ShowMe = New System.Windows.Forms.MenuItem
        Me.MI_h_use = New System.Windows.Forms.MenuItem
        Me.MenuItem22 = New System.Windows.Forms.MenuItem
        Me.txt_netrx = New System.Windows.Forms.TextBox
        Me.chk_netrx = New System.Windows.Forms.CheckBox
        Me.txt_comtx = New System.Windows.Forms.TextBox
        Me.txt_netrxLen = New System.Windows.Forms.TextBox
        Me.p_f_l = New System.Windows.Forms.Panel
        Me.p_com_rx = New System.Windows.Forms.Panel
        Me.txt_comrx = New System.Windows.Forms.TextBox
        Me.Panel13 = New System.Windows.Forms.Panel
        Me.chk_comrx = New System.Windows.Forms.CheckBox
        Me.txt_comrxCou = New System.Windows.Forms.TextBox
        Me.txt_comrxLen = New System.Windows.Forms.TextBox
        Me.Splitter3 = New System.Windows.Forms.Splitter
        Me.p_com_tx = New System.Windows.Forms.Panel
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.chk_comtx = New System.Windows.Forms.CheckBox
        Me.txt_comtxCou = New System.Windows.Forms.TextBox
        Me.txt_comtxLen = New System.Windows.Forms.TextBox
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.txt_netrxCou = New System.Windows.Forms.TextBox
        Me.txt_nettx = New System.Windows.Forms.TextBox
        Me.txt_nettxLen = New System.Windows.Forms.TextBox
        Me.p_tcp_rx = New System.Windows.Forms.Panel
        Me.chk_nettx = New System.Windows.Forms.CheckBox
        Me.Panel12 = New System.Windows.Forms.Panel
        Me.txt_nettxCou = New System.Windows.Forms.TextBox
        Me.p_l = New System.Windows.Forms.Panel
        Me.Tab_sets = New System.Windows.Forms.TabControl
        Me.Tab_set = New System.Windows.Forms.TabPage
        Me.lst_clients = New System.Windows.Forms.ListBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.btn_run = New System.Windows.Forms.Button
        Me.chk_autorun = New System.Windows.Forms.CheckBox
        Me.p_l_t2 = New System.Windows.Forms.Panel
        Me.net_iplocal = New System.Windows.Forms.CheckBox
        Me.net_ip = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.net_rx2tx = New System.Windows.Forms.CheckBox
        Me.net_view = New System.Windows.Forms.Panel
        Me.net_viewHEX = New System.Windows.Forms.RadioButton
        Me.net_viewAscii = New System.Windows.Forms.RadioButton
        Me.Label9 = New System.Windows.Forms.Label
        Me.net_type = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.chk_net = New System.Windows.Forms.CheckBox
        Me.net_port = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.p_l_t1 = New System.Windows.Forms.Panel
        Me.seri_ReadSleep = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.seri_view = New System.Windows.Forms.Panel
        Me.seri_viewHEX = New System.Windows.Forms.RadioButton
        Me.seri_viewAscii = New System.Windows.Forms.RadioButton
        Me.seri_databits = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.seri_stopbits = New System.Windows.Forms.ComboBox
        Me.seri_parity = New System.Windows.Forms.ComboBox
        Me.seri_baudrate = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.seri_port = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.chk_serial = New System.Windows.Forms.CheckBox
        Me.Tab_Send = New System.Windows.Forms.TabPage
        Me.p_tcp_send = New System.Windows.Forms.Panel
        Me.txt_netsend = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.btn_netSend = New System.Windows.Forms.Button
        Me.chk_netSendTime = New System.Windows.Forms.CheckBox
        Me.txt_netSendTime = New System.Windows.Forms.TextBox
        Me.p_com_send = New System.Windows.Forms.Panel
        Me.txt_comsend = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btn_comSend = New System.Windows.Forms.Button
        Me.chk_comSendTime = New System.Windows.Forms.CheckBox
        Me.txt_comSendTime = New System.Windows.Forms.TextBox
        Me.Tab_log = New System.Windows.Forms.TabPage
        Me.txt_log = New System.Windows.Forms.TextBox
        Me.chk_log = New System.Windows.Forms.CheckBox
        Me.p_f = New System.Windows.Forms.Panel
        Me.p_f_f = New System.Windows.Forms.Panel
        Me.p_tcp_tx = New System.Windows.Forms.Panel
        Me.Splitter4 = New System.Windows.Forms.Splitter
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.TimerCom = New System.Windows.Forms.Timer
        Me.TimerNET = New System.Windows.Forms.Timer
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.TimerNoReg = New System.Windows.Forms.Timer
        Me.p_f_l.SuspendLayout()
        Me.p_com_rx.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.p_com_tx.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.p_tcp_rx.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.p_l.SuspendLayout()
        Me.Tab_sets.SuspendLayout()
        Me.Tab_set.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.p_l_t2.SuspendLayout()
        Me.net_view.SuspendLayout()
        Me.p_l_t1.SuspendLayout()
        Me.seri_view.SuspendLayout()
        Me.Tab_Send.SuspendLayout()
        Me.p_tcp_send.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.p_com_send.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Tab_log.SuspendLayout()
        Me.p_f.SuspendLayout()
        Me.p_f_f.SuspendLayout()
        Me.p_tcp_tx.SuspendLayout()
        Me.SuspendLayout()
        '
        'MI_o_v
        '
        Me.MI_o_v.MenuItems.Add(Me.MI_o_v_tcprx)
        Me.MI_o_v.MenuItems.Add(Me.MI_o_v_tcptx)
        Me.MI_o_v.MenuItems.Add(Me.MenuItem10)
        Me.MI_o_v.MenuItems.Add(Me.MI_o_v_comrx)
        Me.MI_o_v.MenuItems.Add(Me.MI_o_v_comtx)
        Me.MI_o_v.MenuItems.Add(Me.MenuItem13)
        Me.MI_o_v.MenuItems.Add(Me.MI_o_v_log)
        Me.MI_o_v.Text = "视图(&V)"
        '
        'MI_o_v_tcprx
        '
        Me.MI_o_v_tcprx.Text = "TCP收到的数据框"
        '
        'MI_o_v_tcptx
        '
        Me.MI_o_v_tcptx.Text = "TCP发出的数据框"
        '
        'MenuItem10
        '
        Me.MenuItem10.Text = "-"
        '
        'MI_o_v_comrx
        '
        Me.MI_o_v_comrx.Text = "串口收到的数据框"
        '
        'MI_o_v_comtx
        '
        Me.MI_o_v_comtx.Text = "串口发出的数据框"
        '
        'MenuItem13
        '
        Me.MenuItem13.Text = "-"
        '
        'MI_o_v_log
        '
        Me.MI_o_v_log.Text = "日志"
        '
        'MenuSettings
        '
        Me.MenuSettings.MenuItems.Add(Me.MI_o_s_serial)
        Me.MenuSettings.MenuItems.Add(Me.MI_o_s_net)
        Me.MenuSettings.Text = "捕获(&C)"
        '
        'MI_o_s_serial
        '
        Me.MI_o_s_serial.Text = "串口报文捕获(&S)"
        '
        'MI_o_s_net
        '
        Me.MI_o_s_net.Text = "TCP报文捕获(&T)"
        '
        'MenuOptionsTools
        '
        Me.MenuOptionsTools.MenuItems.Add(Me.MI_o_z_netrx)
        Me.MenuOptionsTools.MenuItems.Add(Me.MenuToolsNetTx)
        Me.MenuOptionsTools.MenuItems.Add(Me.MI_o_z_net)
        Me.MenuOptionsTools.MenuItems.Add(Me.MenuItem5)
        Me.MenuOptionsTools.MenuItems.Add(Me.MI_o_z_comrx)
        Me.MenuOptionsTools.MenuItems.Add(Me.MI_o_z_comtx)
        Me.MenuOptionsTools.MenuItems.Add(Me.MenuToolsCom)
        Me.MenuOptionsTools.MenuItems.Add(Me.MenuItem6)
        Me.MenuOptionsTools.MenuItems.Add(Me.MI_o_z_netcom)
        Me.MenuOptionsTools.Text = "诊断(&Z)"
        '
        'MI_o_z_netrx
        '
        Me.MI_o_z_netrx.Text = "TCP收到的数据框"
        '
        'MenuToolsNetTx
        '
        Me.MenuToolsNetTx.Text = "TCP发出的数据框"
        '
        'MI_o_z_net
        '
        Me.MI_o_z_net.Text = "TCP诊断信息"
        '
        'MenuItem5
        '
        Me.MenuItem5.Text = "-"
        '
        'MI_o_z_comrx
        '
        Me.MI_o_z_comrx.Text = "串口收到的数据框"
        '
        'MI_o_z_comtx
        '
        Me.MI_o_z_comtx.Text = "串口发出的数据框"
        '
        'MenuToolsCom
        '
        Me.MenuToolsCom.Text = "串口诊断信息"
        '
        'MenuItem6
        '
        Me.MenuItem6.Text = "-"
        '
        'MI_o_z_netcom
        '
        Me.MI_o_z_netcom.Text = "全部"
        '
        'MenuItem18
        '
        Me.MenuItem18.Text = "-"
        '
        'MI_o_start
        '
        Me.MI_o_start.Text = "运行"
        '
        'mainMenu1
        '
        Me.mainMenu1.MenuItems.Add(Me.MI_file)
        Me.mainMenu1.MenuItems.Add(Me.MI_option)
        Me.mainMenu1.MenuItems.Add(Me.MI_help)
        Me.mainMenu1.MenuItems.Add(Me.MI_o_ShowMe)
        '
        'MI_file
        '
        Me.MI_file.MenuItems.Add(Me.MI_f_save)
        Me.MI_file.MenuItems.Add(Me.MI_f_load)
        Me.MI_file.MenuItems.Add(Me.MenuItem4)
        Me.MI_file.MenuItems.Add(Me.MI_f_Admin)
        Me.MI_file.MenuItems.Add(Me.MenuItem2)
        Me.MI_file.MenuItems.Add(Me.MI_f_exit)
        Me.MI_file.Text = "文件(&F)"
        '
        'MI_f_save
        '
        Me.MI_f_save.Text = "保存配置"
        '
        'MI_f_load
        '
        Me.MI_f_load.Text = "另存配置"
        '
        'MenuItem4
        '
        Me.MenuItem4.Text = "-"
        '
        'MI_f_Admin
        '
        Me.MI_f_Admin.Text = "管理员工具"
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "-"
        '
        'MI_f_exit
        '
        Me.MI_f_exit.Text = "退出"
        '
        'MI_option
        '
        Me.MI_option.MenuItems.Add(Me.MI_o_v)
        Me.MI_option.MenuItems.Add(Me.MenuSettings)
        Me.MI_option.MenuItems.Add(Me.MenuOptionsTools)
        Me.MI_option.MenuItems.Add(Me.MenuItem18)
        Me.MI_option.MenuItems.Add(Me.MI_o_start)
        Me.MI_option.Text = "选项(&O)"
        '
        'MI_help
        '
        Me.MI_help.MenuItems.Add(Me.MI_h_active)
        Me.MI_help.MenuItems.Add(Me.MenuItem24)
        Me.MI_help.MenuItems.Add(Me.MI_h_about)
        Me.MI_help.Text = "帮助(&H)"
        '
        'MI_h_active
        '
        Me.MI_h_active.Text = "软件激活"
        '
        'MenuItem24
        '
        Me.MenuItem24.Text = "-"
        '
        'MI_h_about
        '
        Me.MI_h_about.Text = "关于(&A)"
        '
        'MI_o_ShowMe
        '
        Me.MI_o_ShowMe.Text = "顶置"
        '
        'MI_h_use
        '
        Me.MI_h_use.Text = "使用说明"
        '
        'MenuItem22
        '
        Me.MenuItem22.Text = "-"
        '
        'txt_netrx
        '
        Me.txt_netrx.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_netrx.Location = New System.Drawing.Point(0, 23)
        Me.txt_netrx.Multiline = True
        Me.txt_netrx.Name = "txt_netrx"
        Me.txt_netrx.ReadOnly = True
        Me.txt_netrx.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_netrx.Size = New System.Drawing.Size(190, 165)
        Me.txt_netrx.TabIndex = 2
        '
        'chk_netrx
        '
        Me.chk_netrx.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chk_netrx.Location = New System.Drawing.Point(0, 0)
        Me.chk_netrx.Name = "chk_netrx"
        Me.chk_netrx.Size = New System.Drawing.Size(78, 23)
        Me.chk_netrx.TabIndex = 37
        Me.chk_netrx.Text = "TCP收到"
        '
        'txt_comtx
        '
        Me.txt_comtx.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_comtx.Location = New System.Drawing.Point(0, 23)
        Me.txt_comtx.Multiline = True
        Me.txt_comtx.Name = "txt_comtx"
        Me.txt_comtx.ReadOnly = True
        Me.txt_comtx.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_comtx.Size = New System.Drawing.Size(214, 165)
        Me.txt_comtx.TabIndex = 1
        '
        'txt_netrxLen
        '
        Me.txt_netrxLen.Dock = System.Windows.Forms.DockStyle.Right
        Me.txt_netrxLen.Location = New System.Drawing.Point(127, 0)
        Me.txt_netrxLen.Name = "txt_netrxLen"
        Me.txt_netrxLen.ReadOnly = True
        Me.txt_netrxLen.Size = New System.Drawing.Size(63, 23)
        Me.txt_netrxLen.TabIndex = 30
        '
        'p_f_l
        '
        Me.p_f_l.Controls.Add(Me.p_com_rx)
        Me.p_f_l.Controls.Add(Me.Splitter3)
        Me.p_f_l.Controls.Add(Me.p_com_tx)
        Me.p_f_l.Dock = System.Windows.Forms.DockStyle.Left
        Me.p_f_l.Location = New System.Drawing.Point(0, 0)
        Me.p_f_l.Name = "p_f_l"
        Me.p_f_l.Size = New System.Drawing.Size(214, 450)
        '
        'p_com_rx
        '
        Me.p_com_rx.Controls.Add(Me.txt_comrx)
        Me.p_com_rx.Controls.Add(Me.Panel13)
        Me.p_com_rx.Dock = System.Windows.Forms.DockStyle.Fill
        Me.p_com_rx.Location = New System.Drawing.Point(0, 193)
        Me.p_com_rx.Name = "p_com_rx"
        Me.p_com_rx.Size = New System.Drawing.Size(214, 257)
        '
        'txt_comrx
        '
        Me.txt_comrx.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_comrx.Location = New System.Drawing.Point(0, 23)
        Me.txt_comrx.Multiline = True
        Me.txt_comrx.Name = "txt_comrx"
        Me.txt_comrx.ReadOnly = True
        Me.txt_comrx.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_comrx.Size = New System.Drawing.Size(214, 234)
        Me.txt_comrx.TabIndex = 2
        '
        'Panel13
        '
        Me.Panel13.Controls.Add(Me.chk_comrx)
        Me.Panel13.Controls.Add(Me.txt_comrxCou)
        Me.Panel13.Controls.Add(Me.txt_comrxLen)
        Me.Panel13.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel13.Location = New System.Drawing.Point(0, 0)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(214, 23)
        '
        'chk_comrx
        '
        Me.chk_comrx.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chk_comrx.Location = New System.Drawing.Point(0, 0)
        Me.chk_comrx.Name = "chk_comrx"
        Me.chk_comrx.Size = New System.Drawing.Size(102, 23)
        Me.chk_comrx.TabIndex = 35
        Me.chk_comrx.Text = "串口收到"
        '
        'txt_comrxCou
        '
        Me.txt_comrxCou.Dock = System.Windows.Forms.DockStyle.Right
        Me.txt_comrxCou.Location = New System.Drawing.Point(102, 0)
        Me.txt_comrxCou.Name = "txt_comrxCou"
        Me.txt_comrxCou.ReadOnly = True
        Me.txt_comrxCou.Size = New System.Drawing.Size(49, 23)
        Me.txt_comrxCou.TabIndex = 36
        Me.txt_comrxCou.Text = "0"
        '
        'txt_comrxLen
        '
        Me.txt_comrxLen.Dock = System.Windows.Forms.DockStyle.Right
        Me.txt_comrxLen.Location = New System.Drawing.Point(151, 0)
        Me.txt_comrxLen.Name = "txt_comrxLen"
        Me.txt_comrxLen.ReadOnly = True
        Me.txt_comrxLen.Size = New System.Drawing.Size(63, 23)
        Me.txt_comrxLen.TabIndex = 30
        Me.txt_comrxLen.Text = "0"
        '
        'Splitter3
        '
        Me.Splitter3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter3.Location = New System.Drawing.Point(0, 188)
        Me.Splitter3.MinExtra = 0
        Me.Splitter3.MinSize = 0
        Me.Splitter3.Name = "Splitter3"
        Me.Splitter3.Size = New System.Drawing.Size(214, 5)
        '
        'p_com_tx
        '
        Me.p_com_tx.Controls.Add(Me.txt_comtx)
        Me.p_com_tx.Controls.Add(Me.Panel10)
        Me.p_com_tx.Dock = System.Windows.Forms.DockStyle.Top
        Me.p_com_tx.Location = New System.Drawing.Point(0, 0)
        Me.p_com_tx.Name = "p_com_tx"
        Me.p_com_tx.Size = New System.Drawing.Size(214, 188)
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.chk_comtx)
        Me.Panel10.Controls.Add(Me.txt_comtxCou)
        Me.Panel10.Controls.Add(Me.txt_comtxLen)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel10.Location = New System.Drawing.Point(0, 0)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(214, 23)
        '
        'chk_comtx
        '
        Me.chk_comtx.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chk_comtx.Location = New System.Drawing.Point(0, 0)
        Me.chk_comtx.Name = "chk_comtx"
        Me.chk_comtx.Size = New System.Drawing.Size(102, 23)
        Me.chk_comtx.TabIndex = 38
        Me.chk_comtx.Text = "串口已发"
        '
        'txt_comtxCou
        '
        Me.txt_comtxCou.Dock = System.Windows.Forms.DockStyle.Right
        Me.txt_comtxCou.Location = New System.Drawing.Point(102, 0)
        Me.txt_comtxCou.Name = "txt_comtxCou"
        Me.txt_comtxCou.ReadOnly = True
        Me.txt_comtxCou.Size = New System.Drawing.Size(49, 23)
        Me.txt_comtxCou.TabIndex = 39
        Me.txt_comtxCou.Text = "0"
        '
        'txt_comtxLen
        '
        Me.txt_comtxLen.Dock = System.Windows.Forms.DockStyle.Right
        Me.txt_comtxLen.Location = New System.Drawing.Point(151, 0)
        Me.txt_comtxLen.Name = "txt_comtxLen"
        Me.txt_comtxLen.ReadOnly = True
        Me.txt_comtxLen.Size = New System.Drawing.Size(63, 23)
        Me.txt_comtxLen.TabIndex = 30
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.chk_netrx)
        Me.Panel11.Controls.Add(Me.txt_netrxCou)
        Me.Panel11.Controls.Add(Me.txt_netrxLen)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel11.Location = New System.Drawing.Point(0, 0)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(190, 23)
        '
        'txt_netrxCou
        '
        Me.txt_netrxCou.Dock = System.Windows.Forms.DockStyle.Right
        Me.txt_netrxCou.Location = New System.Drawing.Point(78, 0)
        Me.txt_netrxCou.Name = "txt_netrxCou"
        Me.txt_netrxCou.ReadOnly = True
        Me.txt_netrxCou.Size = New System.Drawing.Size(49, 23)
        Me.txt_netrxCou.TabIndex = 38
        Me.txt_netrxCou.Text = "0"
        '
        'txt_nettx
        '
        Me.txt_nettx.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_nettx.Location = New System.Drawing.Point(0, 23)
        Me.txt_nettx.Multiline = True
        Me.txt_nettx.Name = "txt_nettx"
        Me.txt_nettx.ReadOnly = True
        Me.txt_nettx.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_nettx.Size = New System.Drawing.Size(190, 234)
        Me.txt_nettx.TabIndex = 2
        '
        'txt_nettxLen
        '
        Me.txt_nettxLen.Dock = System.Windows.Forms.DockStyle.Right
        Me.txt_nettxLen.Location = New System.Drawing.Point(127, 0)
        Me.txt_nettxLen.Name = "txt_nettxLen"
        Me.txt_nettxLen.ReadOnly = True
        Me.txt_nettxLen.Size = New System.Drawing.Size(63, 23)
        Me.txt_nettxLen.TabIndex = 30
        '
        'p_tcp_rx
        '
        Me.p_tcp_rx.Controls.Add(Me.txt_netrx)
        Me.p_tcp_rx.Controls.Add(Me.Panel11)
        Me.p_tcp_rx.Dock = System.Windows.Forms.DockStyle.Top
        Me.p_tcp_rx.Location = New System.Drawing.Point(0, 0)
        Me.p_tcp_rx.Name = "p_tcp_rx"
        Me.p_tcp_rx.Size = New System.Drawing.Size(190, 188)
        '
        'chk_nettx
        '
        Me.chk_nettx.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chk_nettx.Location = New System.Drawing.Point(0, 0)
        Me.chk_nettx.Name = "chk_nettx"
        Me.chk_nettx.Size = New System.Drawing.Size(78, 23)
        Me.chk_nettx.TabIndex = 36
        Me.chk_nettx.Text = "TCP已发"
        '
        'Panel12
        '
        Me.Panel12.Controls.Add(Me.chk_nettx)
        Me.Panel12.Controls.Add(Me.txt_nettxCou)
        Me.Panel12.Controls.Add(Me.txt_nettxLen)
        Me.Panel12.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel12.Location = New System.Drawing.Point(0, 0)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(190, 23)
        '
        'txt_nettxCou
        '
        Me.txt_nettxCou.Dock = System.Windows.Forms.DockStyle.Right
        Me.txt_nettxCou.Location = New System.Drawing.Point(78, 0)
        Me.txt_nettxCou.Name = "txt_nettxCou"
        Me.txt_nettxCou.ReadOnly = True
        Me.txt_nettxCou.Size = New System.Drawing.Size(49, 23)
        Me.txt_nettxCou.TabIndex = 37
        Me.txt_nettxCou.Text = "0"
        '
        'p_l
        '
        Me.p_l.AutoScroll = True
        Me.p_l.Controls.Add(Me.Tab_sets)
        Me.p_l.Dock = System.Windows.Forms.DockStyle.Left
        Me.p_l.Location = New System.Drawing.Point(0, 0)
        Me.p_l.Name = "p_l"
        Me.p_l.Size = New System.Drawing.Size(224, 450)
        '
        'Tab_sets
        '
        Me.Tab_sets.Controls.Add(Me.Tab_set)
        Me.Tab_sets.Controls.Add(Me.Tab_Send)
        Me.Tab_sets.Controls.Add(Me.Tab_log)
        Me.Tab_sets.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tab_sets.Location = New System.Drawing.Point(0, 0)
        Me.Tab_sets.Name = "Tab_sets"
        Me.Tab_sets.SelectedIndex = 0
        Me.Tab_sets.Size = New System.Drawing.Size(224, 450)
        Me.Tab_sets.TabIndex = 3
        '
        'Tab_set
        '
        Me.Tab_set.AutoScroll = True
        Me.Tab_set.Controls.Add(Me.lst_clients)
        Me.Tab_set.Controls.Add(Me.Panel3)
        Me.Tab_set.Controls.Add(Me.p_l_t2)
        Me.Tab_set.Controls.Add(Me.p_l_t1)
        Me.Tab_set.Location = New System.Drawing.Point(4, 25)
        Me.Tab_set.Name = "Tab_set"
        Me.Tab_set.Size = New System.Drawing.Size(216, 421)
        Me.Tab_set.Text = "设置"
        '
        'lst_clients
        '
        Me.lst_clients.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lst_clients.Location = New System.Drawing.Point(0, 322)
        Me.lst_clients.Name = "lst_clients"
        Me.lst_clients.Size = New System.Drawing.Size(216, 50)
        Me.lst_clients.TabIndex = 8
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.btn_run)
        Me.Panel3.Controls.Add(Me.chk_autorun)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 373)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(216, 48)
        '
        'btn_run
        '
        Me.btn_run.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_run.ForeColor = System.Drawing.Color.Black
        Me.btn_run.Location = New System.Drawing.Point(66, 0)
        Me.btn_run.Name = "btn_run"
        Me.btn_run.Size = New System.Drawing.Size(150, 48)
        Me.btn_run.TabIndex = 12
        Me.btn_run.Text = "运 行"
        '
        'chk_autorun
        '
        Me.chk_autorun.Dock = System.Windows.Forms.DockStyle.Left
        Me.chk_autorun.Location = New System.Drawing.Point(0, 0)
        Me.chk_autorun.Name = "chk_autorun"
        Me.chk_autorun.Size = New System.Drawing.Size(66, 48)
        Me.chk_autorun.TabIndex = 53
        Me.chk_autorun.Text = "自动运行"
        '
        'p_l_t2
        '
        Me.p_l_t2.Controls.Add(Me.net_iplocal)
        Me.p_l_t2.Controls.Add(Me.net_ip)
        Me.p_l_t2.Controls.Add(Me.Label13)
        Me.p_l_t2.Controls.Add(Me.net_rx2tx)
        Me.p_l_t2.Controls.Add(Me.net_view)
        Me.p_l_t2.Controls.Add(Me.Label9)
        Me.p_l_t2.Controls.Add(Me.net_type)
        Me.p_l_t2.Controls.Add(Me.Label7)
        Me.p_l_t2.Controls.Add(Me.chk_net)
        Me.p_l_t2.Controls.Add(Me.net_port)
        Me.p_l_t2.Controls.Add(Me.Label8)
        Me.p_l_t2.Dock = System.Windows.Forms.DockStyle.Top
        Me.p_l_t2.Location = New System.Drawing.Point(0, 181)
        Me.p_l_t2.Name = "p_l_t2"
        Me.p_l_t2.Size = New System.Drawing.Size(216, 141)
        '
        'net_iplocal
        '
        Me.net_iplocal.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.net_iplocal.Location = New System.Drawing.Point(0, 53)
        Me.net_iplocal.Name = "net_iplocal"
        Me.net_iplocal.Size = New System.Drawing.Size(51, 17)
        Me.net_iplocal.TabIndex = 58
        Me.net_iplocal.Text = "本地"
        '
        'net_ip
        '
        Me.net_ip.Location = New System.Drawing.Point(88, 50)
        Me.net_ip.Name = "net_ip"
        Me.net_ip.Size = New System.Drawing.Size(119, 23)
        Me.net_ip.TabIndex = 34
        Me.net_ip.Text = "127.0.0.1"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(33, 53)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(65, 16)
        Me.Label13.Text = "IP地址:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'net_rx2tx
        '
        Me.net_rx2tx.Location = New System.Drawing.Point(0, 103)
        Me.net_rx2tx.Name = "net_rx2tx"
        Me.net_rx2tx.Size = New System.Drawing.Size(117, 17)
        Me.net_rx2tx.TabIndex = 52
        Me.net_rx2tx.Text = "串接负载均衡"
        '
        'net_view
        '
        Me.net_view.Controls.Add(Me.net_viewHEX)
        Me.net_view.Controls.Add(Me.net_viewAscii)
        Me.net_view.Location = New System.Drawing.Point(99, 1)
        Me.net_view.Name = "net_view"
        Me.net_view.Size = New System.Drawing.Size(117, 19)
        '
        'net_viewHEX
        '
        Me.net_viewHEX.Location = New System.Drawing.Point(68, 0)
        Me.net_viewHEX.Name = "net_viewHEX"
        Me.net_viewHEX.Size = New System.Drawing.Size(45, 15)
        Me.net_viewHEX.TabIndex = 1
        Me.net_viewHEX.TabStop = False
        Me.net_viewHEX.Text = "HEX"
        '
        'net_viewAscii
        '
        Me.net_viewAscii.Checked = True
        Me.net_viewAscii.Location = New System.Drawing.Point(5, 0)
        Me.net_viewAscii.Name = "net_viewAscii"
        Me.net_viewAscii.Size = New System.Drawing.Size(55, 15)
        Me.net_viewAscii.TabIndex = 0
        Me.net_viewAscii.Text = "疑问"
        '
        'Label9
        '
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label9.Location = New System.Drawing.Point(0, 125)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(216, 16)
        Me.Label9.Text = "TCP当前在线客户端:"
        '
        'net_type
        '
        Me.net_type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.net_type.Items.Add("TCP服务器")
        Me.net_type.Items.Add("TCP客户端")
        Me.net_type.Items.Add("Socket服务器")
        Me.net_type.Items.Add("Socket客户端")
        Me.net_type.Items.Add("UDP服务器")
        Me.net_type.Items.Add("UDP客户端")
        Me.net_type.Items.Add("组播")
        Me.net_type.Location = New System.Drawing.Point(88, 23)
        Me.net_type.Name = "net_type"
        Me.net_type.Size = New System.Drawing.Size(119, 23)
        Me.net_type.TabIndex = 46
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(11, 27)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(87, 16)
        Me.Label7.Text = "数据格式:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chk_net
        '
        Me.chk_net.Dock = System.Windows.Forms.DockStyle.Top
        Me.chk_net.Location = New System.Drawing.Point(0, 0)
        Me.chk_net.Name = "chk_net"
        Me.chk_net.Size = New System.Drawing.Size(216, 17)
        Me.chk_net.TabIndex = 44
        Me.chk_net.Text = "网络设置及状态"
        '
        'net_port
        '
        Me.net_port.Location = New System.Drawing.Point(88, 76)
        Me.net_port.Name = "net_port"
        Me.net_port.Size = New System.Drawing.Size(119, 23)
        Me.net_port.TabIndex = 33
        Me.net_port.Text = "5000"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(48, 79)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(50, 16)
        Me.Label8.Text = "端口:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'p_l_t1
        '
        Me.p_l_t1.Controls.Add(Me.seri_ReadSleep)
        Me.p_l_t1.Controls.Add(Me.Label1)
        Me.p_l_t1.Controls.Add(Me.seri_view)
        Me.p_l_t1.Controls.Add(Me.seri_databits)
        Me.p_l_t1.Controls.Add(Me.Label6)
        Me.p_l_t1.Controls.Add(Me.seri_stopbits)
        Me.p_l_t1.Controls.Add(Me.seri_parity)
        Me.p_l_t1.Controls.Add(Me.seri_baudrate)
        Me.p_l_t1.Controls.Add(Me.Label4)
        Me.p_l_t1.Controls.Add(Me.Label3)
        Me.p_l_t1.Controls.Add(Me.seri_port)
        Me.p_l_t1.Controls.Add(Me.Label2)
        Me.p_l_t1.Controls.Add(Me.Label5)
        Me.p_l_t1.Controls.Add(Me.chk_serial)
        Me.p_l_t1.Dock = System.Windows.Forms.DockStyle.Top
        Me.p_l_t1.Location = New System.Drawing.Point(0, 0)
        Me.p_l_t1.Name = "p_l_t1"
        Me.p_l_t1.Size = New System.Drawing.Size(216, 181)
        '
        'seri_ReadSleep
        '
        Me.seri_ReadSleep.Location = New System.Drawing.Point(88, 153)
        Me.seri_ReadSleep.Name = "seri_ReadSleep"
        Me.seri_ReadSleep.Size = New System.Drawing.Size(119, 23)
        Me.seri_ReadSleep.TabIndex = 45
        Me.seri_ReadSleep.Text = "10"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(48, 156)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 16)
        Me.Label1.Text = "延时:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'seri_view
        '
        Me.seri_view.Controls.Add(Me.seri_viewHEX)
        Me.seri_view.Controls.Add(Me.seri_viewAscii)
        Me.seri_view.Location = New System.Drawing.Point(99, 0)
        Me.seri_view.Name = "seri_view"
        Me.seri_view.Size = New System.Drawing.Size(117, 19)
        '
        'seri_viewHEX
        '
        Me.seri_viewHEX.Location = New System.Drawing.Point(68, 0)
        Me.seri_viewHEX.Name = "seri_viewHEX"
        Me.seri_viewHEX.Size = New System.Drawing.Size(45, 15)
        Me.seri_viewHEX.TabIndex = 1
        Me.seri_viewHEX.TabStop = False
        Me.seri_viewHEX.Text = "HEX"
        '
        'seri_viewAscii
        '
        Me.seri_viewAscii.Checked = True
        Me.seri_viewAscii.Location = New System.Drawing.Point(5, 0)
        Me.seri_viewAscii.Name = "seri_viewAscii"
        Me.seri_viewAscii.Size = New System.Drawing.Size(55, 15)
        Me.seri_viewAscii.TabIndex = 0
        Me.seri_viewAscii.Text = "疑问"
        '
        'seri_databits
        '
        Me.seri_databits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.seri_databits.Items.Add("8")
        Me.seri_databits.Items.Add("7")
        Me.seri_databits.Items.Add("6")
        Me.seri_databits.Items.Add("5")
        Me.seri_databits.Location = New System.Drawing.Point(88, 75)
        Me.seri_databits.Name = "seri_databits"
        Me.seri_databits.Size = New System.Drawing.Size(119, 23)
        Me.seri_databits.TabIndex = 10
        Me.seri_databits.Text = "8"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(11, 79)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(87, 16)
        Me.Label6.Text = "数据位:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'seri_stopbits
        '
        Me.seri_stopbits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.seri_stopbits.Items.Add("1")
        Me.seri_stopbits.Items.Add("1.5")
        Me.seri_stopbits.Items.Add("2")
        Me.seri_stopbits.Items.Add("0")
        Me.seri_stopbits.Location = New System.Drawing.Point(88, 127)
        Me.seri_stopbits.Name = "seri_stopbits"
        Me.seri_stopbits.Size = New System.Drawing.Size(119, 23)
        Me.seri_stopbits.TabIndex = 0
        Me.seri_stopbits.Text = "1"
        '
        'seri_parity
        '
        Me.seri_parity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.seri_parity.Items.Add("None")
        Me.seri_parity.Items.Add("Odd")
        Me.seri_parity.Items.Add("Even")
        Me.seri_parity.Items.Add("Mark")
        Me.seri_parity.Items.Add("Space")
        Me.seri_parity.Location = New System.Drawing.Point(88, 101)
        Me.seri_parity.Name = "seri_parity"
        Me.seri_parity.Size = New System.Drawing.Size(119, 23)
        Me.seri_parity.TabIndex = 0
        Me.seri_parity.Text = "None"
        '
        'seri_baudrate
        '
        Me.seri_baudrate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.seri_baudrate.Items.Add("9600")
        Me.seri_baudrate.Items.Add("19200")
        Me.seri_baudrate.Items.Add("38400")
        Me.seri_baudrate.Items.Add("57600")
        Me.seri_baudrate.Items.Add("115200")
        Me.seri_baudrate.Location = New System.Drawing.Point(88, 49)
        Me.seri_baudrate.Name = "seri_baudrate"
        Me.seri_baudrate.Size = New System.Drawing.Size(119, 23)
        Me.seri_baudrate.TabIndex = 0
        Me.seri_baudrate.Text = "115200"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(11, 105)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(87, 16)
        Me.Label4.Text = "校验:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(11, 53)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(87, 16)
        Me.Label3.Text = "波特率:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'seri_port
        '
        Me.seri_port.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.seri_port.Items.Add("COM1")
        Me.seri_port.Items.Add("COM2")
        Me.seri_port.Items.Add("COM3")
        Me.seri_port.Items.Add("COM4")
        Me.seri_port.Items.Add("COM5")
        Me.seri_port.Items.Add("COM6")
        Me.seri_port.Items.Add("COM7")
        Me.seri_port.Items.Add("COM8")
        Me.seri_port.Items.Add("COM9")
        Me.seri_port.Items.Add("COM10")
        Me.seri_port.Items.Add("COM11")
        Me.seri_port.Location = New System.Drawing.Point(88, 23)
        Me.seri_port.Name = "seri_port"
        Me.seri_port.Size = New System.Drawing.Size(119, 23)
        Me.seri_port.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(11, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(87, 16)
        Me.Label2.Text = "端口:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(11, 131)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(87, 16)
        Me.Label5.Text = "停止位:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chk_serial
        '
        Me.chk_serial.Dock = System.Windows.Forms.DockStyle.Top
        Me.chk_serial.Location = New System.Drawing.Point(0, 0)
        Me.chk_serial.Name = "chk_serial"
        Me.chk_serial.Size = New System.Drawing.Size(216, 17)
        Me.chk_serial.TabIndex = 43
        Me.chk_serial.Text = "串口设置及状态"
        '
        'Tab_Send
        '
        Me.Tab_Send.Controls.Add(Me.p_tcp_send)
        Me.Tab_Send.Controls.Add(Me.p_com_send)
        Me.Tab_Send.Location = New System.Drawing.Point(4, 25)
        Me.Tab_Send.Name = "Tab_Send"
        Me.Tab_Send.Size = New System.Drawing.Size(216, 421)
        Me.Tab_Send.Text = "发送区"
        '
        'p_tcp_send
        '
        Me.p_tcp_send.Controls.Add(Me.txt_netsend)
        Me.p_tcp_send.Controls.Add(Me.Label11)
        Me.p_tcp_send.Controls.Add(Me.Panel2)
        Me.p_tcp_send.Dock = System.Windows.Forms.DockStyle.Fill
        Me.p_tcp_send.Enabled = False
        Me.p_tcp_send.Location = New System.Drawing.Point(0, 0)
        Me.p_tcp_send.Name = "p_tcp_send"
        Me.p_tcp_send.Size = New System.Drawing.Size(216, 207)
        '
        'txt_netsend
        '
        Me.txt_netsend.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_netsend.Location = New System.Drawing.Point(0, 17)
        Me.txt_netsend.Multiline = True
        Me.txt_netsend.Name = "txt_netsend"
        Me.txt_netsend.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_netsend.Size = New System.Drawing.Size(216, 160)
        Me.txt_netsend.TabIndex = 5
        '
        'Label11
        '
        Me.Label11.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label11.Location = New System.Drawing.Point(0, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(216, 17)
        Me.Label11.Text = "TCP:"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btn_netSend)
        Me.Panel2.Controls.Add(Me.chk_netSendTime)
        Me.Panel2.Controls.Add(Me.txt_netSendTime)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 177)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(216, 30)
        '
        'btn_netSend
        '
        Me.btn_netSend.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_netSend.Location = New System.Drawing.Point(140, 0)
        Me.btn_netSend.Name = "btn_netSend"
        Me.btn_netSend.Size = New System.Drawing.Size(76, 30)
        Me.btn_netSend.TabIndex = 51
        Me.btn_netSend.Text = "发 送"
        '
        'chk_netSendTime
        '
        Me.chk_netSendTime.Dock = System.Windows.Forms.DockStyle.Left
        Me.chk_netSendTime.Location = New System.Drawing.Point(79, 0)
        Me.chk_netSendTime.Name = "chk_netSendTime"
        Me.chk_netSendTime.Size = New System.Drawing.Size(61, 30)
        Me.chk_netSendTime.TabIndex = 50
        Me.chk_netSendTime.Text = "定时"
        '
        'txt_netSendTime
        '
        Me.txt_netSendTime.Dock = System.Windows.Forms.DockStyle.Left
        Me.txt_netSendTime.Location = New System.Drawing.Point(0, 0)
        Me.txt_netSendTime.Name = "txt_netSendTime"
        Me.txt_netSendTime.Size = New System.Drawing.Size(79, 23)
        Me.txt_netSendTime.TabIndex = 49
        Me.txt_netSendTime.Text = "500"
        '
        'p_com_send
        '
        Me.p_com_send.Controls.Add(Me.txt_comsend)
        Me.p_com_send.Controls.Add(Me.Label10)
        Me.p_com_send.Controls.Add(Me.Panel1)
        Me.p_com_send.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.p_com_send.Enabled = False
        Me.p_com_send.Location = New System.Drawing.Point(0, 207)
        Me.p_com_send.Name = "p_com_send"
        Me.p_com_send.Size = New System.Drawing.Size(216, 214)
        '
        'txt_comsend
        '
        Me.txt_comsend.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_comsend.Location = New System.Drawing.Point(0, 17)
        Me.txt_comsend.Multiline = True
        Me.txt_comsend.Name = "txt_comsend"
        Me.txt_comsend.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_comsend.Size = New System.Drawing.Size(216, 167)
        Me.txt_comsend.TabIndex = 5
        '
        'Label10
        '
        Me.Label10.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label10.Location = New System.Drawing.Point(0, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(216, 17)
        Me.Label10.Text = "串口:"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btn_comSend)
        Me.Panel1.Controls.Add(Me.chk_comSendTime)
        Me.Panel1.Controls.Add(Me.txt_comSendTime)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 184)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(216, 30)
        '
        'btn_comSend
        '
        Me.btn_comSend.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_comSend.Location = New System.Drawing.Point(140, 0)
        Me.btn_comSend.Name = "btn_comSend"
        Me.btn_comSend.Size = New System.Drawing.Size(76, 30)
        Me.btn_comSend.TabIndex = 51
        Me.btn_comSend.Text = "发 送"
        '
        'chk_comSendTime
        '
        Me.chk_comSendTime.Dock = System.Windows.Forms.DockStyle.Left
        Me.chk_comSendTime.Location = New System.Drawing.Point(79, 0)
        Me.chk_comSendTime.Name = "chk_comSendTime"
        Me.chk_comSendTime.Size = New System.Drawing.Size(61, 30)
        Me.chk_comSendTime.TabIndex = 50
        Me.chk_comSendTime.Text = "定时"
        '
        'txt_comSendTime
        '
        Me.txt_comSendTime.Dock = System.Windows.Forms.DockStyle.Left
        Me.txt_comSendTime.Location = New System.Drawing.Point(0, 0)
        Me.txt_comSendTime.Name = "txt_comSendTime"
        Me.txt_comSendTime.Size = New System.Drawing.Size(79, 23)
        Me.txt_comSendTime.TabIndex = 49
        Me.txt_comSendTime.Text = "500"
        '
        'Tab_log
        '
        Me.Tab_log.Controls.Add(Me.txt_log)
        Me.Tab_log.Controls.Add(Me.chk_log)
        Me.Tab_log.Location = New System.Drawing.Point(4, 25)
        Me.Tab_log.Name = "Tab_log"
        Me.Tab_log.Size = New System.Drawing.Size(216, 421)
        Me.Tab_log.Text = "日志"
        '
        'txt_log
        '
        Me.txt_log.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_log.Location = New System.Drawing.Point(0, 23)
        Me.txt_log.Multiline = True
        Me.txt_log.Name = "txt_log"
        Me.txt_log.ReadOnly = True
        Me.txt_log.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_log.Size = New System.Drawing.Size(216, 398)
        Me.txt_log.TabIndex = 2
        '
        'chk_log
        '
        Me.chk_log.Dock = System.Windows.Forms.DockStyle.Top
        Me.chk_log.Location = New System.Drawing.Point(0, 0)
        Me.chk_log.Name = "chk_log"
        Me.chk_log.Size = New System.Drawing.Size(216, 23)
        Me.chk_log.TabIndex = 39
        Me.chk_log.Text = "日志"
        '
        'p_f
        '
        Me.p_f.Controls.Add(Me.p_f_f)
        Me.p_f.Controls.Add(Me.Splitter2)
        Me.p_f.Controls.Add(Me.p_f_l)
        Me.p_f.Dock = System.Windows.Forms.DockStyle.Fill
        Me.p_f.Location = New System.Drawing.Point(229, 0)
        Me.p_f.Name = "p_f"
        Me.p_f.Size = New System.Drawing.Size(409, 450)
        '
        'p_f_f
        '
        Me.p_f_f.Controls.Add(Me.p_tcp_tx)
        Me.p_f_f.Controls.Add(Me.Splitter4)
        Me.p_f_f.Controls.Add(Me.p_tcp_rx)
        Me.p_f_f.Dock = System.Windows.Forms.DockStyle.Fill
        Me.p_f_f.Location = New System.Drawing.Point(219, 0)
        Me.p_f_f.Name = "p_f_f"
        Me.p_f_f.Size = New System.Drawing.Size(190, 450)
        '
        'p_tcp_tx
        '
        Me.p_tcp_tx.Controls.Add(Me.txt_nettx)
        Me.p_tcp_tx.Controls.Add(Me.Panel12)
        Me.p_tcp_tx.Dock = System.Windows.Forms.DockStyle.Fill
        Me.p_tcp_tx.Location = New System.Drawing.Point(0, 193)
        Me.p_tcp_tx.Name = "p_tcp_tx"
        Me.p_tcp_tx.Size = New System.Drawing.Size(190, 257)
        '
        'Splitter4
        '
        Me.Splitter4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter4.Location = New System.Drawing.Point(0, 188)
        Me.Splitter4.MinExtra = 0
        Me.Splitter4.MinSize = 0
        Me.Splitter4.Name = "Splitter4"
        Me.Splitter4.Size = New System.Drawing.Size(190, 5)
        '
        'Splitter2
        '
        Me.Splitter2.Location = New System.Drawing.Point(214, 0)
        Me.Splitter2.MinExtra = 0
        Me.Splitter2.MinSize = 0
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(5, 450)
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'TimerCom
        '
        Me.TimerCom.Interval = 1000
        '
        'TimerNET
        '
        Me.TimerNET.Interval = 1000
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(224, 0)
        Me.Splitter1.MinExtra = 0
        Me.Splitter1.MinSize = 0
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(5, 450)
        '
        'TimerNoReg
        '
        Me.TimerNoReg.Interval = 1000
        '
        'Frm_COMMCenter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(638, 450)
        Me.Controls.Add(Me.p_f)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.p_l)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.mainMenu1
        Me.Name = "Frm_COMMCenter"
        Me.Text = "SerialBridgeNET  V1.0.0.0"
        Me.TopMost = True
        Me.p_f_l.ResumeLayout(False)
        Me.p_com_rx.ResumeLayout(False)
        Me.Panel13.ResumeLayout(False)
        Me.p_com_tx.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.p_tcp_rx.ResumeLayout(False)
        Me.Panel12.ResumeLayout(False)
        Me.p_l.ResumeLayout(False)
        Me.Tab_sets.ResumeLayout(False)
        Me.Tab_set.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.p_l_t2.ResumeLayout(False)
        Me.net_view.ResumeLayout(False)
        Me.p_l_t1.ResumeLayout(False)
        Me.seri_view.ResumeLayout(False)
        Me.Tab_Send.ResumeLayout(False)
        Me.p_tcp_send.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.p_com_send.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Tab_log.ResumeLayout(False)
        Me.p_f.ResumeLayout(False)
        Me.p_f_f.ResumeLayout(False)
        Me.p_tcp_tx.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
