Module ClipboardState
    Friend Anchor As Point
    Friend position As Integer
    Friend SavedLocation As Point
    Friend Saved As IDataObject
End Module
