Module ClipboardState
    Friend Anchor As Point
    Friend position As Integer
    Friend SavedLocation As Point
End Module
