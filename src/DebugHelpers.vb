Module DebugHelpers
    ''' <summary>
    ''' With the debug flag (EffectDefaults.Flags(16)) set, callers mark the steps they reach in
    ''' the trace log.
    ''' </summary>
    Friend Sub Checkpoint(ByVal stepNumber As Integer)
        Trace.WriteLine("Checkpoint " & stepNumber.ToString())
    End Sub
End Module
