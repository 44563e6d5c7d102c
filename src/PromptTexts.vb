Module PromptTexts
    Friend ConvertBackup As String
End Module
