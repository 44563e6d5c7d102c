Module LibraryWriter
    ''' <summary>
    ''' Writes the library section and then the playlist section, which lie one after the other
    ''' in buffer from position, to outStream as they are.
    ''' </summary>
    Friend Sub WriteSections(ByVal buffer() As Byte, ByVal kind As Integer, ByVal position As Long, ByVal librarySize As Integer, ByVal playlistSize As Integer, ByVal outStream As IO.Stream)
        outStream.Write(buffer, CInt(position), librarySize)
        outStream.Write(buffer, CInt(position) + librarySize, playlistSize)
    End Sub

    ''' <summary>
    ''' Saves the library list to the last-session data file PlayerStrings.SessionDataFile1: the
    ''' current library (Int32), the entry count (Int32), then each library's playlist (Int32),
    ''' in LibraryTable order.
    ''' </summary>
    Friend Sub SaveLibrary()
        Using writer As New IO.BinaryWriter(IO.File.Create(PaintHelpers.GetAppDataPath(PlayerStrings.SessionDataFile1)))
            writer.Write(ShapeLibraryPaths.CurrentLibrary)
            writer.Write(LibraryTable.Items.Length)
            For Each entry As LibraryTable.Entry In LibraryTable.Items
                writer.Write(entry.PlaylistIndex)
            Next
        End Using
    End Sub
End Module
