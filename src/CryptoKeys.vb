Module CryptoKeys
    Friend ImageDefaults As Single
    Friend PendingKey As String
End Module
