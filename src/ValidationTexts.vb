Module ValidationTexts
    Friend PrimaryWarning As String
End Module
