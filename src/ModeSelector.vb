Module ModeSelector
    ''' <summary>
    ''' Shows the main window's player panels in the layout modes 1 to 3 and hides them otherwise.
    ''' </summary>
    Friend Sub ApplyMode()
        With TimingState.MainWindow
            If LayoutState.Mode >= 1 AndAlso LayoutState.Mode <= 3 Then
                .ShowPlayerPanels()
            Else
                .HidePlayerPanels()
            End If
        End With
    End Sub
End Module
