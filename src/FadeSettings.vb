Module FadeSettings
    Friend FadeStart As Single
End Module
