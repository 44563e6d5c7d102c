Module NameUtils
    ''' <summary>
    ''' Fills bounds with where form is to open: its size, at the saved location or, when none was
    ''' saved, centred on the screen along each axis whose mode is 2; then moved fully onto the
    ''' screen's working area.
    ''' </summary>
    Friend Sub PlaceForm(ByVal horizontalMode As Integer, ByVal verticalMode As Integer, ByVal form As Form, ByRef bounds As Rectangle)
        Dim area As Rectangle = Screen.FromPoint(bounds.Location).WorkingArea
        Dim isSaved As Boolean = Not bounds.Location.IsEmpty
        bounds.Size = form.Size
        If Not isSaved AndAlso horizontalMode = 2 Then bounds.X = area.Left + (area.Width - bounds.Width) \ 2
        If Not isSaved AndAlso verticalMode = 2 Then bounds.Y = area.Top + (area.Height - bounds.Height) \ 2
        bounds.X = Math.Max(area.Left, Math.Min(bounds.X, area.Right - bounds.Width))
        bounds.Y = Math.Max(area.Top, Math.Min(bounds.Y, area.Bottom - bounds.Height))
    End Sub
End Module
