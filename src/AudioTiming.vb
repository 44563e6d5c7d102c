Module AudioTiming
    Friend CurrentSize As Integer
    Friend Marks As Integer()
    Friend SingleItemSpecial As String
    Friend Values As Integer()
End Module
