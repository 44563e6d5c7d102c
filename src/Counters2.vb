''' <summary>
''' Four program-wide Integer counters, shared by all callers and starting at zero.
''' </summary>
Module Counters2

    Friend Current As Integer
    Friend Total As Integer
    Friend LastPageIndex As Integer
    Friend Pending As Integer

End Module
