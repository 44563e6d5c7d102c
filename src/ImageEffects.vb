''' <summary>
''' Groups independent helpers for drawing and input that share no state among themselves: each
''' reads or writes flags and tables held in other modules. The drawing helpers fill a region with
''' an entry's color or paint a bitmap through a brightness matrix. Mouse events are sent to a
''' handler group chosen from digits in the control's name. The remaining routines read a table
''' value, apply a setting while a flag is raised, or reset a bounds array.
''' </summary>
Friend Module ImageEffects
    Friend Sub FillSelectionRegion(ByVal index As Integer, ByVal targetRegion As Region, ByVal clipRegion As Region)
        Dim fillColor As Color = FontCatalog.Entries(index).BackColor

        ' The entry's back color is passed to AdjustColor only when no tile draw is busy, depth
        ' counting is on and the list cache is loaded.
        If Not DrawTileImage.Busy AndAlso DepthCounter.Enabled AndAlso ListCache.Loaded Then
            ColorHelpers.AdjustColor(OleColors.Sel_Background, index, fillColor)
        End If

        Writer.FillRegionWithColor(fillColor, targetRegion)

        ' The hit area is added after the fill, and only while clipping is enabled.
        If ClipRegionHelpers.clipEnabled Then
            NameUtils.AddHitArea(1, index, 2)
        End If
    End Sub

    ''' <summary>
    ''' Characters 1–2 of the name give the event code and the rest gives the id. For example,
    ''' "X0512" gives code 5 and id 12, which goes to Group1.HandleMouseUp. Codes 1–4 and 9 are
    ''' mouse-down, 5–8 and 10 are mouse-up, and other codes are ignored. A short or non-numeric
    ''' name makes Substring or CInt throw.
    ''' </summary>
    Friend Sub RouteMouseEvent(ByVal control As ItemControl, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim eventCode As Integer = CInt(control.Name.Substring(1, 2))
        Dim controlID As Integer = CInt(control.Name.Substring(3))
        Select Case eventCode
            Case 1
                TimingState.Handlers.Group1.HandleMouseDown(controlID, e.Button, e.X, e.Y)
            Case 2
                TimingState.Handlers.Group2.HandleMouseDown(controlID, e.Button, e.X, e.Y)
            Case 3
                TimingState.Handlers.Group3.HandleMouseDown(controlID, e.Button, e.X, e.Y)
            Case 4
                TimingState.Handlers.Group4.HandleMouseDown(controlID, e.Button, e.X, e.Y)
            Case 5
                TimingState.Handlers.Group1.HandleMouseUp(controlID, e.Button, e.X, e.Y)
            Case 6
                TimingState.Handlers.Group2.HandleMouseUp(controlID, e.Button, e.X, e.Y)
            Case 7
                TimingState.Handlers.Group3.HandleMouseUp(controlID, e.Button, e.X, e.Y)
            Case 8
                TimingState.Handlers.Group4.HandleMouseUp(controlID, e.Button, e.X, e.Y)
            Case 9
                TimingState.Handlers.Group5.HandleMouseDown(controlID, e.Button, e.X, e.Y)
            Case 10
                TimingState.Handlers.Group5.HandleMouseUp(controlID, e.Button, e.X, e.Y)
        End Select
    End Sub

    Friend Sub ReadStateValue(ByVal index As Integer, ByRef value As Integer)
        ' The index must lie within the bounds of Values.
        value = TableData.Values(index)
    End Sub

    Friend Sub ApplyPlayerSetting(ByVal mode As Integer, ByVal amount As Single)
        ' There is no Try/Finally, so an exception from either call leaves Updating set to True. A
        ' mode other than 1 or 2 only toggles the flag.
        LayoutDefaults.Updating = True
        If mode = 1 Then AppWindowActions.ApplyRateSetting()
        If mode = 2 Then DisplayActions.ApplyDisplaySetting()
        LayoutDefaults.Updating = False
    End Sub

    Friend Sub DrawScaledBitmap(ByVal sourceBitmap As Bitmap, ByVal target As Graphics, ByVal destRect As Rectangle, ByVal brightness As Single)
        Dim brightnessMatrix As New System.Drawing.Imaging.ColorMatrix

        With brightnessMatrix
            ' Scale red, green and blue by the same factor; alpha stays unchanged
            .Matrix00 = brightness
            .Matrix01 = 0
            .Matrix02 = 0
            .Matrix03 = 0
            .Matrix04 = 0
            .Matrix10 = 0
            .Matrix11 = brightness
            .Matrix12 = 0
            .Matrix13 = 0
            .Matrix14 = 0
            .Matrix20 = 0
            .Matrix21 = 0
            .Matrix22 = brightness
            .Matrix23 = 0
            .Matrix24 = 0
            ' Row 4 is the translation row, and its zeros add no offset. With brightness 0.5, a
            ' channel value of 200 becomes 100.
            .Matrix30 = 0
            .Matrix31 = 0
            .Matrix32 = 0
            .Matrix33 = 1
            .Matrix34 = 0
            .Matrix40 = 0
            .Matrix41 = 0
            .Matrix42 = 0
            .Matrix43 = 0
            .Matrix44 = 1
        End With

        Dim imgAttr As New System.Drawing.Imaging.ImageAttributes

        Dim DestWidth As Integer
        Dim DestHeight As Integer

        imgAttr.SetColorMatrix(brightnessMatrix, Imaging.ColorMatrixFlag.Default, Imaging.ColorAdjustType.Bitmap)

        DestWidth = destRect.Width
        DestHeight = destRect.Height

        ' The source rectangle starts at 0,0 and has the destination's size, so a block of that
        ' size is copied pixel for pixel.
        target.DrawImage(sourceBitmap, destRect, 0, 0, DestWidth, DestHeight, GraphicsUnit.Pixel, imgAttr)

        imgAttr.Dispose()
        imgAttr = Nothing
    End Sub

    Friend Sub InitializeBuffers()
        ' An upper bound of 0 gives a one-element array holding a default Bounds.
        ChartDefaults.BoundsList = New LayoutModule.Bounds(0) {}
    End Sub
End Module
