Module SpeedSetting
    Friend Value As Single
End Module
