Module Counter
    Friend CurrentTotal As Integer
    Friend Drift As Single
    Friend FrameCount As Integer
    Friend IsRunning As Boolean
    Friend LastMouseX As Integer
    Friend LocationTotal As Integer
    Friend MarginBottom As Single
    Friend PageCount As Integer
    Friend Rate As Single
    Friend Ratio As Single
    Friend Value As Integer
End Module
