Module FontSettings
    Friend ChangeCount As Integer
End Module
