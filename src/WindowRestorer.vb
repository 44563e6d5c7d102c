''' <summary>
''' Brings the main window back from minimised.
''' </summary>
Friend Class WindowRestorer
    ''' <summary>
    ''' A minimised main window is shown in its normal state again, with its owned windows.
    ''' </summary>
    Friend Sub Restore()
        If TimingState.MainWindow.WindowState = FormWindowState.Minimized Then
            TimingState.MainWindow.WindowState = FormWindowState.Normal
        End If
        MinimizeHelper.Restore()
    End Sub
End Class
