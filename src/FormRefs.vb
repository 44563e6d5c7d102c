Module FormRefs
    Private panel As EntryDetailPanel

    ''' <summary>
    ''' The panel that shows the details of the entry under the mouse, on the main window.
    ''' </summary>
    Friend ReadOnly Property DetailPanel() As EntryDetailPanel
        Get
            If panel Is Nothing OrElse panel.IsDisposed Then
                panel = New EntryDetailPanel
                panel.Parent = TimingState.MainWindow
            End If
            Return panel
        End Get
    End Property
End Module
