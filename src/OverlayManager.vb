Module OverlayManager
    ''' <summary>
    ''' Repaints the overlay over the main window's canvas inside clip.
    ''' </summary>
    Friend Sub InvalidateOverlay(ByVal clip As Region)
        TimingState.MainWindow.OverlayBox.Invalidate(clip)
    End Sub

    ''' <summary>
    ''' index -1 takes the picture off the overlay, so the canvas below shows.
    ''' </summary>
    Friend Sub SelectOverlay(ByVal index As Integer)
        If index = -1 Then
            TimingState.MainWindow.OverlayBox.Image = Nothing
        End If
    End Sub
End Module
