Module SourceCatalog
    Friend Entries As SourceEntry()

    ''' <summary>
    ''' A catalog entry with its two image files; an empty Name marks an unused entry.
    ''' </summary>
    Friend Structure SourceEntry
        Friend Name As String
        Friend PrimaryFile As String
        Friend SecondaryFile As String
    End Structure
End Module
