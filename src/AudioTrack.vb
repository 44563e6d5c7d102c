Module AudioTrack
    Friend FileName As String
    Friend IsLoaded As Boolean
End Module
