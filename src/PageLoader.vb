Module PageLoader
    ''' <summary>
    ''' Reads an image set stored as the program's writers store lists (SessionFile.WriteItems):
    ''' an Int32 count, then for each image its name (ChartDataModule.WriteText) and the image
    ''' (BinaryImageWriter.WriteImage), 1-based. fileEntry records the set the images belong to.
    ''' </summary>
    Friend Sub ReadImageSet(ByVal reader As System.IO.BinaryReader, ByVal setIndex As Integer, ByRef imageSet As ResourceModule.ImageSet, ByRef fileEntry As ResourceModule.FileEntry)
        Dim count As Integer = reader.ReadInt32()
        imageSet.Count = count
        ReDim imageSet.ImageNames(count)
        ReDim imageSet.Images(count)
        For i As Integer = 1 To count
            StringIO.ReadString(reader, imageSet.ImageNames(i))
            BinaryImageReader.ReadImage(reader, imageSet.Images(i))
        Next
        fileEntry.ImageSet = setIndex
    End Sub
End Module
