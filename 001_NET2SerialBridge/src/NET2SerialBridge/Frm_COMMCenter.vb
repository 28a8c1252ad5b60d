' Holds the state of a form that can drive TCP listener and client connections, raw socket
' listener and client connections, UDP and a serial port, each as a handler object plus its
' underlying .NET object. It also holds data for a system tray icon and Win32 declarations for
' updating that icon and replacing the window procedure. Dispose releases the designer's component
' container before the base form.
Imports NotifyClient.NotifyIcon
Imports System.IO.Ports
Imports System.Net.Sockets
Imports System.Threading
Imports communication
Imports System.Runtime.InteropServices.GCHandle
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices

Namespace NET2SerialBridge
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Frm_COMMCenter
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Public Variable"


    '--TCP Server
    Public Listener As TcpListener                                  '--TCP监听器
    Private _listenerThread As Thread                               '--TCP监听线程
    ''' <summary>
    ''' Created with New, so it starts empty rather than Nothing.
    ''' </summary>
    Private _tcpServers As New List(Of commTCPServer)               '--TCP客户端列表

    '--TCP Client
    Private _tcpClientHandler As commTCPClient                      '--本地TCP客户端
    Private _tcpClientSocket As TcpClient                           '--TCP客户端
    ''' <summary>
    ''' Starts at -1, which is not a valid zero-based index into _tcpServers.
    ''' </summary>
    Private sendNum As Integer = -1                                 '--记住发送给了第几个客户端

    Private _isRunning As Boolean

    '--Socket Server
    Public SocListener As Socket                                   '--Socket监听器          
    Private _socketListenThread As Thread                          '--Socket监听线程
    Private _socketServers As New List(Of commSocketServer)        '--Socket客户端列表

    '--Socket Client
    Private _socketClientHandler As commSocketClient               '--本地Socket客户端
    Private _socketClient As Socket                                '--Socket客户端


    '--UDP 
    Private _udpHandler As commUDP                                  '--UDP通讯
    Private _udpClient As UdpClient                                 '--UDP客户端

    '--Serial
    Private _serialHandler As commSerial                            '--串口通讯
    Private _serialPort As SerialPort                               '--串口对象

    Private _isConnected As Boolean
    Private _isSending As Boolean

    '--通知栏
    Private _trayIcon As NotifyClient.NotifyIcon                    '--通知栏图标
    Private _remainingCheckCount As Integer = 1800
    Private _receiveBuffer As String = ""
#End Region

#Region "API"
    Public Const WM_USER As Integer = 1024
    Public Const WM_LBUTTONUP As Integer = 514
    Public Const WM_MBUTTONUP As Integer = 520
    Public Const WM_RBUTTONUP As Integer = 517
    ''' <summary>
    ''' TRAY_CALLBACK = 1024 + 1001 = 2025, a private window message above WM_USER.
    ''' </summary>
    Public Const TRAY_CALLBACK As Long = (WM_USER + 1001)
    ''' <summary>
    ''' With SetWindowLong, index -4 replaces the window procedure and -21 sets per-window user
    ''' data.
    ''' </summary>
    Public Const GWL_WNDPROC = (-4)
    Public Const GWL_USERDATA = (-21)
    Public Const NIM_MODIFY = &H1

    Declare Function Shell_NotifyIcon Lib "shell32.dll" (ByVal dwMessage As Integer, ByRef lpData As NOTIFYICONDATA) As Integer
    ''' <summary>
    ''' CallWindowProc passes messages on to the window procedure that SetWindowLong returned as the
    ''' previous one.
    ''' </summary>
    Declare Function CallWindowProc& Lib "user32" (ByVal lpPrevWndFunc&, ByVal hwnd&, ByVal Msg&, ByVal wParam&, ByVal lParam&)
    Declare Function SetWindowLong& Lib "user32" (ByVal hwnd&, ByVal nIndex&, ByVal dwNewLong&)

    ''' <summary>
    ''' Flag bits for NOTIFYICONDATA, combined with Or: message 1, icon 2 and tip 4 give 7.
    ''' </summary>
    Const NotifyNone As Short = &H0
    Const NotifyIconFlag As Short = &H2
    Const NotifyIconFlagAlias As Short = &H2
    Const NotifyMessageFlag As Short = &H1
    Const NotifyTipFlag As Short = &H4
    Const MouseMoveMessage As Short = 512
    Const LeftButtonDownMessage As Short = 515

    Dim _trayIconData As NOTIFYICONDATA            '--通知图标
    Dim _trayBalloonData As NOTIFYICONDATA         '--气球通知图标
#End Region

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container may be Nothing, so it is disposed only when it exists and only on an
        ' explicit Dispose call.
        If disposing AndAlso _components IsNot Nothing Then
            _components.Dispose()
        End If
        ' The base class is called last, so the form and its controls are released after the
        ' components.
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach event handlers to these controls.
    ''' </summary>
    Friend WithEvents chk_comSendTime As System.Windows.Forms.CheckBox
    Friend WithEvents txt_comSendTime As System.Windows.Forms.TextBox
    Friend WithEvents MI_o_ShowMe As System.Windows.Forms.MenuItem
    Friend WithEvents MI_option As System.Windows.Forms.MenuItem
    Friend WithEvents seri_ReadSleep As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents Splitter3 As System.Windows.Forms.Splitter
    Friend WithEvents Splitter4 As System.Windows.Forms.Splitter
    Friend WithEvents TimerNoReg As System.Windows.Forms.Timer
End Class
End Namespace
