Module ErrorTexts
    Friend InvalidFile As String
    Friend LoadFailed As String
    Friend Messages As String()
End Module
