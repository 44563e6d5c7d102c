Module LibraryTable
    ''' <summary>
    ''' One entry per library: the playlist it shows.
    ''' </summary>
    Friend Structure Entry
        Friend PlaylistIndex As Integer
    End Structure

    ''' <summary>
    ''' Library 0, the current library at start (ShapeLibraryPaths.CurrentLibrary), is there from
    ''' the start; LibraryLoader adds the others as they are selected.
    ''' </summary>
    Friend Items(0) As Entry
End Module
