Module LanguageFiles
    Friend FolderName As String
End Module
