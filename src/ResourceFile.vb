Imports System.Security.Cryptography

Module ResourceFile
    ''' <summary>
    ''' Reads the signed block at position: a signature of signatureLength bytes, then length bytes
    ''' of data, which are returned in stream (still enciphered; StreamDecoder deciphers them).
    ''' The data's MD5 hash must verify against the signature with the maker's public key
    ''' (SignatureHost.RsaProvider). A short read raises 1001; a block that does not verify, or no
    ''' key to verify it with, raises 1003.
    ''' </summary>
    Friend Sub ReadBlock(ByVal source As IO.Stream, ByVal position As Long, ByVal signatureLength As Integer, ByVal length As Integer, ByRef stream As IO.MemoryStream)
        If position < 0 OrElse length < 0 OrElse source.Length - position < signatureLength + CLng(length) Then Err.Raise(1001)
        Dim signature(signatureLength - 1) As Byte
        Dim data(length - 1) As Byte
        source.Position = position
        If source.Read(signature, 0, signatureLength) <> signatureLength Then Err.Raise(1001)
        If source.Read(data, 0, length) <> length Then Err.Raise(1001)
        If SignatureHost.RsaProvider Is Nothing Then Err.Raise(1003)
        Dim hash As Byte() = (New MD5CryptoServiceProvider()).ComputeHash(data)
        If Not SignatureHost.RsaProvider.VerifyHash(hash, CryptoConfig.MapNameToOID("MD5"), signature) Then Err.Raise(1003)
        stream = New IO.MemoryStream(data)
    End Sub
End Module
