Module ViewMode
    ''' <summary>
    ''' Display mode 1 shows lines, markers or sections, 2 images (PlayerUiHelper.ResetImageLayout
    ''' reads it).
    ''' </summary>
    Friend Sub SwitchTo(ByVal mode As Integer)
        DisplayMode.Current = mode
    End Sub
End Module
