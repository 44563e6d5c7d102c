Module TitleOptions
    Friend ShowVersion As Boolean
End Module
