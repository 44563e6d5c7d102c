' Holds one shared RSACryptoServiceProvider and one string, both Nothing until assigned.
Imports System.Security.Cryptography

Module LicenseCrypto

    Friend Rsa As RSACryptoServiceProvider
    Friend KeyText As String

End Module
