Module CellSizing
    Friend BaseSize As Integer
    Friend ItemNames As String()
    Friend Value As Integer
    Friend Weight As Single
End Module
