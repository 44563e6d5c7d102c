' Helpers that keep screen, media and dialog state in the shared modules consistent. A media slot
' is an integer device id in which Integer.MinValue means no open device. Closing a slot also
' deletes the temporary file recorded for that id in Counters.TempFileNames. Image drawing, the
' adjacent-target search and the layout reset read or write the ClipRegionHelpers, page and row
' tables directly, so each depends on those tables being filled already.
Imports System.IO

Friend Module ScreenUtilities

    ''' <summary>
    ''' ReDim Preserve copies the existing elements up to upperBound into a new array and returns it
    ''' through ByRef. Elements past the new bound are lost, and added ones start as empty
    ''' rectangles.
    ''' </summary>
    Friend Sub ResizeRectangles(ByRef rectangles() As Rectangle, ByVal upperBound As Integer)
        ReDim Preserve rectangles(upperBound)
    End Sub

    ''' <summary>
    ''' deviceId leaves this method as Integer.MinValue on every path: when the device closes, when
    ''' it fails to close, and when MCI is disabled.
    ''' </summary>
    Friend Sub CloseMediaSlot(ByRef deviceId As Integer)
        Dim result As Integer
        If Not MediaState.MciEnabled Then
            deviceId = Integer.MinValue
            Return
        End If
        If deviceId = Integer.MinValue Then
            Return
        End If
        result = MciNative.mciSendCommandGeneric(deviceId, 2052, 0, SelectionBounds.MciParams)
        Dim tempFile As String = Counters.TempFileNames(deviceId)
        If tempFile IsNot Nothing Then
            ' A missing or locked temp file is ignored, so the slot is still cleared and the close
            ' result still handled.
            On Error Resume Next
            File.Delete(tempFile)
        End If
        Counters.TempFileNames(deviceId) = Nothing
        If result = 0 Then
            deviceId = Integer.MinValue
            Return
        End If
        If result <> 0 Then
            MediaPlaybackHelpers.ReportMciError(deviceId, MciMessages.CommandNames(2), result)
            deviceId = Integer.MinValue
        End If
    End Sub

    Friend Sub DrawCurrentImage()
        Dim bounds As Rectangle
        CanvasState.Surface.ResetClip()
        bounds = ClipRegionHelpers.ImageRectangle
        Dim picture As Image = Nothing
        If ClipRegionHelpers.ShowPrimaryImage Then
            picture = ColorBuffers.MainWindow.PrimaryImages.Images(IndexTable.ImageIndex)
        End If
        If Not ClipRegionHelpers.ShowPrimaryImage Then
            picture = ColorBuffers.MainWindow.SecondaryImages.Images(ExportState.ImageIndex)
        End If
        CanvasState.Surface.DrawImage(picture, bounds)
    End Sub

    ''' <summary>
    ''' Direction 27 scans rows backward, from the last row of the page before the current one to
    ''' the first row of FirstPage. Direction 28 scans forward, from the next page to the last row
    ''' of LastPage. Rows whose LastCell is 0 are skipped. The first cell of kind 5, 6 or 7 decides
    ''' the target through FindPageOfRow, and -1 means none was found.
    ''' </summary>
    Friend Sub FindAdjacentTarget(ByVal direction As Integer, ByRef target As Integer)
        Dim endRow As Integer, stepValue As Integer, startRow As Integer
        If direction = 27 Then
            startRow = ChartDefaults.Pages(CellValue.CurrentPageNumber - 1).LastRow
            endRow = ChartDefaults.Pages(PageRange.FirstPage).FirstRow
            stepValue = -1
        End If
        If direction = 28 Then
            startRow = ChartDefaults.Pages(CellValue.CurrentPageNumber + 1).FirstRow
            endRow = ChartDefaults.Pages(MeasurementSet.LastPage).LastRow
            stepValue = 1
        End If
        Dim kind As Integer, cell As Integer, row As Integer
        For row = startRow To endRow Step stepValue
            If RowTable.Rows(row).LastCell <> 0 Then
                For cell = RowTable.Rows(row).FirstCell To RowTable.Rows(row).LastCell
                    kind = CellTypes.Kinds(cell)
                    If kind = 5 OrElse kind = 6 OrElse kind = 7 Then
                        NavigationHelpers.FindPageOfRow(1, row, target)
                        Return
                    End If
                Next
            End If
        Next
        target = -1
    End Sub

    Friend Sub ResetLayoutDefaults()
        ClipRegionHelpers.OffsetLeft = 0
        ClipRegionHelpers.OffsetTop = 0
        ClipRegionHelpers.OffsetRight = 0
        ClipRegionHelpers.OffsetBottom = 0
        ClipRegionHelpers.OffsetExtra = 0
        MenuModule.ResizeItemArrays(0, 0, 0, 0, 0)
    End Sub

    Friend Sub ShowTextEntryDialog(ByVal itemIndex As Integer, ByVal pageIndex As Integer, ByVal fieldIndex As Integer)
        Dim caption As String = Nothing
        DeactivateHelper.GetMessageText(85, caption)
        TimingSettings.MessageDialog = New MessageForm()
        With TimingSettings.MessageDialog
            .Text = caption
            .Mode = 1
            .ItemIndex = itemIndex
            .PageIndex = pageIndex
            .FieldIndex = fieldIndex
        End With
        TimingSettings.MessageDialog.ShowDialog()
        TimingSettings.MessageDialog.Dispose()
        TimingSettings.MessageDialog = Nothing
    End Sub

    Friend Sub MakeSize(ByVal width As Integer, ByVal height As Integer, ByRef size As Size)
        SizeHelpers.MakeSize(width, height, size)
    End Sub

End Module
