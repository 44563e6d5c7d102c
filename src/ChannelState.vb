Module ChannelState
    Friend Current As Byte
End Module
