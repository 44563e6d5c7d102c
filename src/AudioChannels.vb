Module AudioChannels
    Friend Effects As Single
End Module
