Module WidthSettings
    Friend MaxWidth As Integer
End Module
