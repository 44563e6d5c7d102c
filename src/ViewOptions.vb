Module ViewOptions
    Friend IsDocked As Boolean
    Friend ShowNotes As Boolean
End Module
