' Reacts to a second launch of the single-instance app by showing a notice from the running
' instance's tray icon.
Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_StartupNextInstance(ByVal sender As Object, ByVal e As ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            ' The 3000 is the balloon timeout in milliseconds passed to ShowBalloonTip.
            My.Forms.Form1.NotifyIcon1.ShowBalloonTip(3000, "Unsleeping", "Unsleeping is already running.", ToolTipIcon.Info)
        End Sub

    End Class

End Namespace
