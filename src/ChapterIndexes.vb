Module ChapterIndexes
    Friend Values(49) As Integer
End Module
