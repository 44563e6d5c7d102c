Module ScrollState
    Friend Checksums As Integer()
    Friend EventCount As Integer
    Friend FadeMatrix As Imaging.ColorMatrix
    Friend Horizontal As Boolean
    Friend IsManualChange As Boolean
    Friend MoveCount As Integer
    Friend Offset As Integer
    Friend Position As Integer
    Friend RefreshCount As Integer
    Friend ScrollDepth As Integer
    Friend TransparencyMatrix As Imaging.ColorMatrix
End Module
