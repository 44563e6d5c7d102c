Module NavigationHelpers
    ''' <summary>
    ''' Kind 1 looks up a row: target is the page, from PageRange.FirstPage to
    ''' MeasurementSet.LastPage, whose rows include it, or -1 when none does.
    ''' </summary>
    Friend Sub FindPageOfRow(ByVal kind As Integer, ByVal index As Integer, ByRef target As Integer)
        Dim page As Integer
        target = -1
        If kind <> 1 Then Exit Sub
        For page = PageRange.FirstPage To MeasurementSet.LastPage
            If ChartDefaults.Pages(page).FirstRow <= index AndAlso index <= ChartDefaults.Pages(page).LastRow Then
                target = page
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' How far (0 to 1) step transitionIndex is through a transition of CallCounter.StepCount
    ''' steps; with no effect (kind 0) or no steps the transition is complete at once.
    ''' </summary>
    Friend Sub GetTransitionProgress(ByVal transitionIndex As Integer, ByVal kind As Integer, ByVal mode As Integer, ByRef progress As Single)
        If kind = 0 OrElse CallCounter.StepCount <= 0 Then
            progress = 1.0F
            Exit Sub
        End If
        progress = Math.Min(1.0F, Math.Max(0.0F, CSng(transitionIndex) / CallCounter.StepCount))
    End Sub
End Module
