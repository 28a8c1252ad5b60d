Imports System.Net.Sockets

Namespace communication

''' <summary>
''' The form's own raw-socket client link, once connected; commTCPClient and commUDP are the
''' same over a TcpClient's socket and over a UDP socket.
''' </summary>
Public Class commSocketClient
    Inherits commLink

    Public Event dataSend(ByVal remote As String, ByVal success As Boolean, ByVal data As String)
    Public Event ErrorPro(ByVal msg As String)

    Public Sub New(ByVal client As Socket, ByVal owner As NET2SerialBridge.Frm_COMMCenter)
        Me.New(client, client.RemoteEndPoint)
    End Sub

    Protected Sub New(ByVal client As Socket, ByVal remote As Net.EndPoint)
        MyBase.New(client, remote)
    End Sub

    Public Sub SendMessage(ByVal text As String)
        RaiseEvent dataSend(RemoteEndPoint.ToString(), SendText(text), text)
    End Sub

    Protected Overrides Sub OnFailed(ByVal msg As String)
        RaiseEvent ErrorPro(msg)
    End Sub
End Class

End Namespace
