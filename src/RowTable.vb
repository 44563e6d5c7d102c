Module RowTable
    Friend TargetShiftX As Integer
    Friend Rows As LayoutModule.GridLayout()
End Module
