Module TextView
    ''' <summary>
    ''' The text display mode shows the notes text again and redraws it.
    ''' </summary>
    Friend Sub Recover()
        With TimingState.MainWindow.NotesTextBox
            .Visible = True
            .BringToFront()
            .Invalidate()
        End With
    End Sub
End Module
