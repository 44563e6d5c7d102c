Module SectionChecksums
    Friend Values As Short()
End Module
