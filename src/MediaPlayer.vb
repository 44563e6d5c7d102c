Module MediaPlayer
    ''' <summary>
    ''' The state of the main window's player, the one playback is started on and stopped from.
    ''' </summary>
    Friend Sub GetPlayState(ByRef state As WMPLib.WMPPlayState)
        state = TimingState.MainWindow.MediaPlayer.playState
    End Sub
End Module
