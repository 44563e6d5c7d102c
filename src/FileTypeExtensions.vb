Module FileTypeExtensions
    Friend ColorIndex As Integer
    Friend CurrentExtension As String
    Friend Extension As String
    Friend FileExtensions As Boolean
    Friend Offsets As Integer()
    Friend SelectedIndex As Integer
End Module
