' Builds the integer outline of a circle and prunes an image cache. ComputeCirclePoints samples
' one octant, mirrors it across the diagonal into a quarter arc, reflects that into four quadrants
' and shifts it by the centre, using arrays from index 1. PruneCache clears each of the first
' fifteen named cache entries that no item slot or matching tile keeps.
Option Strict Off
Option Explicit On
Friend Module DrawingHelpers
    Friend Sub ComputeCirclePoints(ByVal centerX As Single, ByVal centerY As Single, ByVal radius As Integer, ByRef xs() As Integer, ByRef ys() As Integer)
        Dim radiusSquared As Integer
        Dim pointCount As Integer
        Dim heights() As Integer
        Dim index As Integer
        Dim hasMiddle As Boolean
        Dim quarterCount, octantCount As Integer
        Dim arcX() As Integer
        Dim startIndex, i As Integer
        Dim arcY() As Integer
        Dim widths(radius + 1) As Integer
        ReDim heights(radius + 1)
        radiusSquared = radius * radius
        index = 1
        ' x steps from 0 and y is the rounded root until x reaches y; radius 3 gives (0,3), (1,3),
        ' (2,2) and stops with index 3. Radius 0 yields only the centre point.
        For i = 0 To radius
            widths(index) = i
            heights(index) = CInt(Math.Sqrt(radiusSquared - i * i))
            If widths(index) >= heights(index) Then Exit For
            index = index + 1
        Next
        ' A sample that overshoots the diagonal is dropped; otherwise the diagonal point is
        ' shared, the mirror loop skips it and the octant count is odd, 5 for radius 3.
        hasMiddle = widths(index) > heights(index)
        If hasMiddle Then index = index - 1
        octantCount = index * 2
        If Not hasMiddle Then octantCount = octantCount - 1
        ReDim arcX(octantCount)
        ReDim arcY(octantCount)
        quarterCount = index
        index = 1
        For i = 1 To quarterCount
            arcX(index) = widths(i)
            arcY(index) = heights(i)
            index = index + 1
        Next
        If hasMiddle Then startIndex = 1
        If Not hasMiddle Then startIndex = 2
        For i = startIndex To quarterCount
            arcX(index) = heights(quarterCount - (i - 1))
            arcY(index) = widths(quarterCount - (i - 1))
            index = index + 1
        Next
        ' Reversed arcY equals arcX, and the quadrant loops read arcY from the far end, which
        ' restores each original pair.
        Array.Reverse(arcY, 1, octantCount)
        ' Each quadrant adds octantCount - 1 points, leaving out the end the next quadrant starts
        ' with, plus a closing copy of the first point: radius 3 gives 17.
        pointCount = (octantCount - 1) * 4 + 1
        ReDim xs(pointCount)
        ReDim ys(pointCount)
        index = 1
        For i = 1 To octantCount - 1
            xs(index) = -arcX(i)
            ys(index) = -arcY(octantCount - (i - 1))
            index = index + 1
        Next
        For i = 1 To octantCount - 1
            xs(index) = -arcX(octantCount - (i - 1))
            ys(index) = arcY(i)
            index = index + 1
        Next
        For i = 1 To octantCount - 1
            xs(index) = arcX(i)
            ys(index) = arcY(octantCount - (i - 1))
            index = index + 1
        Next
        For i = 1 To octantCount - 1
            xs(index) = arcX(octantCount - (i - 1))
            ys(index) = -arcY(i)
            index = index + 1
        Next
        xs(index) = xs(1)
        ys(index) = ys(1)
        For i = 1 To pointCount
            xs(i) = CInt(centerX) + xs(i)
            ys(i) = CInt(centerY) + ys(i)
        Next
    End Sub

    Friend Sub PruneCache(ByVal mode As Integer)
        Dim slot As Integer
        Dim width, height As Integer
        Dim i As Integer

        For i = 1 To 15
            Dim fileName As String
            Dim tileIndex As Integer
            fileName = ImageCache.FileNames(i)
            If fileName.Length <> 0 Then
                ' An entry that any item slot refers to directly is kept.
                For slot = 1 To ImageCache.ItemCount
                    If ImageCache.ItemSlots(slot) = i Then GoTo NextSlot
                Next

                For slot = 1 To ImageCache.ItemCount
                    If ImageCache.ItemSlots(slot) = -2 Then
                        tileIndex = ImageCache.ItemTiles(slot)
                        If TileLibrary.Tiles(tileIndex).FileName = fileName Then
                            ' For items in slot -2 whose tile uses this file, mode 1 keeps an
                            ' entry with a zero use count only when the tile's size matches the
                            ' cached image, and mode 2 keeps any entry with a zero use count.
                            If mode = 1 Then
                                If ImageCache.UseCounts(i) = 0 Then
                                    width = ImageCache.Images(i).Width
                                    height = ImageCache.Images(i).Height
                                    If TileLibrary.Tiles(tileIndex).Width = width And TileLibrary.Tiles(tileIndex).Height = height Then GoTo NextSlot
                                End If
                            End If
                            If mode = 2 Then
                                If ImageCache.UseCounts(i) = 0 Then GoTo NextSlot
                            End If
                        End If
                    End If
                Next

                ' With any other mode, only direct references keep an entry; a cleared entry also
                ' releases its image.
                ImageCache.FileNames(i) = ""
                ImageCache.UseCounts(i) = 0
                ImageCache.Captions(i) = ""
                If ImageCache.Images(i) IsNot Nothing Then
                    ImageCache.Images(i).Dispose()
                    ImageCache.Images(i) = Nothing
                End If
            End If

NextSlot:
        Next
    End Sub
End Module
