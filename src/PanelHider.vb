Module PanelHider
    ''' <summary>
    ''' Hides the main window's floating panes (the right pane, the detail pane and the tag box),
    ''' each when its flag is set.
    ''' </summary>
    Friend Sub HidePanels(ByVal hideRight As Boolean, ByVal hideDetail As Boolean, ByVal hideTag As Boolean)
        With TimingState.MainWindow
            If hideRight Then .RightPane.Visible = False
            If hideDetail Then .DetailPane.Visible = False
            If hideTag Then .TagBox.Visible = False
        End With
    End Sub
End Module
