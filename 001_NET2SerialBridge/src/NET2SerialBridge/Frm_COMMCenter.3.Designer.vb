Namespace NET2SerialBridge
Partial Class Frm_COMMCenter
    Inherits System.Windows.Forms.Form

    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MI_o_v_comrx As System.Windows.Forms.MenuItem
    Friend WithEvents MI_o_v_comtx As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents MI_o_v_log As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSettings As System.Windows.Forms.MenuItem
    Friend WithEvents MI_o_s_serial As System.Windows.Forms.MenuItem
    Friend WithEvents MI_o_s_net As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents MI_o_start As System.Windows.Forms.MenuItem
    Friend WithEvents MI_help As System.Windows.Forms.MenuItem
    Friend WithEvents MI_h_use As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem22 As System.Windows.Forms.MenuItem
    Friend WithEvents MI_h_active As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem24 As System.Windows.Forms.MenuItem
    Friend WithEvents MI_h_about As System.Windows.Forms.MenuItem
    Friend WithEvents seri_view As System.Windows.Forms.Panel
    Friend WithEvents seri_viewAscii As System.Windows.Forms.RadioButton
    Friend WithEvents seri_viewHEX As System.Windows.Forms.RadioButton
    Friend WithEvents net_view As System.Windows.Forms.Panel
    Friend WithEvents net_viewHEX As System.Windows.Forms.RadioButton
    Friend WithEvents net_viewAscii As System.Windows.Forms.RadioButton
    Friend WithEvents net_rx2tx As System.Windows.Forms.CheckBox
    Friend WithEvents chk_log As System.Windows.Forms.CheckBox
    Friend WithEvents Tab_Send As System.Windows.Forms.TabPage
    Friend WithEvents p_tcp_send As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btn_netSend As System.Windows.Forms.Button
    Friend WithEvents chk_netSendTime As System.Windows.Forms.CheckBox
    Friend WithEvents txt_netSendTime As System.Windows.Forms.TextBox
    Friend WithEvents txt_netsend As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents chk_autorun As System.Windows.Forms.CheckBox
    Private WithEvents mainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MI_f_Admin As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents btn_run As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents MenuOptionsTools As System.Windows.Forms.MenuItem
    Friend WithEvents MI_o_z_netrx As System.Windows.Forms.MenuItem
    Friend WithEvents MenuToolsNetTx As System.Windows.Forms.MenuItem
    Friend WithEvents MI_o_z_net As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MI_o_z_comrx As System.Windows.Forms.MenuItem
    Friend WithEvents MI_o_z_comtx As System.Windows.Forms.MenuItem
    Friend WithEvents MenuToolsCom As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MI_o_z_netcom As System.Windows.Forms.MenuItem
    Friend WithEvents TimerCom As System.Windows.Forms.Timer
    Friend WithEvents TimerNET As System.Windows.Forms.Timer
    Friend WithEvents net_iplocal As System.Windows.Forms.CheckBox
    Friend WithEvents p_com_send As System.Windows.Forms.Panel
    Friend WithEvents txt_comsend As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btn_comSend As System.Windows.Forms.Button

End Class
End Namespace
