Module SignalSettings
    Friend LabelCaptions As String() = {}
    Friend TimestampHistory(9) As Long
    Friend WeightValues(8) As Integer
    Friend DelayTaps As Integer()
End Module
