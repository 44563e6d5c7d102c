Module ModeInfo
    Friend Name As String
End Module
