Module CaptionStrings
    Friend SingleItem As String
End Module
