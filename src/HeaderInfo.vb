Module HeaderInfo
    Friend Revision As Byte
End Module
