Module ThumbnailCache
    ''' <summary>
    ''' Makes each page's thumbnail (ClipRegionHelpers.PageThumbnails, pages 1 to PageCount) anew
    ''' from its page image, ThumbnailWidth by ThumbnailHeight; a page with no image has none.
    ''' </summary>
    Friend Sub Rebuild()
        For i As Integer = 1 To ClipRegionHelpers.PageCount
            If ClipRegionHelpers.PageThumbnails(i) IsNot Nothing Then
                ClipRegionHelpers.PageThumbnails(i).Dispose()
                ClipRegionHelpers.PageThumbnails(i) = Nothing
            End If
            If ClipRegionHelpers.PageImages(i) IsNot Nothing Then
                ClipRegionHelpers.PageThumbnails(i) = ClipRegionHelpers.PageImages(i).GetThumbnailImage(ClipRegionHelpers.ThumbnailWidth, ClipRegionHelpers.ThumbnailHeight, Nothing, IntPtr.Zero)
            End If
        Next
    End Sub
End Module
