Module BannerSettings
    Friend CaptionText As String
    Friend DividerColor As Color
    Friend IsVisible As Boolean
    Friend NeedsRefresh As Boolean
    Friend OverlayColor As Color
End Module
