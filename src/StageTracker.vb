Module StageTracker
    Friend Stage As Integer
    Friend StepIndex As Integer

    ''' <summary>
    ''' Records that step stepIndex of stage stage has been reached.
    ''' </summary>
    Friend Sub Mark(ByVal stage As Integer, ByVal stepIndex As Integer)
        StageTracker.Stage = stage
        StageTracker.StepIndex = stepIndex
    End Sub
End Module
