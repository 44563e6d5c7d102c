Module FontStyleTable
    Friend FontEntries As TextRenderModule.StringFormatStyle()
    Friend MarkerImage As Bitmap
    Friend SectionOffsets(9) As Integer
    Friend SourceBitmap As Bitmap
    Friend UsageCounts As Integer()
End Module
