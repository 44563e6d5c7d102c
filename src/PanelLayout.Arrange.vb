Partial Module PanelLayout
    ''' <summary>
    ''' Lays the main window's panels out again and keeps the size of its control panel.
    ''' </summary>
    Friend Sub Arrange()
        TimingState.MainWindow.ArrangePanels()
        PanelSize = TimingState.MainWindow.ControlPanel.Size
    End Sub
End Module
