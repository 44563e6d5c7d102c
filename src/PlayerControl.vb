Module PlayerControl
    ''' <summary>
    ''' The state of the first player, which shows the single video.
    ''' </summary>
    Friend Sub GetPlayState(ByRef state As WMPLib.WMPPlayState)
        state = TimingState.MainWindow.Players(1).playState
    End Sub
End Module
