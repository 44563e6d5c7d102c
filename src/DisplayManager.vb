Module DisplayManager
    ''' <summary>
    ''' Makes room for a whole text-style table read from slot 1: the old entries are discarded.
    ''' </summary>
    Friend Sub ResizeRecords(ByVal upperBound As Integer)
        ReDim FontStyleTable.FontEntries(upperBound)
    End Sub

    ''' <summary>
    ''' The image on show: the primary list's at IndexTable.ImageIndex, or the secondary list's at
    ''' ExportState.ImageIndex, as ScreenUtilities.DrawCurrentImage picks it.
    ''' </summary>
    Friend Sub LoadCurrentImage(ByRef image As Image)
        If ClipRegionHelpers.ShowPrimaryImage Then
            image = ColorBuffers.MainWindow.PrimaryImages.Images(IndexTable.ImageIndex)
        Else
            image = ColorBuffers.MainWindow.SecondaryImages.Images(ExportState.ImageIndex)
        End If
    End Sub

    ''' <summary>
    ''' Shows display mode mode with the primary list's image primaryIndex and the secondary list's
    ''' image secondaryIndex (as LoadCurrentImage picks them), and lays the main window out for it.
    ''' </summary>
    Friend Sub SetDisplayMode(ByVal mode As Integer, ByVal primaryIndex As Integer, ByVal secondaryIndex As Integer)
        IndexTable.ImageIndex = primaryIndex
        ExportState.ImageIndex = secondaryIndex
        TimingState.MainWindow.SetDisplayMode(mode)
    End Sub
End Module
