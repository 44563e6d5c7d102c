Module NoteTable
    ''' <summary>
    ''' Only index 3 is read.
    ''' </summary>
    Friend Lengths(3) As Integer
End Module
