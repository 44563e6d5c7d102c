Module PlaybackControl
    ''' <summary>
    ''' Plays on in the viewer's player after a pause (a rate change keeps the position).
    ''' </summary>
    Friend Sub ResumePlayback()
        TimingState.Viewer.MediaPlayer.Ctlcontrols.play()
    End Sub

    ''' <summary>
    ''' Starts the main window's player in the given slot from the beginning.
    ''' </summary>
    Friend Sub Start(ByVal slot As Integer)
        TimingState.MainWindow.PlayTrack(slot, True)
    End Sub
End Module
