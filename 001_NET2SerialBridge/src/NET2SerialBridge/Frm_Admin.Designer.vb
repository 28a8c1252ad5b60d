Namespace NET2SerialBridge
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Admin
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lbl_question = New System.Windows.Forms.Label
        Me.btn_yes = New System.Windows.Forms.Button
        Me.btn_no = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbl_question
        '
        Me.lbl_question.Location = New System.Drawing.Point(12, 12)
        Me.lbl_question.Size = New System.Drawing.Size(216, 40)
        Me.lbl_question.Text = "切换管理员模式？"
        Me.lbl_question.Name = "lbl_question"
        '
        'btn_yes
        '
        Me.btn_yes.Location = New System.Drawing.Point(30, 60)
        Me.btn_yes.Size = New System.Drawing.Size(75, 28)
        Me.btn_yes.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.btn_yes.Text = "是"
        Me.btn_yes.Name = "btn_yes"
        '
        'btn_no
        '
        Me.btn_no.Location = New System.Drawing.Point(135, 60)
        Me.btn_no.Size = New System.Drawing.Size(75, 28)
        Me.btn_no.DialogResult = System.Windows.Forms.DialogResult.No
        Me.btn_no.Text = "否"
        Me.btn_no.Name = "btn_no"
        '
        'Frm_Admin
        '
        Me.AcceptButton = Me.btn_yes
        Me.CancelButton = Me.btn_no
        Me.ClientSize = New System.Drawing.Size(240, 100)
        Me.Controls.Add(Me.lbl_question)
        Me.Controls.Add(Me.btn_yes)
        Me.Controls.Add(Me.btn_no)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Admin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "管理员工具"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lbl_question As System.Windows.Forms.Label
    Friend WithEvents btn_yes As System.Windows.Forms.Button
    Friend WithEvents btn_no As System.Windows.Forms.Button
End Class
End Namespace
