''' <summary>
''' What the slider panel's meters report to while the mouse is over them: each meter has a
''' channel number, told BeginHover before ShowTip and EndHover before HideTip.
''' </summary>
Friend Class SliderTarget
    ''' <summary>The channel under the mouse, 0 for none.</summary>
    Friend HoverChannel As Integer
    ''' <summary>The channel whose tip is shown, 0 for none.</summary>
    Friend TipChannel As Integer

    Friend Sub BeginHover(ByVal channel As Integer)
        HoverChannel = channel
    End Sub

    Friend Sub EndHover(ByVal channel As Integer)
        If HoverChannel = channel Then HoverChannel = 0
    End Sub

    ''' <summary>
    ''' A tip is shown only for the channel the mouse is over.
    ''' </summary>
    Friend Sub ShowTip(ByVal channel As Integer)
        If HoverChannel = channel Then TipChannel = channel
    End Sub

    Friend Sub HideTip(ByVal channel As Integer)
        If TipChannel = channel Then TipChannel = 0
    End Sub
End Class
