Imports System.Net
Imports System.Net.Sockets

Namespace communication

''' <summary>
''' The form's UDP link: bound to local, it sends to remote and hears every sender.
''' </summary>
Public Class commUDP
    Inherits commSocketClient

    Public Sub New(ByVal client As UdpClient, ByVal owner As NET2SerialBridge.Frm_COMMCenter, ByVal remote As IPEndPoint, ByVal local As IPEndPoint)
        MyBase.New(Bound(client.Client, local), remote)
    End Sub

    Private Shared Function Bound(ByVal socket As Socket, ByVal local As IPEndPoint) As Socket
        socket.Bind(local)
        Return socket
    End Function

    Protected Overrides Function ReadChunk(ByVal buffer() As Byte, ByRef sender As EndPoint) As Integer
        ' An empty datagram is no closed link: wait for the next one.
        Do
            sender = New IPEndPoint(IPAddress.Any, 0)
            ReadChunk = _socket.ReceiveFrom(buffer, sender)
        Loop While ReadChunk = 0
    End Function

    Protected Overrides Sub Transmit(ByVal data() As Byte)
        _socket.SendTo(data, RemoteEndPoint)
    End Sub
End Class

End Namespace
