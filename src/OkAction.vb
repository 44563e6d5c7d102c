Module OkAction
    ''' <summary>
    ''' Checks the word typed in each open section: a section whose word is found is done (state
    ''' 2). The focus then goes to the next section still open.
    ''' </summary>
    Friend Sub Run()
        Dim section As Integer
        Dim found As Boolean
        Dim wordIndex As Integer
        With TimingState.MainWindow
            For section = 1 To ClipRegionHelpers.SectionCount
                If ClipRegionHelpers.SectionStates(section) <> 2 Then
                    .FindMatchingWord(section, found, wordIndex)
                    If found Then ClipRegionHelpers.SectionStates(section) = 2
                End If
            Next
            .RefreshControls()
            If ClipRegionHelpers.SectionCount > 0 Then .FocusNextEnabledControl()
        End With
    End Sub
End Module
