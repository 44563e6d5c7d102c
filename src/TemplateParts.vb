Module TemplateParts
    Friend Separator As String
End Module
