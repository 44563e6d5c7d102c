Module PaneLayout
    ''' <summary>
    ''' A pane's bounds are those of its style, which are relative to the page (PagePanel), moved
    ''' into the main window's coordinates.
    ''' </summary>
    Friend Sub GetPaneBounds(ByVal pane As Integer, ByVal style As Integer, ByRef bounds As Rectangle)
        With RichTextDefaults.Styles(style)
            bounds = New Rectangle(.X, .Y, .Width, .Height)
        End With
        bounds.Offset(TimingState.MainWindow.PagePanel.Location)
    End Sub
End Module
