' Stand-ins for the user32 and gdi32 calls that the program makes: the state of one key, and the GDI
' printer escape, which has no device context to act on here.
Partial Friend Module User32Interop
    ''' <summary>The state of one virtual key: high bit (&amp;H80) set while it is down. Only the modifier
    ''' keys and mouse buttons can be read here; any other key reads as up.</summary>
    Friend Sub GetKeyState(ByVal keyCode As Integer, ByRef state As Integer)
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

Partial Friend Module GraphicsApi
    Private m_Printer As System.Drawing.Printing.PrinterSettings

    ''' <summary>The printer's measurement graphics, which Mono does not make: a graphics at the printer's
    ''' resolution. The printer is remembered for the GetDeviceCaps calls that follow.</summary>
    Friend Function CreateMeasurementGraphics(ByVal printer As System.Drawing.Printing.PrinterSettings) As Graphics
        m_Printer = printer
        Dim dpi As Integer = PrinterDpi()
        Dim canvas As New Bitmap(1, 1)
        canvas.SetResolution(dpi, dpi)
        Return Graphics.FromImage(canvas)
    End Function

    Private Function PrinterDpi() As Integer
        Dim resolution As System.Drawing.Printing.PrinterResolution = m_Printer.DefaultPageSettings.PrinterResolution
        ' A resolution given only as a kind (draft, low...) has no dots per inch; 300 stands in for it.
        Return If(resolution.X > 0, resolution.X, 300)
    End Function

    ''' <summary>GDI GetDeviceCaps for the printer of the last measurement graphics: HORZRES (8), VERTRES
    ''' (10), LOGPIXELSX/Y (88, 90), PHYSICALWIDTH/HEIGHT (110, 111), PHYSICALOFFSETX/Y (112, 113), in
    ''' device units; 0 for any other index, as GDI answers an index a printer does not have.</summary>
    Friend Function GetDeviceCaps(ByVal hdc As IntPtr, ByVal index As Integer) As Integer
        If m_Printer Is Nothing Then Return 0
        Dim page As System.Drawing.Printing.PageSettings = m_Printer.DefaultPageSettings
        Dim dpi As Integer = PrinterDpi()
        Dim width As Integer = page.PaperSize.Width, height As Integer = page.PaperSize.Height
        Dim marginX As Integer = CInt(page.HardMarginX), marginY As Integer = CInt(page.HardMarginY)
        If page.Landscape Then
            width = page.PaperSize.Height : height = page.PaperSize.Width
            marginX = CInt(page.HardMarginY) : marginY = CInt(page.HardMarginX)
        End If
        ' PageSettings measures in hundredths of an inch.
        Select Case index
            Case 8 : Return (width - 2 * marginX) * dpi \ 100
            Case 10 : Return (height - 2 * marginY) * dpi \ 100
            Case 88, 90 : Return dpi
            Case 110 : Return width * dpi \ 100
            Case 111 : Return height * dpi \ 100
            Case 112 : Return marginX * dpi \ 100
            Case 113 : Return marginY * dpi \ 100
            Case Else : Return 0
        End Select
    End Function
End Module
