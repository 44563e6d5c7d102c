Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents CommandPanel1 As ControlGroup
    Friend WithEvents ExitGroupPanel As ActionControl
    Friend WithEvents CancelButton2 As ActionControl
    Friend WithEvents RefreshTimer As System.Windows.Forms.Timer
    Friend WithEvents RightPane As ActionControl
    Friend WithEvents CanvasPanel2 As MediaItem
    Friend WithEvents layout As ControlGroup
    Friend WithEvents OpenButton As ActionControl
    Friend WithEvents ResetButton As ActionControl
    Friend WithEvents CommandPanel3 As ControlGroup
    Friend WithEvents ConfirmButton As MediaItem
    Friend WithEvents BottomPane As ActionControl
    Friend WithEvents AutoSaveTimer As System.Windows.Forms.Timer
    Friend WithEvents StatusPane As ActionControl
    Friend WithEvents ColumnCount As ActionControl
    Friend WithEvents Model As CommandRow
    Friend WithEvents PollTimer As System.Windows.Forms.Timer
    Friend WithEvents DetailPane As ActionControl
    Friend WithEvents SubmitButton As ActionControl
    Friend WithEvents TagBox As ActionControl
    Friend WithEvents CommandPanel2 As ControlGroup
    Friend WithEvents StatusTimer As System.Windows.Forms.Timer

    Friend Sub ResizeToFit(ByVal mode As Integer, _
                        ByVal extra As Integer)
        Dim count As Integer = DisplaySettings.UpdateCount
        Dim oldSize As Size
        Dim threshold As Single = BufferConfig.Threshold
        DisplaySettings.UpdateCount = count + 1
        BufferConfig.Threshold = threshold + 1
        ' Uses the values read before the increments. Count 3 and threshold 2.0 give 5. CInt
        ' rounds halves to even, so 2.5 counts as 2.
        CallCounter.Total = count + CInt(threshold)
        oldSize = ConfirmButton.Size
        Dim newSize As Size
        If mode = 1 Then newSize = SizePresets.Standard
        If mode = 2 Then CellRenderer.ComputeSize(Me, newSize)
        ' A mode other than 1 or 2 leaves newSize at Size.Empty, so the control shrinks to 0 by 0
        ' unless it already has that size.
        If oldSize = newSize Then Exit Sub
        LayoutHelpers.BeginResize()
        PlayfieldLogic.RunStep(1)
        ConfirmButton.Size = newSize
        ' The overlay is rebuilt after the new size is set, so it matches that size.
        OverlayBox.Dispose()
        RebuildOverlay()
        ' Resizing is true only while step 2 runs.
        RenderFlags.Resizing = True
        PlayfieldLogic.RunStep(2)
        RenderFlags.Resizing = False
    End Sub

    Friend Sub FocusNextEnabledControl()
        ' Starts one below, so the first pass checks the current section itself. Sections are
        ' numbered from 1.
        Dim index As Integer = ClipRegionHelpers.CurrentIndex - 1
        Dim first As Integer = 1, i As Integer
        Dim last As Integer = ClipRegionHelpers.SectionCount
        For i = first To last
            index += 1
            If index > ClipRegionHelpers.SectionCount Then index = 1
            ' If every section has state 2, the loop ends on the section before the current one,
            ' and that section gets focus.
            If ClipRegionHelpers.SectionStates(index) <> 2 Then Exit For
        Next
        SectionTextBoxes(index).Select()
    End Sub

    Friend Sub HandlePaint(ByVal sender As Object, _
ByVal e As System.Windows.Forms.PaintEventArgs)
        PaintCounter.Count += 1

        DrawAll(e.Graphics)
    End Sub

    Friend Sub HandleIdleCheck(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles StatusPane.Click
        If IsAnyPlaying() Then Exit Sub
        IdleHandler.Run()
    End Sub

    Friend Sub IncrementStep()
        WindowSettings.CaptionIndex += 1
        ViewUpdater.Apply(pendingView)
    End Sub

    Friend Sub RefreshState()
        StepCounter.Count += 1

        If ClipRegionHelpers.UseAlternate Then
            activeItem = AlternateSource.Load()
        End If
        If Not ClipRegionHelpers.UseAlternate Then
            activeItem = DefaultSource.Load()
        End If
        ViewUpdater.Apply(LastTicks)
        UpdateDisplay()

        ' Set only after the display has been updated.
        ClipRegionHelpers.IsRefreshed = True

        WindowState2.Instance.Restore()
    End Sub

End Class
