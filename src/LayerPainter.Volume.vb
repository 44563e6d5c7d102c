Partial Module LayerPainter
    ''' <summary>
    ''' Applies the requested playback volume (AudioLevels.SetLevel) to the player and records it
    ''' as applied.
    ''' </summary>
    Friend Sub ApplyVolume(ByVal position As Integer, ByVal channel As Integer)
        TextDrawing.SetVolume(AppOptions.Volume)
        VolumeState.AppliedVolume = AppOptions.Volume
    End Sub
End Module
