Module PageRequest
    Friend Column As Integer
End Module
