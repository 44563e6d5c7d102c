Module AudioLevels
    ''' <summary>
    ''' level is 0..100. It becomes the level the meters start from; channel 1 is the playback
    ''' volume, which the play loop applies when it differs from VolumeState.AppliedVolume.
    ''' </summary>
    Friend Sub SetLevel(ByVal channel As Integer, ByVal level As Integer)
        frameTick.Level = level
        If channel = 1 Then
            AppOptions.Volume = level
        End If
    End Sub
End Module
