Module LibraryLoader
    ''' <summary>
    ''' Makes libraryIndex the current library. A library not selected before gets its entry in
    ''' LibraryTable, showing playlist 0.
    ''' </summary>
    Friend Sub SelectLibrary(ByVal libraryIndex As Integer)
        If libraryIndex > LibraryTable.Items.Length - 1 Then
            ReDim Preserve LibraryTable.Items(libraryIndex)
        End If
        ShapeLibraryPaths.CurrentLibrary = libraryIndex
    End Sub
End Module
