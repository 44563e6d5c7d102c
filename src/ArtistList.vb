Module ArtistList
    Friend Artists As String()
End Module
