' STAND-IN for Windows' drawing of the main window where Mono 6.8 draws it wrong. Compiled into
' XNET2SQL1 only where the OS is not Windows.
' - A right-aligned NumericUpDown shows no text: the Heating and Cooling thresholds of the
'   Réglages group are aligned left before the window loads.
' - A window hidden while minimised (Formexe_Resize) keeps its minimised state once shown again:
'   only a title bar is drawn. Hiding and showing it once more, after the double-click or Montrer
'   has brought it back, draws it whole.
Partial Class formexe
    Protected Overrides Sub OnLoad(e As EventArgs)
        Heating.TextAlign = HorizontalAlignment.Left
        Cooling.TextAlign = HorizontalAlignment.Left
        MyBase.OnLoad(e)
    End Sub

    Private Sub Reaffiche(sender As Object, e As EventArgs) Handles NotifyIcon2.DoubleClick, menuItem2.Click
        If WindowState <> FormWindowState.Minimized Then Exit Sub
        Dim minuterie As New Timer With {.Interval = 100}
        AddHandler minuterie.Tick, Sub()
                                       minuterie.Dispose()
                                       Hide()
                                       Show()
                                       NotifyIcon2.Visible = False
                                   End Sub
        minuterie.Start()
    End Sub
End Class
