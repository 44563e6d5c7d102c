Module SectionTable
    Friend Active As Boolean
    Friend HeaderSizes As Integer()
End Module
