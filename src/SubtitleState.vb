Module SubtitleState
    Friend IsVisible As Boolean
End Module
