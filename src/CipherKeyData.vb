Module CipherKeyData
    Friend KeyBytes As Byte()
End Module
