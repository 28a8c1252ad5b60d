Namespace NET2SerialBridge
    Partial Class Frm_COMMCenter
        Inherits System.Windows.Forms.Form

        Friend WithEvents txt_netrx As System.Windows.Forms.TextBox
        Friend WithEvents chk_netrx As System.Windows.Forms.CheckBox
        Friend WithEvents txt_comtx As System.Windows.Forms.TextBox
        Friend WithEvents txt_netrxLen As System.Windows.Forms.TextBox
        Friend WithEvents p_f_l As System.Windows.Forms.Panel
        Friend WithEvents p_com_rx As System.Windows.Forms.Panel
        Friend WithEvents txt_comrx As System.Windows.Forms.TextBox
        Friend WithEvents Panel13 As System.Windows.Forms.Panel
        Friend WithEvents chk_comrx As System.Windows.Forms.CheckBox
        Friend WithEvents txt_comrxLen As System.Windows.Forms.TextBox
        Friend WithEvents p_com_tx As System.Windows.Forms.Panel
        Friend WithEvents Panel10 As System.Windows.Forms.Panel
        Friend WithEvents chk_comtx As System.Windows.Forms.CheckBox
        Friend WithEvents txt_comtxLen As System.Windows.Forms.TextBox
        Friend WithEvents Panel11 As System.Windows.Forms.Panel
        Friend WithEvents txt_nettx As System.Windows.Forms.TextBox
        Friend WithEvents txt_nettxLen As System.Windows.Forms.TextBox
        Friend WithEvents p_tcp_rx As System.Windows.Forms.Panel
        Friend WithEvents chk_nettx As System.Windows.Forms.CheckBox
        Friend WithEvents Panel12 As System.Windows.Forms.Panel
        Friend WithEvents p_l As System.Windows.Forms.Panel
        Friend WithEvents p_f As System.Windows.Forms.Panel
        Friend WithEvents p_f_f As System.Windows.Forms.Panel
        Friend WithEvents p_tcp_tx As System.Windows.Forms.Panel
        Friend WithEvents txt_comrxCou As System.Windows.Forms.TextBox
        Friend WithEvents txt_comtxCou As System.Windows.Forms.TextBox
        Friend WithEvents txt_netrxCou As System.Windows.Forms.TextBox
        Friend WithEvents txt_nettxCou As System.Windows.Forms.TextBox
        Friend WithEvents Tab_sets As System.Windows.Forms.TabControl
        Friend WithEvents Tab_set As System.Windows.Forms.TabPage
        Friend WithEvents lst_clients As System.Windows.Forms.ListBox
        Friend WithEvents p_l_t2 As System.Windows.Forms.Panel
        Friend WithEvents Label9 As System.Windows.Forms.Label
        Friend WithEvents net_type As System.Windows.Forms.ComboBox
        Friend WithEvents Label7 As System.Windows.Forms.Label
        Friend WithEvents chk_net As System.Windows.Forms.CheckBox
        Friend WithEvents net_ip As System.Windows.Forms.TextBox
        Friend WithEvents Label13 As System.Windows.Forms.Label
        Friend WithEvents net_port As System.Windows.Forms.TextBox
        Friend WithEvents Label8 As System.Windows.Forms.Label
        Friend WithEvents p_l_t1 As System.Windows.Forms.Panel
        Friend WithEvents chk_serial As System.Windows.Forms.CheckBox
        Friend WithEvents seri_databits As System.Windows.Forms.ComboBox
        Friend WithEvents Label6 As System.Windows.Forms.Label
        Friend WithEvents seri_stopbits As System.Windows.Forms.ComboBox
        Friend WithEvents seri_parity As System.Windows.Forms.ComboBox
        Friend WithEvents seri_baudrate As System.Windows.Forms.ComboBox
        Friend WithEvents Label4 As System.Windows.Forms.Label
        Friend WithEvents Label3 As System.Windows.Forms.Label
        Friend WithEvents seri_port As System.Windows.Forms.ComboBox
        Friend WithEvents Label2 As System.Windows.Forms.Label
        Friend WithEvents Label5 As System.Windows.Forms.Label
        Friend WithEvents Tab_log As System.Windows.Forms.TabPage
        Friend WithEvents txt_log As System.Windows.Forms.TextBox
        Friend WithEvents MI_file As System.Windows.Forms.MenuItem
        Friend WithEvents MI_f_save As System.Windows.Forms.MenuItem
        Friend WithEvents MI_f_load As System.Windows.Forms.MenuItem
        Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
        Friend WithEvents MI_f_exit As System.Windows.Forms.MenuItem
        Friend WithEvents MI_o_v As System.Windows.Forms.MenuItem
        Friend WithEvents MI_o_v_tcprx As System.Windows.Forms.MenuItem
        Friend WithEvents MI_o_v_tcptx As System.Windows.Forms.MenuItem
    End Class
End Namespace
