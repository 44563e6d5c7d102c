Module DisplayRefresher
    ''' <summary>
    ''' Repaints the target form now.
    ''' </summary>
    Friend Sub Run()
        TimingState.TargetForm.Refresh()
    End Sub
End Module
