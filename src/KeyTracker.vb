Module KeyTracker
    Friend LastKeyCode As Integer
End Module
