Module MediaStreams
    Friend DecryptStream As System.Security.Cryptography.CryptoStream
    Friend DefaultMode As Integer
End Module
