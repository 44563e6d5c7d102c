Module ImageRecord
    Friend Options As Integer
End Module
