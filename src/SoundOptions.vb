Module SoundOptions
    Friend HoverSounds As Boolean
End Module
