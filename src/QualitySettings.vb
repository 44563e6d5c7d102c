Module QualitySettings
    ''' <summary>
    ''' The slider picks the quality preset; slider 0 is level 1.
    ''' </summary>
    Friend Instance As New SliderSetting(Function() Math.Min(16, Math.Max(0, ClipRegionHelpers.QualityLevel - 1)), Sub(value) RenderUtilities.ApplyQualityPreset(value + 1))
End Module
