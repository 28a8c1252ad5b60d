' Provides Windows CE platform calls (P/Invoke into coredll.dll, with a few user32 variants) and
' the small helpers built on them: a single-instance check, a machine identifier, timestamps, task
' bar visibility, the application directory and a daily text log. CreateInstanceMutex should run
' before GetAppDirectory is relied on, because a failure in it clears StartupModule._isWindowsCe,
' and that flag decides whether GetAppDirectory strips the "file:" prefix. AppendLog builds its
' file path from GetAppDirectory and its line prefix from GetTimeStamp.
Imports System.IO

Namespace AppHost
Public Module NativeMethods


    Public Const ErrorAlreadyExists As Integer = 183
    Private Const SpifUpdateIniFile As Integer = 1
    Private Const SpiSetWorkArea As Integer = 47
    Private Const SpiGetWorkArea As Integer = 48

    Public Declare Function CreateMutex Lib "coredll.dll" Alias "CreateMutex" (ByVal lpMutexAttributes As IntPtr, ByVal bInitialOwner As Boolean, ByVal lpName As String) As IntPtr
    Public Declare Function ReleaseMutex Lib "coredll.dll" Alias "ReleaseMutex" (ByVal hMutex As IntPtr) As Boolean
    Public Declare Function GetLocalTime Lib "coredll.dll" Alias "GetLocalTime" (ByRef lpSystemTime As SystemTime) As Boolean
    ''' <summary>
    ''' Two ShowWindow overloads coexist, and the argument type picks the library: an IntPtr handle
    ''' binds to the coredll.dll one and an Integer to the user32 one.
    ''' </summary>
    Declare Function ShowWindow Lib "coredll.dll" Alias "ShowWindow" (ByVal hWnd As IntPtr, ByVal nCmdShow As Int32) As Int32
    Public Declare Function ShowWindow Lib "user32" Alias "ShowWindow" (ByVal hWnd As Integer, ByVal nCmdShow As Integer) As Integer
    Declare Function SetForegroundWindowA Lib "user32" Alias "SetForegroundWindowA" (ByVal hWnd As Int32) As Int32
    Declare Function SetForegroundWindow Lib "coredll.dll" Alias "SetForegroundWindow" (ByVal hWnd As IntPtr) As Int32
    Public Declare Function SystemParametersInfo Lib "coredll.dll" Alias "SystemParametersInfo" (ByVal uiAction As Int32, ByVal uiParam As Int32, ByRef pvParam As System.Drawing.Rectangle, ByVal fWinIni As Int32) As Int32
    Public Declare Function FindWindow Lib "coredll.dll" Alias "FindWindow" (ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr

    Public Structure SystemTime
        Public Year As UShort
        Public Month As UShort
        Public DayOfWeek As UShort
        Public Day As UShort
        Public Hour As UShort
        Public Minute As UShort
        Public Second As UShort
        Public Milliseconds As UShort
    End Structure


    ''' <summary>
    ''' Concatenates the application directory with the NotifyClient.GetMac.Get_Mac text, after
    ''' stripping "-", ":" and "?" from that text, then hashes the result with String.GetHashCode.
    ''' Removing the minus sign means hashes of -12345 and 12345 both give "12345".
    ''' </summary>
    Public Function GetMachineId() As String
        Dim idSource As String = GetAppDirectory() & NotifyClient.GetMac.Get_Mac.Replace("-", "").Replace(":", "").Replace("?", "")
        Dim result As String = idSource.GetHashCode.ToString.Replace("-", "")
        Return result
    End Function

    Public Function GetMachineIdText() As String

        ' Passes the hashed id through NotifyClient.GetDeviceId.GetEncrypt and converts the result
        ' with CStr.
        Return CStr(NotifyClient.GetDeviceId.GetEncrypt(GetMachineId()))
    End Function

    ''' <summary>
    ''' Returns False both for the first instance and when CreateMutex returns a zero handle; only a
    ''' valid handle plus the already-exists error gives True.
    ''' </summary>
    Public Function CreateInstanceMutex() As Boolean
        Dim result As Boolean = False

        Try
            Dim securityAttributes As IntPtr = IntPtr.Zero
            Dim initialOwner As Boolean = True
            Dim mutexName As String = "89E473B2-4901-B4A5-95C5-08DC10147A17"

            Dim handle As IntPtr = CreateMutex(securityAttributes, initialOwner, mutexName)
            ' True when another instance already holds the mutex.
            result = handle <> IntPtr.Zero AndAlso Runtime.InteropServices.Marshal.GetLastWin32Error() = ErrorAlreadyExists

        Catch ex As Exception
            ' Any exception here, such as coredll.dll failing to load off Windows CE, marks the
            ' platform as not CE for later GetAppDirectory calls.
            FeatureFlags.StartupModule._isWindowsCe = False
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Fields are not zero-padded, so 9:05:03.007 comes out as "9:5:3:7".
    ''' </summary>
    Public Function GetTimeStamp() As String
        Dim localTime As New SystemTime
        Dim result As String = ""
        Try
            If GetLocalTime(localTime) Then
                result = localTime.Hour.ToString & ":" &
                            localTime.Minute.ToString & ":" &
                            localTime.Second.ToString & ":" &
                            localTime.Milliseconds.ToString
            End If
        Catch ex As Exception
            ' The fallback runs only when GetLocalTime throws. It uses a different shape,
            ' day-month-year then milliseconds, e.g. "ddMMyyyy:7".
            result = Now.ToString("ddMMyyyy") &
                        ":" &
                        Now.Millisecond.ToString
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Finds the window whose class is "HHTaskBar" and calls ShowWindow with 0 to hide it or 5 to
    ''' show it. The function never assigns its result, so it returns False.
    ''' </summary>
    Public Function ActivateExistingWindow(show As Boolean) As Boolean
        Dim taskBarHandle As IntPtr = FindWindow("HHTaskBar", Nothing)

        If Not show Then
            ShowWindow(taskBarHandle, 0)
        Else
            ShowWindow(taskBarHandle, 5)
        End If
    End Function

    Public Function GetAppDirectory() As String
        Dim directory As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.GetName.CodeBase)
        ' The "file:\" prefix (Windows) or "file:" prefix (Mono) is stripped only off Windows CE.
        If Not FeatureFlags.StartupModule._isWindowsCe Then directory = directory.Replace("file:\", "").Replace("file:", "")
        Return directory

    End Function
    Public Function AppendLog(message As String) As Boolean
        ' One log file per day, named by the current date.
        Dim logFileName As String = "Log_" & Now.ToString("ddMMyyyy") & ".txt"
        Dim stream As IO.FileStream
        Try
            If Not System.IO.File.Exists(GetAppDirectory() & logFileName) Then

                stream = File.Create(GetAppDirectory() & logFileName)
                stream.Flush()
                stream.Close()
            End If

            ' Open failures are swallowed and the open is retried while the stream does not report
            ' CanWrite.
            Do
                Try
                    stream = File.Open(GetAppDirectory() & logFileName, FileMode.Append)
                Catch ex As Exception
                End Try
            Loop Until stream.CanWrite

            ' The date is followed directly by the GetTimeStamp text with no separator, then ":"
            ' and the message, ending in CRLF.
            message = System.DateTime.Today.ToString("dd/MM/yyyy") & GetTimeStamp() & ":" & message & vbCrLf
            Dim bytes() As Byte = System.Text.Encoding.Default.GetBytes(message)
            stream.Write(bytes, 0, bytes.Length)
            stream.Flush()
            stream.Close()
            Return True
        Catch ex As Exception
            ' Any failure, including in the existence check or the write, is reported only through
            ' the False result.
            Return False
        End Try
    End Function

End Module

End Namespace
