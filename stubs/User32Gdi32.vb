' Stand-ins for the user32 and gdi32 calls that the program makes: the state of one key, and the GDI
' printer escape, which has no device context to act on here.
Partial Friend Module User32Interop
    ''' <summary>The state of one virtual key: high bit (&amp;H80) set while it is down. Only the modifier
    ''' keys and mouse buttons can be read here; any other key reads as up.</summary>
    Friend Sub GetKeyboardState(ByVal keyCode As Integer, ByRef state As Integer)
        Dim down As Boolean
        Select Case CType(keyCode, Keys)
            Case Keys.ShiftKey : down = (Control.ModifierKeys And Keys.Shift) <> 0
            Case Keys.ControlKey : down = (Control.ModifierKeys And Keys.Control) <> 0
            Case Keys.Menu : down = (Control.ModifierKeys And Keys.Alt) <> 0
            Case Keys.LButton : down = (Control.MouseButtons And MouseButtons.Left) <> 0
            Case Keys.RButton : down = (Control.MouseButtons And MouseButtons.Right) <> 0
            Case Keys.MButton : down = (Control.MouseButtons And MouseButtons.Middle) <> 0
        End Select
        state = If(down, &H80, 0)
    End Sub
End Module

Partial Friend Module GraphicsApi
    ''' <summary>GDI Escape: with no device context under this platform no escape is supported, which
    ''' GDI reports as 0.</summary>
    Friend Function Escape(ByVal hdc As Integer, ByVal escapeCode As Integer, ByVal inputSize As Integer, ByVal inputData As Integer, ByVal outputData As Integer) As Integer
        Return 0
    End Function
End Module
