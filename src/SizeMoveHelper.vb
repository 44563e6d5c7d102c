Module SizeMoveHelper
    ''' <summary>
    ''' Records the main window's bounds as a size or move starts, in the frame the end of the
    ''' size/move compares and carries along.
    ''' </summary>
    Friend Sub BeginSizeMove()
        If AudioInterop.OverlayForm Is Nothing Then
            AudioInterop.OverlayForm = New Form
            AudioInterop.OverlayForm.FormBorderStyle = FormBorderStyle.None
            AudioInterop.OverlayForm.ShowInTaskbar = False
            AudioInterop.OverlayForm.StartPosition = FormStartPosition.Manual
        End If
        AudioInterop.OverlayForm.Bounds = TimingState.MainWindow.DesktopBounds
    End Sub
End Module
