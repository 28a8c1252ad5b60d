' Checks the About, admin and registration dialogs through the main form's menu items. Each modal
' dialog is answered by WhenShown's timer, which must be set up before the menu click, because the
' click blocks until the dialog closes.
Imports NET2SerialBridge

Public Class DialogTests

    <Fact>
    Public Sub AboutOpensFromItsMenuWithTheProductAndVersion()
        WithForm(Sub(form)
                     Dim shown As String = Nothing
                     WhenShown(Of Frm_About)(Sub(dialog)
                                                 shown = dialog.lbl_product.Text
                                                 dialog.btn_close.PerformClick()
                                             End Sub)
                     form.MI_h_about.PerformClick()
                     ' Frm_About joins ProductName, " V" and the four-part version, here 1.0.0.0.
                     Assert.Equal("NET2SerialBridge V1.0.0.0", shown)
                 End Sub)
    End Sub

    <Fact>
    Public Sub YesInAdminShowsTheSettingsASecondYesHidesThemAndNoChangesNothing()
        WithForm(Sub(form)
                     Assert.False(form.p_l_t1.Visible)
                     Assert.False(form.MI_f_save.Enabled)
                     For Each answer As String In {"是", "否", "是"}
                         ' 是 flips the panels and 否 leaves them, so 是, 否, 是 gives shown, shown,
                         ' hidden, ending where it began.
                         Dim expected As Boolean = If(answer = "是", Not form.p_l_t1.Visible, form.p_l_t1.Visible)
                         WhenShown(Of Frm_Admin)(Sub(dialog) Call If(answer = "是", dialog.btn_yes, dialog.btn_no).PerformClick())
                         form.MI_f_Admin.PerformClick()
                         Assert.Equal(expected, form.p_l_t1.Visible)
                         Assert.Equal(expected, form.p_l_t2.Visible)
                         Assert.Equal(expected, form.MI_f_save.Enabled)
                     Next
                     Assert.False(form.p_l_t1.Visible)
                 End Sub)
    End Sub

    <Fact>
    Public Sub AWrongCodeIsStoredAndTheCountdownGoesOn()
        WithForm(Sub(form)
                     Dim machineId As String = Nothing
                     WhenShown(Of Frm_Register)(Sub(dialog)
                                                    machineId = dialog.txt_machineId.Text
                                                    dialog.txt_code.Text = "wrong"
                                                    dialog.btn_ok.PerformClick()
                                                End Sub)
                     form.MI_h_active.PerformClick()
                     ' The dialog shows the same machine code that GetMachineId returns.
                     Assert.Equal(AppHost.NativeMethods.GetMachineId(), machineId)
                     Dim options As New Persistence.FileTools.XmlSettingsFile(OptionsPath())
                     ' The entered code is written under Authority/ActivationCode in the options
                     ' file, even when it is wrong.
                     Assert.Equal("wrong", options.ReadValue(DAL.TimeServer.AUTHORITY, DAL.TimeServer.AUTHORITY_XML_NODE, ""))
                     Dim pattern As String = "^(\d+)秒后系统自动退出。如果有序列号，请联系管理员$"
                     WaitFor(Function() Text.RegularExpressions.Regex.IsMatch(form.MI_o_ShowMe.Text, pattern))
                     Dim first As Integer = CInt(Text.RegularExpressions.Regex.Match(form.MI_o_ShowMe.Text, pattern).Groups(1).Value)
                     WaitFor(Function() form.MI_o_ShowMe.Text <> first & "秒后系统自动退出。如果有序列号，请联系管理员")
                     Assert.Matches(pattern, form.MI_o_ShowMe.Text)
                     ' A wrong code leaves the unregistered countdown running: the seconds in
                     ' MI_o_ShowMe fall by one between readings and TimerNoReg stays enabled.
                     Assert.Equal(first - 1, CInt(Text.RegularExpressions.Regex.Match(form.MI_o_ShowMe.Text, pattern).Groups(1).Value))
                     Assert.True(form.TimerNoReg.Enabled)
                 End Sub)
    End Sub

End Class
