Module Equalizer
    ''' <summary>
    ''' The level meters start from the playback volume (channel 1).
    ''' </summary>
    Friend Sub Initialize()
        AudioLevels.SetLevel(1, AppOptions.Volume)
    End Sub
End Module
