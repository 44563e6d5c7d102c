Module GroupReplay
    ''' <summary>
    ''' Plays every enabled slot again from its start.
    ''' </summary>
    Friend Sub Start()
        Dim slot As Integer
        With TimingState.MainWindow
            For slot = 1 To 4
                If .SlotEnabled(slot) Then
                    .SetPosition(slot, .TrackStarts(slot))
                    .PlayTrack(slot, True)
                End If
            Next
        End With
    End Sub
End Module
