Module ContrastSettings
    Friend Instance As New SliderSetting
End Module
