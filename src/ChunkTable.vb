Module ChunkTable
    Friend DataOffsets As Long()
End Module
