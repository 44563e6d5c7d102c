Module LibraryWriter
    ''' <summary>
    ''' Writes the library section and then the playlist section, which lie one after the other
    ''' in buffer from position, to outStream as they are.
    ''' </summary>
    Friend Sub WriteSections(ByVal buffer() As Byte, ByVal kind As Integer, ByVal position As Long, ByVal librarySize As Integer, ByVal playlistSize As Integer, ByVal outStream As IO.Stream)
        outStream.Write(buffer, CInt(position), librarySize)
        outStream.Write(buffer, CInt(position) + librarySize, playlistSize)
    End Sub
End Module
