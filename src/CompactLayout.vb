Module CompactLayout
    Friend ViewerSize As Size
End Module
