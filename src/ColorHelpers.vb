Module ColorHelpers
    ''' <summary>
    ''' Mixes color half and half with tint, keeping color's alpha: a selected entry's fill.
    ''' </summary>
    Friend Sub AdjustColor(ByVal tint As Color, ByVal index As Integer, ByRef color As Color)
        color = Color.FromArgb(color.A, (CInt(color.R) + tint.R) \ 2, (CInt(color.G) + tint.G) \ 2, (CInt(color.B) + tint.B) \ 2)
    End Sub
End Module
