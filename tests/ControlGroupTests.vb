Public Class ControlGroupTests
    <Fact>
    Public Sub ShowPausedAfterPlayingStopsPlayingAndEnablesPlay()
        Using group As New ControlGroup()
            group.SetPlaying(True)
            group.ShowPaused()
            Assert.False(group.IsPlaying)
            Assert.True(group.IsPaused)
            Assert.True(group.PlayButton.Enabled)
            Assert.False(group.PauseButton.Enabled)
        End Using
    End Sub
End Class
