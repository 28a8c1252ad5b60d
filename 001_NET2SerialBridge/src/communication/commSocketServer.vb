' Wraps one socket that the form's raw-socket listener accepted: the commLink base starts reading
' it at once, a send that succeeds raises dataSend, and a peer that closes or fails raises
' removeClient, except where the form closed the socket itself.
Imports System.Net.Sockets

Namespace communication

''' <summary>
''' One client that the form's raw-socket listener accepted.
''' </summary>
Public Class commSocketServer
    Inherits commLink

    Public aclient As Socket

    Public Event dataSend(ByVal remote As String, ByVal data As String)
    Public Event removeClient(ByVal client As commSocketServer, ByVal msg As String)

    Public Sub New(ByVal client As Socket, ByVal owner As NET2SerialBridge.Frm_COMMCenter)
        MyBase.New(client, client.RemoteEndPoint)
        aclient = client
    End Sub

    Public Sub SendMessage(ByVal text As String)
        If SendText(text) Then RaiseEvent dataSend(RemoteEndPoint.ToString(), text)
    End Sub

    Protected Overrides Sub OnFailed(ByVal msg As String)
        RaiseEvent removeClient(Me, msg)
    End Sub
End Class

End Namespace
