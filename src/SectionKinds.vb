Module SectionKinds
    Friend Values As Integer()
End Module
