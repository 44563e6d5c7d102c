Module ForePalette
    Friend Colors As Color()
End Module
