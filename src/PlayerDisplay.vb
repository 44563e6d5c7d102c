''' <summary>
''' A player's display: the panel it draws on (also the canvas control that is repainted), the pixel
''' format of its drawing bitmap, and its blinking indicators.
''' </summary>
Friend Class PlayerDisplay
    Friend ReadOnly DisplayPanel As Panel
    Friend ReadOnly CanvasPixelFormat As Imaging.PixelFormat = Imaging.PixelFormat.Format32bppArgb
    ''' <summary>Whether each indicator is lit.</summary>
    Friend ReadOnly IndicatorLit As New Dictionary(Of Integer, Boolean)

    Friend Sub New(ByVal panel As Panel)
        DisplayPanel = panel
    End Sub

    Friend ReadOnly Property Canvas As Panel
        Get
            Return DisplayPanel
        End Get
    End Property

    ''' <summary>
    ''' Switches indicator on or off times times and repaints the display.
    ''' </summary>
    Friend Sub Blink(ByVal indicator As Integer, ByVal times As Integer)
        Dim lit As Boolean
        IndicatorLit.TryGetValue(indicator, lit)
        If times Mod 2 = 1 Then IndicatorLit(indicator) = Not lit
        DisplayPanel.Invalidate()
    End Sub
End Class
