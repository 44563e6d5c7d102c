Module SoundIndex
    Friend KeyBlocks As Short()
End Module
