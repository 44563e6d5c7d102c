Module SecureStreamState
    Friend HostForm As Form
    Friend IsAuthenticated As Boolean
    Friend IsEncrypting As Boolean
    Friend ProcessedBytes As Integer
    Friend ProgressRatio As Single
End Module
