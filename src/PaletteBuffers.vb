Module PaletteBuffers
    Friend PaletteIndex As Short()
    Friend Const PaletteSize As Integer = 42
    Friend Const ChannelCount As Integer = 3
    Friend IsPlaybackHeld As Boolean
    ''' <summary>
    ''' Holds 51 elements, indices 0 to 50.
    ''' </summary>
    Friend PaletteEntries(50) As Integer
    Friend ShadowColor As Color = Color.FromArgb(255, 48, 208, 64)
End Module
