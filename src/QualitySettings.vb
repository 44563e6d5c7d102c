Module QualitySettings
    Friend Instance As New SliderSetting
End Module
