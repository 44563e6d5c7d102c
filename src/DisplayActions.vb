Module DisplayActions
    ''' <summary>
    ''' The screen player stretches the video to its window in the full-screen view only.
    ''' </summary>
    Friend Sub ApplyDisplaySetting()
        TimingState.ScreenGrabForm.MediaPlayer.stretchToFit = ViewState.IsFullScreen
    End Sub
End Module
