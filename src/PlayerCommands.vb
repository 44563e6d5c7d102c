Module PlayerCommands
    ''' <summary>
    ''' Brings the main window's media player to state command, in the player's own numbers:
    ''' 1 stopped (back to the start), 2 paused, 3 playing. Other numbers do nothing.
    ''' </summary>
    Friend Sub Send(ByVal command As Integer)
        With TimingState.PlayerForm.MediaPlayer.Ctlcontrols
            Select Case command
                Case WMPLib.WMPPlayState.wmppsStopped : .stop()
                Case WMPLib.WMPPlayState.wmppsPaused : .pause()
                Case WMPLib.WMPPlayState.wmppsPlaying : .play()
            End Select
        End With
    End Sub
End Module
