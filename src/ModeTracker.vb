Module ModeTracker
    Friend ChangeCount As Integer
End Module
