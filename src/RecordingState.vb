Module RecordingState
    Friend IsRecording As Boolean
End Module
