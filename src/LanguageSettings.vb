Module LanguageSettings
    Friend Language As Integer
End Module
