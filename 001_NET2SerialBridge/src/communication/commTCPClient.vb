Imports System.Net.Sockets

Namespace communication

''' <summary>
''' The form's own TCP client link, once connected: a commSocketClient over the TcpClient's socket.
''' </summary>
Public Class commTCPClient
    Inherits commSocketClient

    Public Sub New(ByVal client As TcpClient, ByVal owner As NET2SerialBridge.Frm_COMMCenter)
        MyBase.New(client.Client, owner)
    End Sub
End Class

End Namespace
