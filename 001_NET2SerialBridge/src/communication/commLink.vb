Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Namespace communication

''' <summary>
''' What the five network links share: the socket, the peer's end point as it was when the link
''' started, and a background reader that turns what arrives into text with Encoding.Default.
''' </summary>
Public MustInherit Class commLink
    Protected ReadOnly _socket As Socket
    ''' <summary>
    ''' Kept from the start, so the form can still name the peer after the link has closed.
    ''' </summary>
    Public ReadOnly RemoteEndPoint As EndPoint

    Public Event dataReceived(ByVal remote As String, ByVal data As String)

    ''' <summary>
    ''' Starts the reader at once: the socket comes connected, or bound for UDP. The form attaches
    ''' its handlers only after New returns, so the reader reads nothing until dataReceived has one.
    ''' </summary>
    Protected Sub New(ByVal socket As Socket, ByVal remote As EndPoint)
        _socket = socket
        RemoteEndPoint = remote
        Dim reader As New Thread(AddressOf ReadLoop)
        reader.IsBackground = True
        reader.Start()
    End Sub

    ''' <summary>
    ''' Reads what has arrived into buffer and names its sender; 0 means the peer closed the link.
    ''' </summary>
    Protected Overridable Function ReadChunk(ByVal buffer() As Byte, ByRef sender As EndPoint) As Integer
        sender = RemoteEndPoint
        Return _socket.Receive(buffer)
    End Function

    Protected Overridable Sub Transmit(ByVal data() As Byte)
        _socket.Send(data)
    End Sub

    ''' <summary>
    ''' Sends text with Encoding.Default; False when the socket refuses it.
    ''' </summary>
    Protected Function SendText(ByVal text As String) As Boolean
        Try
            Transmit(Encoding.Default.GetBytes(text))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The peer closed the link or the link failed; msg names the peer.
    ''' </summary>
    Protected MustOverride Sub OnFailed(ByVal msg As String)

    Private Sub ReadLoop()
        Dim buffer(8191) As Byte
        Dim sender As EndPoint = Nothing
        Dim msg As String
        Do While dataReceivedEvent Is Nothing
            Thread.Sleep(1)
        Loop
        Try
            Do
                Dim count As Integer = ReadChunk(buffer, sender)
                If count = 0 Then Exit Do
                RaiseEvent dataReceived(sender.ToString(), Encoding.Default.GetString(buffer, 0, count))
            Loop
            msg = RemoteEndPoint.ToString() & "已断开连接"
        Catch ex As Exception
            msg = RemoteEndPoint.ToString() & "连接出错：" & ex.Message
        End Try
        ' A socket that the form closed ends the reader quietly.
        If Not ClosedHere() Then OnFailed(msg)
    End Sub

    Private Function ClosedHere() As Boolean
        Try
            ' Available throws ObjectDisposedException once this side has closed the socket.
            Return _socket.Available < 0
        Catch ex As ObjectDisposedException
            Return True
        End Try
    End Function
End Class

End Namespace
