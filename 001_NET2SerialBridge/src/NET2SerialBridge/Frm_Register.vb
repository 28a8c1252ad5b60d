Namespace NET2SerialBridge
''' <summary>
''' Shows this machine's code and stores the activation code that the user enters.
''' </summary>
Partial Public Class Frm_Register
    Inherits System.Windows.Forms.Form

    Private Sub Frm_Register_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.txt_machineId.Text = AppHost.NativeMethods.GetMachineId()
    End Sub

    Private Sub btn_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_ok.Click
        ' The main form's registration check reads the code back from the options file.
        Persistence.FileTools.OpenOptionsFile().WriteValue(DAL.TimeServer.AUTHORITY, DAL.TimeServer.AUTHORITY_XML_NODE, Me.txt_code.Text)
    End Sub
End Class
End Namespace
