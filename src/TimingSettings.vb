Module TimingSettings
    Friend ActiveTimer As System.Windows.Forms.Timer
    Friend Captions As String()
    Friend MarkerHeight As Integer
    Friend MessageDialog As MessageForm
    Friend Player As PositionPlayer
    Friend ScaledSize As Integer
    Friend StartTime As Integer
    Friend TransitionHeight As Integer
End Module
