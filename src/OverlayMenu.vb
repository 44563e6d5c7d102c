Module OverlayMenu
    ''' <summary>
    ''' Closes the overlay window's shortcut menu if one is open; the pending archive request is
    ''' then answered.
    ''' </summary>
    Friend Sub HideMenu()
        If OverlayHost.OverlayWindow IsNot Nothing AndAlso OverlayHost.OverlayWindow.ContextMenuStrip IsNot Nothing Then
            OverlayHost.OverlayWindow.ContextMenuStrip.Close()
        End If
        ArchiveSettings.IsArchiveEnabled = False
    End Sub
End Module
