Module SelectionBounds
    Friend Area As Rectangle
    Friend Captions(50) As String
    Friend Limit As Integer
    Friend MciParams As MCI_GENERIC_PARMS
    Friend GenericParams As MCI_GENERIC_PARMS
    Friend RowCount As Integer
    Friend StartTicks As Long
    Friend TrackBarValue As Integer
    Friend WordCount As Integer
End Module
