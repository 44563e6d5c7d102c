Module CryptoStore
    Friend CommandId As Integer
    Friend HashSize As Integer
    Friend ModeId As Integer
    Friend Profile As Integer
End Module
