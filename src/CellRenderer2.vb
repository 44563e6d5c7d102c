Module CellRenderer2
    ''' <summary>
    ''' Minimises the main window and hides the windows it owns; MinimizeHelper.Restore shows them
    ''' again.
    ''' </summary>
    Friend Sub OnMinimize()
        For Each owned As Form In TimingState.MainWindow.OwnedForms
            owned.Visible = False
        Next
        TimingState.MainWindow.WindowState = FormWindowState.Minimized
    End Sub
End Module
