Module ChartDefaults
    Friend BoundsList As LayoutModule.Bounds()
    Friend FrameColor As Color
    Friend Pages As PageEntry()
    Friend Words As WordEntry()

    ''' <summary>
    ''' One entry per page: its rows, its items and the chart drawn on it.
    ''' </summary>
    Friend Structure PageEntry
        Friend FirstRow As Integer
        Friend LastRow As Integer
        Friend FirstItem As Integer
        Friend LastItem As Integer
        Friend SeriesCount As Integer
        Friend LibraryIndex As Integer
    End Structure

    Friend Structure WordEntry
        Friend Start As Integer
    End Structure
End Module
