Public Class AudioTests
    <Fact>
    Public Sub OpeningTheLevelControlOpensTheMainVolumeControlThroughTheMixerAtLevelOne()
        DrawTileImage.UseScreenControl = False
        AudioPlayback.OpenLevelControl()
        Assert.True(MixerState.IsOpen)
        Assert.Same(VolumeControls.Main, MediaPlayerNative.Mixer.ActiveControl)
        Assert.Equal(1, VolumeControls.Main.Levels(1))
    End Sub
End Class
