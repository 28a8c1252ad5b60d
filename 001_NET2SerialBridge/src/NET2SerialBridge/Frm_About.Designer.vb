Namespace NET2SerialBridge
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_About
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lbl_product = New System.Windows.Forms.Label
        Me.btn_close = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbl_product
        '
        Me.lbl_product.Location = New System.Drawing.Point(12, 12)
        Me.lbl_product.Size = New System.Drawing.Size(216, 40)
        Me.lbl_product.Name = "lbl_product"
        '
        'btn_close
        '
        Me.btn_close.Location = New System.Drawing.Point(80, 60)
        Me.btn_close.Size = New System.Drawing.Size(80, 28)
        Me.btn_close.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btn_close.Text = "确定"
        Me.btn_close.Name = "btn_close"
        '
        'Frm_About
        '
        Me.AcceptButton = Me.btn_close
        Me.ClientSize = New System.Drawing.Size(240, 100)
        Me.Controls.Add(Me.lbl_product)
        Me.Controls.Add(Me.btn_close)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_About"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "关于"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lbl_product As System.Windows.Forms.Label
    Friend WithEvents btn_close As System.Windows.Forms.Button
End Class
End Namespace
