Module SectionLengths
    Friend Values As Integer()
End Module
