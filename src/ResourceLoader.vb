Imports System.IO

Module ResourceLoader
    ''' <summary>
    ''' Opens block index of the document from the block table (the table of contents is block 4)
    ''' and gives a reader at its start. The block's bytes are kept in RecordData.Blob for the
    ''' record streams. A block that does not verify is refused by ExtractVerifiedBlock (1003).
    ''' </summary>
    Friend Sub OpenResource(ByVal index As Integer, ByRef stream As MemoryStream, ByRef reader As BinaryReader)
        MiscUtilities.ExtractVerifiedBlock(TextExporter.OutputStream, 1, 1, 1, 3, 4, AnimationCurves.BlockOffsets(index), ButtonDefaults.BlockSizes(index), TableData.BlockChecks(index), AppWindowActions.BlockKeys(index), AppWindowActions.BlockVersions(index), AppWindowActions.BlockFlags(index), stream)
        stream.Position = 0
        reader = New BinaryReader(stream)
        RecordData.Blob = stream.ToArray()
    End Sub

    ''' <summary>
    ''' Opens the document's signed resource block, the one TextLayout.ReadResourceSections reads
    ''' its sections from, and gives a reader at its start.
    ''' </summary>
    Friend Sub OpenResourceStream(ByRef stream As MemoryStream, ByRef reader As BinaryReader)
        ResourceFile.ReadBlock(TextExporter.OutputStream, 491, 128, FormatDefaults.FrameSize, stream)
        stream.Position = 0
        reader = New BinaryReader(stream)
    End Sub
End Module
