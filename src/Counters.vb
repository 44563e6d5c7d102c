Module Counters
    Friend BuildCount As Integer
    Friend CallCount As Integer
    Friend Calls As Integer
    Friend PaintCount As Integer
    Friend Scale As Single
    Friend ShadeColor As Color
    Friend StartupCount As Integer
    Friend TempFileNames As String()
    Friend Ticks As Integer
    Friend Total As Integer
End Module
