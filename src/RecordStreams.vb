Imports System.IO
Imports System.Security.Cryptography

Module RecordStreams
    ''' <summary>
    ''' Deciphers the records of blob with key into stream. The records are enciphered with the
    ''' maker's key; without it (key or CipherSettings.Algorithm unset) they are refused with
    ''' error 1003. An empty blob for count records is a read error (1001).
    ''' </summary>
    Friend Sub Extract(ByVal kind As Integer, ByVal blob As Byte(), ByVal count As Integer, ByVal key As Byte(), ByRef stream As MemoryStream)
        If blob Is Nothing OrElse (count > 0 AndAlso blob.Length = 0) Then Err.Raise(1001)
        If key Is Nothing OrElse CipherSettings.Algorithm Is Nothing Then Err.Raise(1003)
        stream = New MemoryStream()
        Using decipher As New CryptoStream(New MemoryStream(blob), CipherSettings.Algorithm.CreateDecryptor(key, CipherSettings.Algorithm.IV), CryptoStreamMode.Read)
            decipher.CopyTo(stream)
        End Using
    End Sub
End Module
