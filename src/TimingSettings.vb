Module TimingSettings
    Friend MarkerHeight As Integer
    Friend MessageDialog As MessageForm
    Friend ScaledSize As Integer
    Friend StartTime As Integer
    Friend TransitionHeight As Integer
End Module
