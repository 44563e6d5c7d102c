Module ClosingCounter
    Friend AudioFileNames As String()
    Friend BackColor As Color
    Friend Count As Integer
    Friend LocationCount As Integer
    Friend Summary As String
    Friend Total As Single
End Module
