Namespace FeatureFlags

''' <summary>
''' The program's start.
''' </summary>
Public Module StartupModule

    ''' <summary>
    ''' True on a Windows CE device. CreateInstanceMutex sets it False where coredll is missing,
    ''' which is the desktop path: no tray icon, and GetAppDirectory strips the "file:" prefix.
    ''' </summary>
    Public _isWindowsCe As Boolean = True

    Public Sub Main()
        ' A second instance ends here.
        If AppHost.NativeMethods.CreateInstanceMutex() Then Exit Sub
        Application.Run(New NET2SerialBridge.Frm_COMMCenter())
    End Sub

End Module

End Namespace
