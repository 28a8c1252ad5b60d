Namespace DAL

''' <summary>
''' Where the options file keeps the activation code: SessionOptions/AUTHORITY/AUTHORITY_XML_NODE.
''' </summary>
Public Class TimeServer
    Public Const AUTHORITY As String = "Authority"
    Public Const AUTHORITY_XML_NODE As String = "ActivationCode"
End Class

End Namespace
