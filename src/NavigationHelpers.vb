Module NavigationHelpers
    ''' <summary>
    ''' Kind 1 looks up a row: target is the page, from PageRange.FirstPage to
    ''' MeasurementSet.SampleIndex, whose rows include it, or -1 when none does.
    ''' </summary>
    Friend Sub SelectTarget(ByVal kind As Integer, ByVal index As Integer, ByRef target As Integer)
        Dim page As Integer
        target = -1
        If kind <> 1 Then Exit Sub
        For page = PageRange.FirstPage To MeasurementSet.SampleIndex
            If ChartDefaults.Pages(page).FirstRow <= index AndAlso index <= ChartDefaults.Pages(page).LastRow Then
                target = page
                Exit Sub
            End If
        Next
    End Sub
End Module
