' Rendering helpers that turn table and style data into zoom-scaled screen values.
' ComputeLayoutOffsets reads the active object's position and size mode; ApplyScaledLength turns
' the result into a list item height. DrawRuledLines draws a table column's ruled lines on
' ClipRegionHelpers.Graphics2. ApplyQualityPreset maps a quality level onto log-scaled buffer and
' cache limits, then rebuilds. Nearly every result is divided by DisplaySettings.ZoomFactor, so
' that factor must be nonzero before any of these run.
Option Strict Off
Option Explicit On
Friend Module RenderUtilities
    Friend Sub ApplyScaledLength(ByRef length As Integer)
        Dim offsetX, offsetY As Single
        ComputeLayoutOffsets(ClipRegionHelpers.ActiveObjectKind, ClipRegionHelpers.ActiveObjectIndex, offsetX, offsetY)
        ' Offsets stay 0 if ComputeLayoutOffsets returns early. Example: offsetY equal to half the
        ' canvas height gives 40 * 2 = 80, and zoom 2 then halves it to 40.
        ListCache.ItemHeight = CInt(40.0F * (1 + 2 * offsetY / ClipRegionHelpers.CanvasHeight))
        ListCache.ItemHeight = CInt(ListCache.ItemHeight / DisplaySettings.ZoomFactor)
    End Sub
    Friend Sub AdvanceTimer(ByVal timerId As Integer, ByRef handled As Boolean)
        ' The first argument is fixed at 1, and handled is passed through by reference so the
        ' scheduler can set it.
        TimerScheduler.RunTimer(1, timerId, handled)
    End Sub
    Friend Sub CopyPenStyle(ByRef target As TextRenderModule.PenStyle, ByRef source As TextRenderModule.PenStyle)
        target = source
        ' Only for Frame 46 with LineSpacing 2 are the point arrays replaced by clones; any other
        ' style keeps whatever array references the assignment carried over.
        If source.Frame = 46 AndAlso source.LineSpacing = 2 Then
            target.PointsX = CType(source.PointsX.Clone, Integer())
            target.PointsY = CType(source.PointsY.Clone, Integer())
        End If
    End Sub
    Friend Sub ComputeLayoutOffsets(ByVal objectKind As Integer, ByVal objectIndex As Integer, ByRef offsetX As Single, ByRef offsetY As Single)
        Dim isCustomObject As Boolean
        Dim sngOffsetX As Single
        Dim intWidth As Integer
        Dim intHeight As Integer
        Dim iasp As Boolean
        Dim sngPosX, sngPosY As Single
        Dim intShapeWidth, intShapeHeight As Integer
        ' Classify sets isCustomObject, which decides below whether an unlisted kind uses
        ' FontCatalog or returns with offsets untouched.
        KindInfo.Classify(objectKind, isCustomObject, iasp)
        If objectKind = 11 Then
            intWidth = FontStyleTable.FontEntries(objectIndex).Frame
            intHeight = FontStyleTable.FontEntries(objectIndex).Index
        ElseIf objectKind = 21 Then
            intWidth = FontStyleTable.FontEntries(objectIndex).Frame
            intHeight = FontStyleTable.FontEntries(objectIndex).Index
        ElseIf objectKind = 22 Then
            intWidth = TextStyleTable.Styles(objectIndex).Index
            intHeight = TextStyleTable.Styles(objectIndex).Count
        ElseIf objectKind = 24 Then
            ' For shapes, SizeMode 1 yields the unzoomed shape size and SizeMode 2 yields the
            ' canvas minus a 16/zoom margin on each side. Zoom 2 and an 800-wide canvas give 800 -
            ' 8*2 = 784. Any other mode leaves the offsets unchanged.
            intWidth = ShapeFileFormat.Shapes(objectIndex).SizeMode
            intHeight = ShapeFileFormat.Shapes(objectIndex).SizeIndex
            If intWidth = 1 Then
                ShapeMetrics.GetShapeSize(intHeight, intShapeWidth, intShapeHeight)
                offsetX = intShapeWidth
                offsetY = intShapeHeight
            End If
            If intWidth = 2 Then
                offsetX = ClipRegionHelpers.CanvasWidth - CInt(Fix(16 / DisplaySettings.ZoomFactor)) * 2
                offsetY = ClipRegionHelpers.CanvasHeight - CInt(Fix(16 / DisplaySettings.ZoomFactor)) * 2
            End If
            ' Shapes never reach the position scaling below.
            Exit Sub
        Else
            If Not isCustomObject Then
                Exit Sub
            End If

            intWidth = FontCatalog.Items(objectIndex).SizeMode
            intHeight = FontCatalog.Items(objectIndex).SizeIndex
        End If

        If objectKind = 11 Then
            sngPosX = FontStyleTable.FontEntries(objectIndex).X
            sngPosY = FontStyleTable.FontEntries(objectIndex).Y
        ElseIf objectKind = 21 Then
            sngPosX = FontStyleTable.FontEntries(objectIndex).X
            sngPosY = FontStyleTable.FontEntries(objectIndex).Y
        ElseIf objectKind = 22 Then
            sngPosX = TextStyleTable.Styles(objectIndex).X
            sngPosY = TextStyleTable.Styles(objectIndex).Y
        ElseIf isCustomObject Then
            sngPosX = FontCatalog.Items(objectIndex).OffsetX
            sngPosY = FontCatalog.Items(objectIndex).OffsetY
        End If
        ' Mode 1 scales the position by the size entry's Scale and then by zoom: position (100,
        ' 50), Scale 2, zoom 4 gives (50, 25). Mode 2 divides by zoom only, and other modes leave
        ' the caller's values in place.
        If intWidth = 1 Then
            sngOffsetX = FontCatalog.Sizes(intHeight).Scale
            offsetX = sngPosX * sngOffsetX / DisplaySettings.ZoomFactor
            offsetY = sngPosY * sngOffsetX / DisplaySettings.ZoomFactor
        End If

        If intWidth = 2 Then

            offsetX = sngPosX / DisplaySettings.ZoomFactor
            offsetY = sngPosY / DisplaySettings.ZoomFactor
        End If
    End Sub
    Friend Sub DrawRuledLines(ByVal columnIndex As Integer, ByVal bounds As Rectangle)
        Dim sngColPerM, sngRowPerM As Single
        Dim gridColor As System.Drawing.Color
        Dim intLineWidth As Integer
        Dim intLineStyle As Integer
        Dim sngGridSize As Single
        Dim linePos, intLeft, intTop, intRight, intBottom As Integer
        Dim noBorder As Boolean
        Dim float4(3) As Single
        Dim iL_Y As Single
        Dim mypen As Pen
        Dim fLine As Single
        Dim sngIndex As Single
        Dim intDashIndex As Integer

        intLineStyle = TableDefaults.Columns(columnIndex).LabelSpacing
        gridColor = TableDefaults.Columns(columnIndex).GridColor
        ' A zero style or a fully transparent colour draws nothing and skips creating the pen.
        If intLineStyle = 0 OrElse gridColor.A = 0 Then Return

        mypen = New Pen(gridColor)


        sngColPerM = TableDefaults.Columns(columnIndex).Multiplier / DisplaySettings.ZoomFactor
        sngRowPerM = TableDefaults.Columns(columnIndex).Started / DisplaySettings.ZoomFactor
        intLeft = bounds.Left
        intTop = bounds.Top
        intRight = bounds.Right - 1
        intBottom = bounds.Bottom - 1

        noBorder = TableDefaults.Columns(columnIndex).NoBorder
        ' With a border, the first line sits just inside the border width; without one, it sits
        ' one spacing in from the edge.
        If noBorder Then
            intLineWidth = 0
        Else
            LineSettings.GetLineWidth(2, intLineWidth)
        End If

        ' Styles 1, 4 and 5 fall through to the horizontal loop, so 4 and 5 also get the vertical
        ' lines further down and form a grid. Every other style jumps past it.
        Select Case intLineStyle
            Case 1
            Case 4
            Case 5
            Case Else
                GoTo exitsub
        End Select
        If noBorder Then
            iL_Y = intTop + sngRowPerM - 1
        Else
            iL_Y = intTop + intLineWidth - 1
        End If

        sngGridSize = intBottom - 1
        ' Example: top 0, no border, spacing 20 draws rows at 19, 39, 59 and so on, while the
        ' position stays at or below bottom - 2.
        For sngIndex = iL_Y To sngGridSize Step sngRowPerM
            linePos = CInt(Fix(sngIndex))
            ClipRegionHelpers.Graphics2.DrawLine(mypen, intLeft, linePos, intRight, linePos)
        Next
exitsub:

        ' Styles 2 and 3 repeat three gaps whose sum is one row spacing: 7+5+7 nineteenths or
        ' 7+3+7 seventeenths. With spacing 19, style 2 steps 7, 5, 7.
        If intLineStyle = 2 OrElse intLineStyle = 3 Then
            If intLineStyle = 2 Then
                float4(1) = 7 * sngRowPerM / 19
                float4(2) = 5 * sngRowPerM / 19
                float4(3) = float4(1)
            End If
            If intLineStyle = 3 Then
                float4(1) = 7 * sngRowPerM / 17
                float4(2) = 3 * sngRowPerM / 17
                float4(3) = float4(1)
            End If
            If noBorder Then
                iL_Y = intTop + float4(1) - 1
            Else
                iL_Y = intTop + intLineWidth - 1
            End If
            sngGridSize = intBottom - 1
            sngIndex = iL_Y
            ' Without a border the first line is already placed float4(1) in, so the cycle starts
            ' at the second gap. The Do loop always draws at least one line, even past the bottom.
            If noBorder Then
                intDashIndex = 2
            Else
                intDashIndex = 1
            End If
            Do
                linePos = CInt(Fix(sngIndex))
                ClipRegionHelpers.Graphics2.DrawLine(mypen, intLeft, linePos, intRight, linePos)
                sngIndex = sngIndex + float4(intDashIndex)
                intDashIndex = intDashIndex + 1
                If intDashIndex > 3 Then intDashIndex = 1
            Loop While sngIndex <= sngGridSize
        End If

        ' Style 4 spaces the vertical lines like the rows, giving square cells; style 5 uses the
        ' column spacing from Multiplier instead.
        If intLineStyle = 4 OrElse intLineStyle = 5 Then
            If intLineStyle = 4 Then
                fLine = sngRowPerM
            End If
            If intLineStyle = 5 Then
                fLine = sngColPerM
            End If
            If noBorder Then
                iL_Y = intLeft + fLine - 1
            Else
                iL_Y = intLeft + intLineWidth - 1
            End If
            sngGridSize = intRight - 1
            For sngIndex = iL_Y To sngGridSize Step fLine
                linePos = CInt(Fix(sngIndex))
                ClipRegionHelpers.Graphics2.DrawLine(mypen, linePos, intTop, linePos, intBottom)
            Next
        End If
        mypen.Dispose()
        mypen = Nothing
    End Sub
    Friend Sub CalculateSpacing(ByVal count As Integer, ByVal unitSize As Integer, ByVal factor As Single, ByRef result As Integer)
        ' The result is truncated toward zero: count 10, unitSize 500, factor 1.2 and zoom 1 give
        ' 6.
        result = CInt(Fix(CSng(count) * unitSize * factor / (1000.0F * DisplaySettings.ZoomFactor)))
    End Sub

    Friend Sub ApplyQualityPreset(ByVal qualityLevel As Integer)
        ClipRegionHelpers.QualityLevel = qualityLevel
        Dim weight As Single

        ' Level 1 gives weight 0, level 21 gives 1 and level 11 gives 0.5. The buffer size uses
        ' this rising weight.
        weight = (ClipRegionHelpers.QualityLevel - 1) / 20

        BufferSettings.BufferSize = GeometryHelper.ComputeLogScaledValue(128, 10240, weight)


        ' The remaining limits use the mirrored weight, so they move in the opposite direction to
        ' the buffer size as the level changes.
        weight = (21 - ClipRegionHelpers.QualityLevel) / 20

        CallCounter.Threshold = GeometryHelper.ComputeLogScaledValue(100, 1000, weight)
        VolumeInterop.SampleCount = GeometryHelper.ComputeLogScaledValue(12, 600, weight)
        CacheSettings.MaxItems = GeometryHelper.ComputeLogScaledValue(12, 600, weight)
        ProjectFileMetadata.MaxEntries = GeometryHelper.ComputeLogScaledValue(12, 240, weight)
        EffectDefaults.MaxEffects = GeometryHelper.ComputeLogScaledValue(8, 400, weight)

        ' The rebuild runs only after every limit has been assigned, so it sees the complete set.
        LSD_Module1.RebuildAll()
    End Sub

    Friend Sub ApplyMediumPreset()
        PresetManager.ApplyPreset(3)

    End Sub

    ''' <summary>
    ''' Nothing becomes an empty string without the padding on this call. A shorter string gets
    ''' exactly one Chr(31), so a one-character value ends at length 2.
    ''' </summary>
    Friend Sub NormalizeCodeField()
        If CodeSettings.CodeText Is Nothing Then
            CodeSettings.CodeText = ""
        ElseIf Len(CodeSettings.CodeText) < 3 Then
            CodeSettings.CodeText = CodeSettings.CodeText & Chr(31)
        End If
    End Sub
End Module
