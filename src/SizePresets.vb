Module SizePresets
    Friend Standard As Size
End Module
