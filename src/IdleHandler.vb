Module IdleHandler
    ''' <summary>
    ''' Plays on every paused slot from where it stopped.
    ''' </summary>
    Friend Sub Run()
        Dim slot As Integer
        With TimingState.MainWindow
            For slot = 1 To 4
                If .SlotEnabled(slot) AndAlso .SlotPaused(slot) Then
                    .SlotPaused(slot) = False
                    .PlayTrack(slot, False)
                End If
            Next
        End With
    End Sub
End Module
