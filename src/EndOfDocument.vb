Module EndOfDocument
    ''' <summary>
    ''' The reading position has arrived at the document's last position: the session is finished,
    ''' which ends the page wait loop (MenuModule.RunPageLoop).
    ''' </summary>
    Friend Sub Notify()
        SessionState.IsFinished = True
    End Sub
End Module
