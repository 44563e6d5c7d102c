Module SignatureHost
    Friend RsaProvider As System.Security.Cryptography.RSACryptoServiceProvider
    Friend SignatureWindow As SignatureForm
End Module
