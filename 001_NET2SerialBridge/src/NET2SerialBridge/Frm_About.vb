' When the About dialog loads, its product label shows the product name, then " V" and the full
' four-part assembly version.
Namespace NET2SerialBridge
Partial Public Class Frm_About
    Inherits System.Windows.Forms.Form

    Private Sub Frm_About_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.lbl_product.Text = My.Application.Info.ProductName & " V" & My.Application.Info.Version.ToString()
    End Sub
End Class
End Namespace
