Module CaptionOptions
    Friend Mode As Integer
    Friend ShowFileName As Boolean
End Module
