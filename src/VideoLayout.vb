Module VideoLayout
    Friend Bounds As Rectangle
    Friend SelectedIndex As Integer
End Module
