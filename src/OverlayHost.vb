Module OverlayHost
    ''' <summary>
    ''' The cover window shown while the viewer switches between maximised and full screen;
    ''' ChangeView sets its style and shows it each time.
    ''' </summary>
    Friend OverlayWindow As New Form
End Module
