Module TextEntry
    Friend SelectedIndex As Integer
    Friend Text As String
End Module
