Module RowTable
    Friend TargetShiftX As Integer
End Module
