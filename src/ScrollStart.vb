Module ScrollStart
    ''' <summary>
    ''' Notes the row the scroll starts from (ScrollState.Offset) and moves to the new value.
    ''' </summary>
    Friend Sub Begin(ByVal e As System.Windows.Forms.ScrollEventArgs)
        ScrollState.Offset = ReportLayout.CurrentRow
        ReportLayout.CurrentRow = e.NewValue
    End Sub
End Module
