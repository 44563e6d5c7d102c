Module TitleList
    Friend Titles As String()
End Module
