Module ClickTracker
    Friend ClickCount As Integer
End Module
