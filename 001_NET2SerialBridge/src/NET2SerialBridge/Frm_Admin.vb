Namespace NET2SerialBridge
''' <summary>
''' Asks whether to switch admin mode: ShowDialog returns DialogResult.Yes (是) or No (否).
''' </summary>
Partial Public Class Frm_Admin
    Inherits System.Windows.Forms.Form
End Class
End Namespace
