Module CursorTracker
    Friend ReadOnly RangeCursor As New CursorPosition()

    ''' <summary>
    ''' The mouse position over a display; the indicators blink once per caret blink time.
    ''' </summary>
    Friend Class CursorPosition
        Friend Position As Point
        Private lastBlink As Integer

        Friend Sub UpdatePosition(ByVal display As PlayerDisplay, ByRef blinkNow As Boolean)
            Position = display.DisplayPanel.PointToClient(Cursor.Position)
            blinkNow = Environment.TickCount - lastBlink >= SystemInformation.CaretBlinkTime
            If blinkNow Then lastBlink = Environment.TickCount
        End Sub
    End Class
End Module
