Module BackPalette
    Friend Colors As Color()
End Module
