Module RedrawLock
    Private WithEvents redrawTimer As Timer

    ''' <summary>
    ''' While enabled, the whole main window is redrawn once the pending messages are done: enabled
    ''' when a size/move ends, disabled while a minimised window is restored (ViewRestorer redraws).
    ''' </summary>
    Friend Sub SetEnabled(ByVal enabled As Boolean)
        If redrawTimer Is Nothing Then
            redrawTimer = New Timer
            redrawTimer.Interval = 1
        End If
        redrawTimer.Enabled = enabled
    End Sub

    Private Sub OnRedraw(ByVal sender As Object, ByVal e As EventArgs) Handles redrawTimer.Tick
        redrawTimer.Enabled = False
        If TimingState.MainWindow IsNot Nothing Then TimingState.MainWindow.Invalidate(True)
    End Sub
End Module
