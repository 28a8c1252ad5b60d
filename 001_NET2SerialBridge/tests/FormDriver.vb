Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports NET2SerialBridge

' The form and its sockets live on one thread, which pumps its messages while a test waits.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives Frm_COMMCenter as its user does, on the test's own thread.
''' </summary>
Friend Module FormDriver
    Private _lastPort As Integer = 21000

    Friend Function OptionsPath() As String
        Return AppHost.NativeMethods.GetAppDirectory() & "Run_options.xml"
    End Function

    Friend Function NextPort() As Integer
        _lastPort += 1
        Return _lastPort
    End Function

    ''' <summary>
    ''' Starts as Sub Main does, with no options file stored, shows the main window to the test,
    ''' then stops what runs and closes the window.
    ''' </summary>
    Friend Sub WithForm(ByVal test As Action(Of Frm_COMMCenter))
        AppHost.NativeMethods.CreateInstanceMutex()
        File.Delete(OptionsPath())
        Using form As New Frm_COMMCenter()
            form.Show()
            Try
                test(form)
            Finally
                If form.btn_run.Text = "停 止" Then form.MI_o_start.PerformClick()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Picks the network mode from its list, sets the address and port, and presses 运 行.
    ''' </summary>
    Friend Sub Start(ByVal form As Frm_COMMCenter, ByVal mode As String, ByVal ip As String, ByVal port As Integer)
        form.net_type.SelectedIndex = form.net_type.Items.IndexOf(mode)
        form.net_ip.Text = ip
        form.net_port.Text = port.ToString()
        form.btn_run.PerformClick()
    End Sub

    Friend Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim deadline As Date = Now.AddSeconds(10)
        Do Until condition()
            If Now > deadline Then Throw New TimeoutException()
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Friend Sub Pump(ByVal milliseconds As Integer)
        Dim until As Date = Now.AddMilliseconds(milliseconds)
        WaitFor(Function() Now > until)
    End Sub

    ''' <summary>
    ''' The peer of the form's UDP link: the form binds this machine's address and sends to the
    ''' address in its IP box, so the peer takes another loopback address with the same port.
    ''' </summary>
    Friend Function UdpPeer(ByVal port As Integer) As UdpClient
        Return New UdpClient(New IPEndPoint(IPAddress.Parse("127.0.0.2"), port))
    End Function

    Friend Sub SendToForm(ByVal peer As UdpClient, ByVal port As Integer, ByVal text As String)
        Dim data() As Byte = Encoding.Default.GetBytes(text)
        peer.Send(data, data.Length, New IPEndPoint(IPAddress.Parse(NetworkUtilities.NetworkInfo.GetLocalIpAddress()), port))
    End Sub

    Friend Function Receive(ByVal peer As UdpClient) As String
        WaitFor(Function() peer.Available > 0)
        Dim sender As IPEndPoint = Nothing
        Return Encoding.Default.GetString(peer.Receive(sender))
    End Function

    ''' <summary>
    ''' Answers the next dialog of type T once it shows.
    ''' </summary>
    Friend Sub WhenShown(Of T As Form)(ByVal answer As Action(Of T))
        Dim timer As New Timer()
        timer.Interval = 50
        AddHandler timer.Tick, Sub()
                                   Dim dialog As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                                   If dialog Is Nothing Then Exit Sub
                                   timer.Dispose()
                                   answer(dialog)
                               End Sub
        timer.Start()
    End Sub
End Module
