Module CallCounter
    Friend Calls As Integer
    Friend CloseCount As Integer
    Friend Count As Integer
    Friend CurrentTransition As Integer
    Friend ReportTitle As String
    Friend StepCount As Integer
    Friend Threshold As Integer
    Friend Total As Integer
End Module
