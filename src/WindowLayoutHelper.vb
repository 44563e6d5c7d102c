Module WindowLayoutHelper
    ''' <summary>
    ''' Shows which of the four display modes is on (First, Layout, View, Render) on the tool bar
    ''' host's mode buttons: the chosen one pushed, the others released.
    ''' </summary>
    Friend Sub SetDisplayFlags(ByVal first As Boolean, ByVal layout As Boolean, ByVal view As Boolean, ByVal render As Boolean)
        With ProjectInfo.ToolBarHost
            If first Then .FirstButton.Pushed = True
            If layout Then .LayoutButton.Pushed = True
            If view Then .ViewButton.Pushed = True
            If render Then .RenderButton.Pushed = True
            .ReleaseModeButtons(Not first, Not layout, Not view, Not render)
        End With
    End Sub
End Module
