Module SearchHelpers
    ''' <summary>
    ''' Shows the window, restored if it was minimised, and brings it to the front.
    ''' </summary>
    Friend Sub OpenWindow(ByVal window As Form)
        If window.WindowState = FormWindowState.Minimized Then
            window.WindowState = FormWindowState.Normal
        End If
        window.Show()
        window.Activate()
    End Sub

    Friend Sub ShowError(ByVal message As String)
        MsgBox(message, MsgBoxStyle.Critical)
    End Sub

    ''' <summary>
    ''' Drops the stale cached image, so the main window repaints from the current results.
    ''' </summary>
    Friend Sub RefreshResults()
        BitmapCache.IsStale = False
        PatternCache.Reset()
        TimingState.MainWindow.Invalidate(True)
    End Sub

    ''' <summary>
    ''' The format ranges (numbered from 1) of cell cellIndex's text: one range over the whole text
    ''' in the item's font and plain style.
    ''' </summary>
    Friend Sub GetFormatRanges(ByVal layer As Integer, ByVal cellIndex As Integer, ByRef rangeCount As Integer, ByRef fontIds() As Integer, ByRef rangeStyles() As Integer, ByRef rangeStarts() As Integer, ByRef rangeEnds() As Integer)
        rangeCount = 1
        fontIds = New Integer() {0, ListCache.Items(cellIndex).FontIndex}
        rangeStyles = New Integer() {0, 0}
        rangeStarts = New Integer() {-1, 0}
        rangeEnds = New Integer() {-1, Integer.MaxValue}
    End Sub

    ''' <summary>
    ''' The box of image slot slotIndex (FontCatalog.Slots).
    ''' </summary>
    Friend Sub GetImageBounds(ByVal slotIndex As Integer, ByRef bounds As Rectangle)
        With FontCatalog.Slots(slotIndex)
            bounds = New Rectangle(.X, .Y, .Width, .Height)
        End With
    End Sub
End Module
