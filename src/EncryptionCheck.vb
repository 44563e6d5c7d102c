Module EncryptionCheck
    ''' <summary>
    ''' A document's parts are enciphered with the maker's key; they can be read only when
    ''' CipherSettings holds the cipher (as StreamDecoder requires).
    ''' </summary>
    Friend Sub CanRead(ByRef canRead As Boolean)
        canRead = CipherSettings.Algorithm IsNot Nothing
    End Sub
End Module
