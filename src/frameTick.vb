Module frameTick
    Friend AudioFolder As String
    Friend CurrentFrame As Integer
    Friend CurrentPlaylist As Integer
    Friend Data As Byte()
    Friend FrameTime As Single
    Friend ItemCount As Integer
    Friend Level As Integer
    Friend MaxItems As Integer
    Friend Ratio As Single
End Module
