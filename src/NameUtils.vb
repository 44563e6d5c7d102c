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

    ''' <summary>
    ''' While clipping is on, the area just painted (the visible clip of Graphics2) is added to the
    ''' hit area of item index of layer kind (ClipRegionHelpers.AreaTypes, AreaIds, AreaRegions);
    ''' part 1 is its frame and part 2 its fill, both count as the item.
    ''' </summary>
    Friend Sub AddHitArea(ByVal kind As Integer, ByVal index As Integer, ByVal part As Integer)
        Dim count As Integer
        If ClipRegionHelpers.AreaIds IsNot Nothing Then count = UBound(ClipRegionHelpers.AreaIds)
        For i As Integer = 1 To count
            If ClipRegionHelpers.AreaTypes(i) = kind AndAlso ClipRegionHelpers.AreaIds(i) = index Then
                ClipRegionHelpers.AreaRegions(i).Union(ClipRegionHelpers.Graphics2.Clip)
                Exit Sub
            End If
        Next
        count += 1
        ReDim Preserve ClipRegionHelpers.AreaIds(count)
        ReDim Preserve ClipRegionHelpers.AreaTypes(count)
        ReDim Preserve ClipRegionHelpers.AreaRegions(count)
        ClipRegionHelpers.AreaIds(count) = index
        ClipRegionHelpers.AreaTypes(count) = kind
        ClipRegionHelpers.AreaRegions(count) = ClipRegionHelpers.Graphics2.Clip
    End Sub
End Module
