Module RestoreHandler
    ''' <summary>
    ''' Restoring the maximised main window puts it back at the bounds saved for the window view.
    ''' </summary>
    Friend Sub FromMaximized()
        With TimingState.MainWindow
            .WindowState = FormWindowState.Normal
            If Not WindowBounds.SavedBounds.IsEmpty Then .DesktopBounds = WindowBounds.SavedBounds
        End With
        WindowState2.IsMaximizedView = False
    End Sub
End Module
