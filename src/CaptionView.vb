Module CaptionView
    ''' <summary>
    ''' The picture display modes show the page and redraw it.
    ''' </summary>
    Friend Sub ShowPicture()
        With TimingState.MainWindow.PagePanel
            .Visible = True
            .Invalidate(True)
        End With
    End Sub
End Module
