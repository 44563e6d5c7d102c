Module DisplayManager
    ''' <summary>
    ''' Makes room for a whole text-style table read from slot 1: the old entries are discarded.
    ''' </summary>
    Friend Sub ResizeRecords(ByVal upperBound As Integer)
        ReDim FontStyleTable.FontEntries(upperBound)
    End Sub

    ''' <summary>
    ''' The image on show: the primary list's at IndexTable.ImageIndex, or the secondary list's at
    ''' ExportState.ImageIndex, as ScreenUtilities.DrawCurrentImage picks it; Nothing when there is none.
    ''' </summary>
    Friend Sub LoadCurrentImage(ByRef image As Image)
        Dim list As ImageList, index As Integer
        image = Nothing
        ' With no main window, or no such image in its list, nothing is on show.
        If ColorBuffers.MainWindow Is Nothing Then Exit Sub
        If ClipRegionHelpers.ShowPrimaryImage Then
            list = ColorBuffers.MainWindow.PrimaryImages : index = IndexTable.ImageIndex
        Else
            list = ColorBuffers.MainWindow.SecondaryImages : index = ExportState.ImageIndex
        End If
        If index >= 0 AndAlso index < list.Images.Count Then image = list.Images(index)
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
