Friend Class PreviewForm

    ''' <summary>The page the page meter's knob points at while it is held, 0 when none.</summary>
    Friend PendingPage As Integer
    ''' <summary>Whether the mouse is over the page meter, and whether its tip is shown.</summary>
    Friend IsHovered As Boolean
    Friend IsTipShown As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' A docked viewer takes the main area the main window computes for it.
    ''' </summary>
    Friend Sub ApplyBounds(ByVal area As Rectangle)
        Me.Bounds = area
    End Sub

    Friend Sub BeginHover()
        IsHovered = True
    End Sub

    Friend Sub EndHover()
        IsHovered = False
    End Sub

    ''' <summary>
    ''' The tip is shown only while the mouse is over the meter.
    ''' </summary>
    Friend Sub ShowTip()
        If IsHovered Then IsTipShown = True
    End Sub

    Friend Sub HideTip()
        IsTipShown = False
    End Sub

    ''' <summary>
    ''' A press on the page meter shows the page under the knob; a drag goes on to the next
    ''' page under it; the release makes the last one the current page (CellValue.CurrentPageNumber).
    ''' </summary>
    Friend Sub PreviewPage(ByVal page As Integer)
        PendingPage = page
        Me.Invalidate()
    End Sub

    Friend Sub GoToPage(ByVal page As Integer)
        PendingPage = page
        Me.Invalidate()
    End Sub

    Friend Sub CommitPage()
        If PendingPage > 0 Then CellValue.CurrentPageNumber = PendingPage
        PendingPage = 0
        Me.Invalidate()
    End Sub
End Class
