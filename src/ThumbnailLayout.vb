Module ThumbnailLayout
    Friend Bounds As Rectangle
    Friend SelectedIndex As Integer
End Module
