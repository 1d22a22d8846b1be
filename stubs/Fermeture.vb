' STAND-IN for Windows' Application.Exit behaviour, compiled into XNET2SQL1 only where the OS is
' not Windows. On exit Mono runs the finalizers of the forms and components still alive, on its
' finalizer thread: a form's waits for the lock that Application.Exit holds while it raises
' FormClosing (whose handler calls End), and a visible tray icon's waits for X events that only
' this thread reads. Either way Quitte never ends. During Application.Exit the tray icon is
' removed here and FormClosing is not raised: quitte_prog calls End itself as soon as
' Application.Exit returns.
Partial Class formexe
    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        If e.CloseReason = CloseReason.ApplicationExitCall Then
            NotifyIcon2.Visible = False
        Else
            MyBase.OnFormClosing(e)
        End If
    End Sub
End Class
