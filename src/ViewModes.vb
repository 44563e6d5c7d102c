Module ViewModes
    ''' <summary>
    ''' The toolbar host's view commands 31, 32 and 33 select the viewer's modes 2 (full screen),
    ''' 3 (maximized) and 4 (windowed). ChangeView reads the flags of the mode being left, so it
    ''' runs before SetViewMode records the new one.
    ''' </summary>
    Friend Sub SetMode(ByVal viewCommand As Integer)
        Dim viewMode As Integer = viewCommand - 29
        DglViewerHelpers.ChangeView(viewMode)
        DglViewerHelpers.SetViewMode(viewMode)
    End Sub

    Friend Sub ShowNormal()
        SetMode(33)
    End Sub
End Module
