Module TextDefaults
    Friend BaseText As String
End Module
