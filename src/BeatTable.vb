Module BeatTable
    Friend Values As Integer()
End Module
