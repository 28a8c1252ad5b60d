' Runs the program's start path and its logging helper. The start test hooks Application.Idle to
' read the title and registration timer state of the first visible main window, then closes that
' window.
Imports System.IO
Imports NET2SerialBridge

Public Class StartTests

    <Fact>
    Public Sub SubMainOpensTheMainWindowWithTheRegistrationCountdownArmed()
        ' Removing the options file makes Main start without saved settings.
        File.Delete(OptionsPath())
        Dim title As String = Nothing
        Dim countdown As Boolean = False
        Dim onIdle As EventHandler = Sub()
                                         Dim form As Frm_COMMCenter = Application.OpenForms.OfType(Of Frm_COMMCenter)().FirstOrDefault(Function(f) f.Visible)
                                         ' Idle fires repeatedly, so the title guard limits the
                                         ' capture to a single time.
                                         If form Is Nothing OrElse title IsNot Nothing Then Exit Sub
                                         title = form.Text
                                         countdown = form.TimerNoReg.Enabled
                                         form.Close()
                                     End Sub
        AddHandler Application.Idle, onIdle
        Try
            FeatureFlags.StartupModule.Main()
        Finally
            ' Removing the handler in Finally keeps it from running during later tests.
            RemoveHandler Application.Idle, onIdle
        End Try
        Assert.Equal("SerialBridgeNET  V1.0.0.0", title)
        Assert.True(countdown)
    End Sub

    <Fact>
    Public Sub TheLogTakesWholeLinesInTheDaysFile()
        AppHost.NativeMethods.CreateInstanceMutex()
        ' The log file sits in the app directory and is named after the current day as ddMMyyyy.
        Dim logFile As String = AppHost.NativeMethods.GetAppDirectory() & "Log_" & Now.ToString("ddMMyyyy") & ".txt"
        Assert.True(AppHost.NativeMethods.AppendLog("串口已打开 ok"))
        ' Each entry is a whole line ending with a colon followed by the message.
        Assert.EndsWith(":串口已打开 ok", File.ReadAllLines(logFile).Last())
    End Sub

End Class
