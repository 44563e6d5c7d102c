Module CipherIvData
    Friend IvBytes As Byte()
End Module
