Module MinimizeHelper
    ''' <summary>
    ''' Restoring the minimised main window shows its owned windows again.
    ''' </summary>
    Friend Sub Restore()
        For Each owned As Form In TimingState.MainWindow.OwnedForms
            owned.Visible = True
        Next
    End Sub
End Module
