Module SignatureKeys
    Friend RsaProvider As System.Security.Cryptography.RSACryptoServiceProvider
End Module
