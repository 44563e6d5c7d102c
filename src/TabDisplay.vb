Module TabDisplay
    ''' <summary>
    ''' Repaints the main window's tab pages (playlist, library and options panels) after their
    ''' contents or visibility changed.
    ''' </summary>
    Friend Sub UpdateTabs()
        With ScreenHelper.MainWindow
            .PlaylistPanel.Refresh()
            .LibraryPanel.Refresh()
            .OptionsPanel.Refresh()
        End With
    End Sub
End Module
