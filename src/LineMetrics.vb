Module LineMetrics
    ''' <summary>
    ''' The character height of one formatted run (a ListCache item), measured as
    ''' PreviewRenderer.GetMaxCharacterHeight measures each line.
    ''' </summary>
    Friend Sub MeasureHeight(ByVal itemIndex As Integer, ByVal text As String, ByRef height As Single)
        PreviewRenderer.GetMaxCharacterHeight(text, 1, New Integer() {0, itemIndex}, height)
    End Sub
End Module
