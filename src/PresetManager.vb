Module PresetManager
    ''' <summary>
    ''' Presets 1 to 5 are quality levels 1, 6, 11, 16 and 21; preset 3 is the medium level 11.
    ''' </summary>
    Friend Sub ApplyPreset(ByVal preset As Integer)
        RenderUtilities.ApplyQualityPreset((preset - 1) * 5 + 1)
    End Sub
End Module
