Module ClipboardState
    Friend position As Integer
    Friend SavedLocation As Point
    Friend Saved As IDataObject
End Module
