Module LaunchOptions
    Friend Mode As Integer
End Module
