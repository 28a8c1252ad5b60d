Imports System.IO
Imports NET2SerialBridge

Public Class StartTests

    <Fact>
    Public Sub SubMainOpensTheMainWindowWithTheRegistrationCountdownArmed()
        File.Delete(OptionsPath())
        Dim title As String = Nothing
        Dim countdown As Boolean = False
        Dim onIdle As EventHandler = Sub()
                                         Dim form As Frm_COMMCenter = Application.OpenForms.OfType(Of Frm_COMMCenter)().FirstOrDefault(Function(f) f.Visible)
                                         If form Is Nothing OrElse title IsNot Nothing Then Exit Sub
                                         title = form.Text
                                         countdown = form.TimerNoReg.Enabled
                                         form.Close()
                                     End Sub
        AddHandler Application.Idle, onIdle
        Try
            FeatureFlags.StartupModule.Main()
        Finally
            RemoveHandler Application.Idle, onIdle
        End Try
        Assert.Equal("SerialBridgeNET  V1.0.0.0", title)
        Assert.True(countdown)
    End Sub

End Class
