Module DisplayState
    ''' <summary>
    ''' The main window is there, shown and not minimised, so painting its canvas can be seen.
    ''' </summary>
    Friend Function IsVisible() As Boolean
        Return ProjectInfo.HostForm IsNot Nothing AndAlso ProjectInfo.HostForm.Visible AndAlso ProjectInfo.HostForm.WindowState <> FormWindowState.Minimized
    End Function
End Module
