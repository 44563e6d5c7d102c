Imports System.Security.Cryptography

Module StreamDecoder
    ''' <summary>
    ''' Puts the document cipher in front of the stream (CryptoState.CipherStream), with the key
    ''' ThreadHelper.SelectKey chose. Without the maker's key material the part is refused with
    ''' error 1003.
    ''' </summary>
    Friend Sub Attach(ByVal stream As IO.Stream)
        If CipherSettings.Algorithm Is Nothing Then Err.Raise(1003)
        CryptoState.CipherStream = New CryptoStream(stream, CipherSettings.Algorithm.CreateDecryptor(), CryptoStreamMode.Read)
    End Sub
End Module
