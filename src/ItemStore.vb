Module ItemStore
    ''' <summary>
    ''' One entry per item of the image layer, indexed as ClipRegionHelpers.ItemIndexes gives:
    ''' whether its cell has a frame and the name of its picture ("" for none).
    ''' </summary>
    Friend Structure StoreItem
        Friend HasFrame As Boolean
        Friend ImageName As String
    End Structure

    Friend Items As StoreItem()

    ''' <summary>
    ''' Opens item itemId (its file is ClipRegionHelpers.ClipPaths(itemId)): its entry takes the
    ''' item's picture (ClipRegionHelpers.ClipImages) and it becomes the selected item. A page or
    ''' list position other than -1 is made current too. result is 1 when the item was opened and
    ''' 0 when its file is gone.
    ''' </summary>
    Friend Sub Open(ByVal itemId As Integer, ByVal pageIndex As Integer, ByVal position As Integer, ByRef result As Integer)
        result = 0
        If Not IO.File.Exists(ClipRegionHelpers.ClipPaths(itemId)) Then Exit Sub
        If Items Is Nothing OrElse Items.Length <= itemId Then ReDim Preserve Items(itemId)
        Items(itemId).ImageName = ClipRegionHelpers.ClipImages(itemId)
        If pageIndex <> -1 Then CellValue.CurrentPageNumber = pageIndex
        If position <> -1 Then ListCache.TopIndex = position
        ClipRegionHelpers.SelectedIndex = itemId
        ClipRegionHelpers.HasSelection = True
        result = 1
    End Sub
End Module
