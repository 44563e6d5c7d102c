Public Class DrawTests
    Private Shared Sub SetGrid()
        For i As Integer = 0 To ClipRegionHelpers.MaxColumns
            ClipRegionHelpers.ColumnPositions(i) = i * 10
        Next
        For i As Integer = 0 To ClipRegionHelpers.MaxRows
            ClipRegionHelpers.RowPositions(i) = i * 20
        Next
    End Sub

    ' An item's box runs from its first grid column and row to the ones its span reaches;
    ' kind 4 reads the cursor records and kind 1 the catalog items (CellBounds gives the edges).
    <Fact>
    Public Sub CellBoxesFollowTheGridSpans()
        SetGrid()
        ReDim SlideStore.Records(1)
        SlideStore.Records(1).X = 2 : SlideStore.Records(1).Y = 1
        SlideStore.Records(1).Width = 3 : SlideStore.Records(1).Height = 2
        Dim box As Rectangle
        CellGeometry.GetCellRectangle(4, 1, box)
        Assert.Equal(Rectangle.FromLTRB(20, 20, 50, 60), box)
        ReDim FontCatalog.Items(1)
        FontCatalog.Items(1).Column = 1 : FontCatalog.Items(1).Row = 2
        FontCatalog.Items(1).ColumnSpan = 1 : FontCatalog.Items(1).RowSpan = 1
        Dim left, top, right, bottom As Single
        CellBounds.GetCellBounds(23, 1, left, top, right, bottom)
        Assert.Equal({10.0F, 40.0F, 20.0F, 60.0F}, {left, top, right, bottom})
        CellGeometry.GetCellRectangle(9, 1, box)
        Assert.Equal(Rectangle.Empty, box)
    End Sub

    ' Painting tests the clip first, and the back buffer reaches the screen only inside
    ' the clip.
    <Fact>
    Public Sub ClipTestAndRegionCopyKeepToTheClip()
        Using screen As New Bitmap(20, 20), back As New Bitmap(20, 20)
            Using g As Graphics = Graphics.FromImage(back)
                g.Clear(Color.Red)
            End Using
            ClipRegionHelpers.Graphics2 = Graphics.FromImage(screen)
            CanvasState.Surface = ClipRegionHelpers.Graphics2
            Dim visible As Boolean
            ClipRegionHelpers.Graphics2.SetClip(New Rectangle(0, 0, 0, 0))
            ClipTester.CheckBackground(visible)
            Assert.False(visible)
            ClipRegionHelpers.Graphics2.ResetClip()
            ClipTester.CheckBackground(visible)
            Assert.True(visible)
            Using clip As New Region(New Rectangle(0, 0, 10, 10))
                RegionBlitter.CopyRegion(clip, back)
            End Using
            ClipRegionHelpers.Graphics2.Dispose()
            Assert.Equal(Color.Red.ToArgb(), screen.GetPixel(5, 5).ToArgb())
            Assert.Equal(0, screen.GetPixel(15, 15).A)
        End Using
    End Sub

    Private Shared Function ImageSetStream(ByVal count As Integer, ByVal name As String) As IO.MemoryStream
        Dim stream As New IO.MemoryStream()
        Dim writer As New IO.BinaryWriter(stream)
        writer.Write(count)
        Dim bytes As Byte() = System.Text.Encoding.Unicode.GetBytes(name)
        writer.Write(bytes.Length)
        writer.Write(bytes)
        Using picture As New Bitmap(3, 2)
            BinaryImageWriter.WriteImage(writer, picture)
        End Using
        stream.Position = 0
        Return stream
    End Function

    ' The embedded page's image set is read as the writers store lists: count, then name
    ' and picture per image.
    <Fact>
    Public Sub ReadImageSetReadsNamesAndPictures()
        Dim images As ResourceModule.ImageSet = Nothing
        Dim entry As ResourceModule.FileEntry = Nothing
        PageLoader.ReadImageSet(New IO.BinaryReader(ImageSetStream(1, "cover")), 1, images, entry)
        Assert.Equal(1, images.Count)
        Assert.Equal("cover", images.ImageNames(1))
        Assert.Equal(New Size(3, 2), images.Images(1).Size)
        Assert.Equal(1, entry.ImageSet)
    End Sub

    ' A set whose count promises more images than the page holds stops with an error.
    <Fact>
    Public Sub ReadImageSetFailsOnATruncatedPage()
        Dim images As ResourceModule.ImageSet = Nothing
        Dim entry As ResourceModule.FileEntry = Nothing
        Assert.ThrowsAny(Of Exception)(Sub() PageLoader.ReadImageSet(New IO.BinaryReader(ImageSetStream(2, "cover")), 1, images, entry))
    End Sub

    ' A layer is painted in its colour only inside the clip; a reset layer covers nothing.
    <Fact>
    Public Sub LayerPaintsItsColourAndResetEmptiesIt()
        Using screen As New Bitmap(20, 20)
            DrawingSurface.Canvas = Graphics.FromImage(screen)
            ClipRegionHelpers.LayerColors(2) = Color.Blue
            Using clip As New Region(New Rectangle(0, 0, 5, 5))
                LayerPainter.PaintLayer(2, clip)
            End Using
            DrawingSurface.Canvas.Dispose()
            Assert.Equal(Color.Blue.ToArgb(), screen.GetPixel(2, 2).ToArgb())
            Assert.Equal(0, screen.GetPixel(10, 10).A)
            LayerPainter.Reset(2)
            Using g As Graphics = Graphics.FromImage(screen)
                Assert.True(ClipRegionHelpers.LayerRegions(2).IsEmpty(g))
            End Using
            Assert.Equal(Rectangle.Empty, ClipRegionHelpers.LayerBounds(2))
        End Using
    End Sub

    ' Prepare limits painting to the item's grid box and Restore puts back the clip the
    ' paint started with.
    <Fact>
    Public Sub PrepareAndRestorePairAroundAPaint()
        SetGrid()
        ReDim ToolbarStrings.Lists(1)
        ToolbarStrings.Lists(1).Column = 1 : ToolbarStrings.Lists(1).Row = 1
        ToolbarStrings.Lists(1).ColumnSpan = 1 : ToolbarStrings.Lists(1).RowSpan = 1
        Using screen As New Bitmap(40, 40)
            ClipRegionHelpers.Graphics2 = Graphics.FromImage(screen)
            ClipRegionHelpers.Graphics2.SetClip(New Rectangle(0, 0, 30, 30))
            RegionPainter.Prepare(5, 1)
            Assert.Equal(New RectangleF(10, 20, 10, 20), ClipRegionHelpers.Graphics2.ClipBounds)
            RegionPainter.Restore(0, 0)
            Assert.Equal(New RectangleF(0, 0, 30, 30), ClipRegionHelpers.Graphics2.ClipBounds)
            ClipRegionHelpers.Graphics2.Dispose()
        End Using
    End Sub

    ' A layer's items of kinds 4 to 7 are each applied once; in mode 11 kinds 5 and 6
    ' drop their entries from the first list.
    <Fact>
    Public Sub ApplyModeAppliesEachLayerItemOnce()
        ReDim LayerStore.Layers(1)
        ClipRegionHelpers.LayerCount = 1
        ClipRegionHelpers.ItemCount = 2
        ClipRegionHelpers.ItemKinds(1) = 5 : ClipRegionHelpers.ItemValues(1) = 7
        ClipRegionHelpers.ItemKinds(2) = 6 : ClipRegionHelpers.ItemValues(2) = 8
        ClipRegionHelpers.FirstCodes = New Integer() {0, 5, 6}
        ClipRegionHelpers.FirstTargets = New Integer() {0, 7, 8}
        ClipRegionHelpers.FirstCount = 2
        ClipRegionHelpers.MarkerCount = 0 : ClipRegionHelpers.PendingKind = 0 : ClipRegionHelpers.EntryCount = 0
        Dim run = System.Threading.Tasks.Task.Run(Sub() StyleHelpers.ApplyMode(11))
        Assert.True(run.Wait(5000))
        Assert.Equal(0, ClipRegionHelpers.FirstCount)
        ClipRegionHelpers.ItemCount = 0
    End Sub

    ' An image cell draws its picture above the caption strip, which is filled whole
    ' below it.
    <Fact>
    Public Sub ImageCellFillsItsCaptionBelowThePicture()
        SetGrid()
        ReDim ScaleItems.Items(1)
        ScaleItems.Items(1).Width = 4 : ScaleItems.Items(1).Height = 5
        ReDim ItemStore.Items(1)
        ItemStore.Items(1).ImageName = "cover"
        ClipRegionHelpers.ItemIndexes(1) = 1
        ClipRegionHelpers.ImageSlots = New Integer() {0, 1}
        ClipRegionHelpers.ImageClipRects = New Rectangle() {Rectangle.Empty, New Rectangle(0, 0, 40, 45)}
        ClipRegionHelpers.ImageKinds(1) = 0
        BannerSettings.DividerColor = Color.Blue
        Using screen As New Bitmap(40, 100), picture As New Bitmap(4, 4)
            ClipRegionHelpers.SlotImages(1) = picture
            ClipRegionHelpers.Graphics2 = Graphics.FromImage(screen)
            Using clip As New Region(New Rectangle(0, 0, 40, 100))
                LSD_Module1.PaintCell(1, clip)
            End Using
            ClipRegionHelpers.Graphics2.Dispose()
            ClipRegionHelpers.SlotImages(1) = Nothing
            Assert.Equal(Color.Blue.ToArgb(), screen.GetPixel(20, 80).ToArgb())
        End Using
    End Sub

    ' An item's scaled image is drawn in the box of the slot the item sits in.
    <Fact>
    Public Sub ScaledImageIsDrawnInItsSlotBox()
        ClipRegionHelpers.SlotOf = New Integer() {0, 2}
        ClipRegionHelpers.SlotRow = New Integer() {0, 3, 1}
        ClipRegionHelpers.ImageIndex = New Integer() {0, 1}
        ReDim FontCatalog.Slots(3)
        FontCatalog.Slots(2).X = 10 : FontCatalog.Slots(2).Y = 10
        FontCatalog.Slots(2).Width = 10 : FontCatalog.Slots(2).Height = 10
        Using screen As New Bitmap(30, 30), picture As New Bitmap(2, 2)
            Using g As Graphics = Graphics.FromImage(picture)
                g.Clear(Color.Red)
            End Using
            ClipRegionHelpers.Images(1) = picture
            ClipRegionHelpers.Graphics2 = Graphics.FromImage(screen)
            ScoreUpdater.DrawScaledImage(1)
            ClipRegionHelpers.Graphics2.Dispose()
            ClipRegionHelpers.Images(1) = Nothing
            Assert.Equal(Color.Red.ToArgb(), screen.GetPixel(15, 15).ToArgb())
            Assert.Equal(0, screen.GetPixel(5, 5).A)
        End Using
    End Sub
End Class
