Module ScaleTracker
    Friend Amount As Single
    Friend BaseValue As Single
    Friend Delta As Single
    Friend CurrentScale As Single
    Friend Factor As Single
    Friend Level As Single
    Friend Offset As Single
    Friend Scale As Single
    Friend Value As Single
    Friend CurrentOffset As Integer
    Friend Index As Integer
    Friend OffsetCount As Integer
    Friend PanelPaints As Integer
    Friend Percent As Integer
    Friend TickCount As Integer
    Friend Ticks As Integer
    Friend CurrentFile As String
    Friend LastFileName As String
    Friend Label As String
End Module
