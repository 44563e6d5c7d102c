Module TrackNumbers
    Friend Numbers As Integer()
End Module
