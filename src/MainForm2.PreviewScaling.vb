' Scales stored layout measurements from the reference size in OriginalBounds to the overlay
' panel's current client area. For each axis, the far-side value is whatever remains of the client
' size. The file also routes focus changes from the form's editing controls through the highlight,
' deactivation and status helpers, and it releases the back-buffer graphics and canvas.
' LayoutControls needs OriginalBounds to have a nonzero width and height, because every scaled
' value divides by them.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing

Partial Friend Class MainForm2
    Inherits System.Windows.Forms.Form
#Region "Declarations"
    Friend LayoutEnabled As Integer
    Friend PanelBottom As Integer
    Friend PanelWidth As Integer
    Friend ChildWidth As Integer
    Friend BasePanelHeight As Integer
    Friend ChildHeight As Integer
    Friend PanelHeight As Integer
    Friend BaseChildWidth As Integer
#End Region

    Friend Sub LayoutControls()
        Dim counterValue As Integer = Counter.PageCount
        Dim clientHeight As Integer
        Dim scaleValue As Single = ScaleTracker.CurrentScale
        Dim originalWidth As Integer = OriginalBounds.Width
        Dim clientWidth As Integer
        Dim originalHeight As Integer = OriginalBounds.Height
        Dim clientArea As Rectangle = OverlayPanel.ClientRectangle
        clientWidth = clientArea.Width
        clientHeight = clientArea.Height

        ' When layout is disabled or the client area is flagged invalid, every child value is
        ' zeroed instead of scaled.
        If LayoutEnabled = 0 OrElse ClientAreaValid = 0 Then
            ChildXOffset = 0
            ChildYOffsetBottom = 0
            ChildWidth = 0
            ChildHeight = 0
            ChildXOffsetRight = 0
            ChildYOffset = 0
        Else
            ' With an original width of 800 and a client width of 400, a Weight of 100 gives an
            ' offset of 50. CInt rounds halves to even, so 2.5 becomes 2.
            ChildXOffset = CInt(Weight * clientWidth / originalWidth)
            ChildYOffsetBottom = CInt(Indent * clientHeight / originalHeight)
            ChildWidth = CInt(FooterRightMargin * clientWidth / originalWidth)
            ChildHeight = CInt(ColumnCount * clientHeight / originalHeight)
            ' These values are remainders, so the three values on each axis always sum to the
            ' client size. For example, width 400 with offset 50 and child width 300 leaves 50.
            ChildXOffsetRight = clientWidth - ChildXOffset - ChildWidth
            ChildYOffset = clientHeight - ChildYOffsetBottom - ChildHeight
        End If

        ' The panel values are scaled whether or not layout is enabled, using the same pattern,
        ' with PageCount and PanelBottom taking the remainders.
        RowHeight = CInt(ChildWidthRatio * clientWidth / originalWidth)
        ChildHeightRatio = CInt(ScrollOffset * clientHeight / originalHeight)
        PanelWidth = CInt(Elevation * clientWidth / originalWidth)
        PanelHeight = CInt(BodyBottomMargin * clientHeight / originalHeight)
        PageCount = clientWidth - RowHeight - PanelWidth
        PanelBottom = clientHeight - ChildHeightRatio - PanelHeight
    End Sub

    ''' <summary>
    ''' Each focus event increments PrintLayout.CopyCount and makes the sender the current control
    ''' before the helpers see it.
    ''' </summary>
    Friend Sub OnControlGotFocus(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MoveDownButton.GotFocus, GrowButton.GotFocus, MoveUpButton.GotFocus, MoveLeftButton.GotFocus, CenterButton.GotFocus, ShrinkButton.GotFocus, MoveRightButton.GotFocus, InputControl1.GotFocus, InputControl2.GotFocus, InputControl3.GotFocus, InputControl4.GotFocus, SizeComboBox.GotFocus, FontComboBox.GotFocus, LeftRadio.GotFocus, RightRadio.GotFocus, TopRadio.GotFocus, BottomRadio.GotFocus, ColorComboBox.GotFocus, StyleComboBox.GotFocus
        Dim copies As Integer = PrintLayout.CopyCount
        PrintLayout.CopyCount = copies + 1
        Dim focusedControl As System.Windows.Forms.Control = CType(Sender, System.Windows.Forms.Control)
        ' Set before UpdateHighlight, which receives it as an argument.
        CurrentControl = focusedControl
        HighlightHelper.UpdateHighlight(1, focusedControl, LastControl, CurrentControl)
        DeactivateHelper.SetActive(False)
        ' The status context is the form name and the control name joined by a hyphen.
        StatusHelper.SetContext(Me.Name & "-" & focusedControl.Name)
    End Sub

    ''' <summary>
    ''' Both counters are incremented, and their pre-increment sum goes to ScrollState.Position. For
    ''' example, index 3 and level 2 give 5.
    ''' </summary>
    Friend Sub DisposeBackBuffer()
        Dim index As Integer = WindowSettings.CaptionIndex
        Dim level As Single = PathSeparators.Level

        WindowSettings.CaptionIndex = index + 1
        PathSeparators.Level = level + 1
        ScrollState.Position = index + CInt(level)

        ' Each resource is set to Nothing after disposal, so a repeated call skips it.
        If BackBufferGraphics IsNot Nothing Then
            BackBufferGraphics.Dispose()
            BackBufferGraphics = Nothing
        End If

        If Canvas IsNot Nothing Then
            Canvas.Dispose()
            Canvas = Nothing
        End If
    End Sub

End Class
