Imports System.IO.Ports
Imports System.Text
Imports System.Threading

Namespace communication

''' <summary>
''' The form's serial link over an open port. Mono raises no SerialPort.DataReceived, so a
''' background reader polls BytesToRead.
''' </summary>
Public Class commSerial
    Private ReadOnly _port As SerialPort
    Private ReadOnly _readSleep As Integer

    Public Event dataReceived(ByVal client As commSerial, ByVal data As String)
    Public Event dataSend(ByVal client As commSerial, ByVal data As String)
    Public Event ErrorPro(ByVal msg As String)

    Public Sub New(ByVal port As SerialPort, ByVal owner As NET2SerialBridge.Frm_COMMCenter, ByVal readSleep As Integer)
        _port = port
        _readSleep = readSleep
        Dim reader As New Thread(AddressOf ReadLoop)
        reader.IsBackground = True
        reader.Start()
    End Sub

    Public Sub SendMessage(ByVal text As String)
        Dim data() As Byte = Encoding.Default.GetBytes(text)
        _port.Write(data, 0, data.Length)
        RaiseEvent dataSend(Me, text)
    End Sub

    Private Sub ReadLoop()
        ' The form attaches its handlers only after New returns: nothing is read before that.
        Do While dataReceivedEvent Is Nothing
            Thread.Sleep(1)
        Loop
        Try
            Do While _port.IsOpen
                If _port.BytesToRead = 0 Then
                    Thread.Sleep(10)
                Else
                    ' Waits readSleep ms once bytes arrive, so that a frame is read whole.
                    Thread.Sleep(_readSleep)
                    Dim buffer(_port.BytesToRead - 1) As Byte
                    Dim count As Integer = _port.Read(buffer, 0, buffer.Length)
                    RaiseEvent dataReceived(Me, Encoding.Default.GetString(buffer, 0, count))
                End If
            Loop
        Catch ex As Exception
            ' A port that the form closed ends the reader quietly.
            If _port.IsOpen Then RaiseEvent ErrorPro(_port.PortName & "：" & ex.Message)
        End Try
    End Sub
End Class

End Namespace
