Module ArchiveState
    ''' <summary>
    ''' The optional archive writer (Reset, Prepare, Write(text)); none is set up, so the summary
    ''' dialog skips the archive step.
    ''' </summary>
    Friend Writer As Object
End Module
