Module ItemTexts
    Friend Titles(50) As String
End Module
