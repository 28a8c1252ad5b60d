Namespace NET2SerialBridge
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Register
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lbl_machineId = New System.Windows.Forms.Label
        Me.txt_machineId = New System.Windows.Forms.TextBox
        Me.lbl_code = New System.Windows.Forms.Label
        Me.txt_code = New System.Windows.Forms.TextBox
        Me.btn_ok = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbl_machineId
        '
        Me.lbl_machineId.Location = New System.Drawing.Point(12, 12)
        Me.lbl_machineId.Size = New System.Drawing.Size(80, 20)
        Me.lbl_machineId.Text = "机器码:"
        Me.lbl_machineId.Name = "lbl_machineId"
        '
        'txt_machineId
        '
        Me.txt_machineId.Location = New System.Drawing.Point(95, 10)
        Me.txt_machineId.Size = New System.Drawing.Size(170, 23)
        Me.txt_machineId.ReadOnly = True
        Me.txt_machineId.Name = "txt_machineId"
        '
        'lbl_code
        '
        Me.lbl_code.Location = New System.Drawing.Point(12, 50)
        Me.lbl_code.Size = New System.Drawing.Size(80, 20)
        Me.lbl_code.Text = "激活码:"
        Me.lbl_code.Name = "lbl_code"
        '
        'txt_code
        '
        Me.txt_code.Location = New System.Drawing.Point(95, 48)
        Me.txt_code.Size = New System.Drawing.Size(170, 23)
        Me.txt_code.Name = "txt_code"
        '
        'btn_ok
        '
        Me.btn_ok.Location = New System.Drawing.Point(100, 100)
        Me.btn_ok.Size = New System.Drawing.Size(80, 28)
        Me.btn_ok.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btn_ok.Text = "确定"
        Me.btn_ok.Name = "btn_ok"
        '
        'Frm_Register
        '
        Me.AcceptButton = Me.btn_ok
        Me.ClientSize = New System.Drawing.Size(280, 150)
        Me.Controls.Add(Me.lbl_machineId)
        Me.Controls.Add(Me.txt_machineId)
        Me.Controls.Add(Me.lbl_code)
        Me.Controls.Add(Me.txt_code)
        Me.Controls.Add(Me.btn_ok)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Register"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "软件激活"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lbl_machineId As System.Windows.Forms.Label
    Friend WithEvents txt_machineId As System.Windows.Forms.TextBox
    Friend WithEvents lbl_code As System.Windows.Forms.Label
    Friend WithEvents txt_code As System.Windows.Forms.TextBox
    Friend WithEvents btn_ok As System.Windows.Forms.Button
End Class
End Namespace
