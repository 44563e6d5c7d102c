Module CipherSettings
    Friend Algorithm As System.Security.Cryptography.SymmetricAlgorithm
End Module
