' Reads versioned binary pen records into FontCatalog.Pens and holds small helpers for painting,
' layout refresh, notes loading and item lookup. ReadPenRecords works in two passes: it first
' decodes every record, using the file version to choose which fields are present and which take
' defaults, then copies geometry from a source pen into each pen whose link mode is 2.
' GetItemFields later reads the Status, Name, Caption, Text and Arguments fields that this loader
' fills. LoadRtfDocument relies on CloseStream during its error cleanup.
Imports System.Drawing.Drawing2D
Imports System.IO

Module PictureLoader

    ''' <summary>
    ''' With itemIndex -1 it reads a pen count and then that many records into slots 1 to count;
    ''' otherwise it reads one record into slot itemIndex. Pasted records take their link source
    ''' from pasteLink instead of the stream.
    ''' </summary>
    Friend Sub ReadPenRecords(ByVal reader As BinaryReader, ByVal fileVersion As Integer, ByVal itemIndex As Integer, ByVal isPasted As Boolean, ByVal pasteLink As Integer)
        Dim lineWidth As Single
        Dim lastIndex As Integer
        Dim legacyAction As String = Nothing
        Dim linked As TextRenderModule.PenStyle
        Dim pen As TextRenderModule.PenStyle
        Dim firstIndex As Integer
        Dim dash As DashStyle
        Dim linkedCount As Integer
        Dim fillMode As Integer
        Dim pointCount As Integer
        Dim actionKind As Integer
        Dim shapeType As Integer
        Dim sourceIndex As Integer
        Dim anchor As Integer
        Dim i As Integer
        Dim p As Integer
        Dim mode As Integer

        If itemIndex = -1 Then
            ' The count is an Int16 and must lie between 0 and 7100, or error 4008 is raised
            ' before the pen array is resized.
            PreviewSettings2.PenCount = reader.ReadInt16()
            If PreviewSettings2.PenCount < 0 OrElse PreviewSettings2.PenCount > 7100 Then
                Err.Raise(4008)
            End If
            PenArrays.ResizePens(PreviewSettings2.PenCount)
        End If
        If itemIndex = -1 Then
            firstIndex = 1
            lastIndex = PreviewSettings2.PenCount
        End If
        If itemIndex <> -1 Then
            firstIndex = itemIndex
            lastIndex = itemIndex
        End If

        linkedCount = 0
        For i = firstIndex To lastIndex
            shapeType = reader.ReadByte()
            ' The pen variable is reused for every record, and many fields are read only under
            ' some conditions, so each one is reset here to keep values from leaking out of the
            ' previous record.
            pen.PointsX = New Integer(0) {}
            pen.PointsY = New Integer(0) {}
            ' mode holds the link mode and starts at 0, meaning the record carries its own
            ' geometry and fill data.
            mode = 0
            pen.StartY = mode
            pen.EndX = -1
            pen.EndY = -1
            pen.StepSize = -1
            pen.BackColor = Color.Black
            pen.MarkerSize = 0
            pen.StartCap = LineCap.Flat
            pen.DashCapStyle = DashCap.Flat
            pen.EndCap = LineCap.Flat
            pen.MarkerKind = 0
            pen.Spacing = -1
            pen.Repeat = 0
            pen.Label = ""
            pen.Format = ""
            pen.LineSpacing = 0
            pen.Frame = shapeType
            pen.Index = reader.ReadByte()
            pen.Count = reader.ReadInt16()
            anchor = reader.ReadByte()
            ' Files of version 8 or older store anchor values 1 and 2 the other way round, so a
            ' stored 2 becomes 1 and a stored 1 becomes 2; all other values pass through
            ' unchanged.
            If fileVersion <= 8 Then
                If anchor = 2 Then
                    anchor = 1
                ElseIf anchor = 1 Then
                    anchor = 2
                End If
            End If
            pen.StartX = anchor

            ' Only shape type 42 in version 4 or later stores a link mode. EndX receives the index
            ' of the source pen, and modes 1 and 2 add two more Int16 values.
            If shapeType = 42 Then
                If fileVersion >= 4 Then
                    mode = reader.ReadByte()
                    pen.StartY = mode
                    If Not isPasted Then
                        pen.EndX = reader.ReadInt16()
                    End If
                    If isPasted Then
                        pen.EndX = pasteLink
                    End If
                    If mode = 1 OrElse mode = 2 Then
                        pen.EndY = reader.ReadInt16()
                        pen.StepSize = reader.ReadInt16()
                    End If
                End If
            End If
            ' Mode 2 records leave out position, size, text flags and the fill block, which the
            ' second pass copies from the source pen; the count lets that pass be skipped when no
            ' such records were read.
            If mode = 2 Then
                linkedCount += 1
            End If
            If mode <> 2 Then
                pen.X = reader.ReadSingle()
                pen.Y = reader.ReadSingle()
                pen.Width = reader.ReadSingle()
                pen.Height = reader.ReadSingle()
            End If

            ' Bold, MultiLine, Wrap and Mode exist only from version 10 and Antialias only from
            ' version 13; older files get fixed defaults.
            If fileVersion <= 9 Then
                pen.Bold = False
                pen.MultiLine = False
                pen.Wrap = False
                pen.Mode = 0
            End If
            If fileVersion >= 10 AndAlso mode <> 2 Then
                pen.Bold = reader.ReadByte() <> 0
                pen.MultiLine = reader.ReadByte() <> 0
                pen.Wrap = reader.ReadByte() <> 0
                pen.Mode = reader.ReadInt16()
            End If
            If fileVersion <= 12 Then
                pen.Antialias = False
            End If
            If fileVersion >= 13 Then
                pen.Antialias = reader.ReadByte() <> 0
            End If

            ' Every record stores a fore color, but only shape types 23, 44 and 45 store a back
            ' color; other types keep the black set during the reset.
            ColorIO.ReadColor(reader, pen.ForeColor)
            Select Case shapeType
                Case 23, 44, 45
                    ColorIO.ReadColor(reader, pen.BackColor)
            End Select

            ' Both version branches read the same fields in a different order: up to version 4 the
            ' marker size comes before the three cap values, and from version 5 it comes after
            ' them. A solid dash stores no width or alpha, so 48 and 50 are used.
            If fileVersion <= 4 Then
                dash = CType(reader.ReadInt32(), DashStyle)
                pen.Dash = dash
                If dash = DashStyle.Solid Then
                    pen.PenWidth = 48
                    pen.Alpha = 50
                End If
                If dash <> DashStyle.Solid Then
                    pen.PenWidth = reader.ReadInt16()
                    pen.Alpha = reader.ReadInt16()
                End If
                If shapeType = 41 OrElse shapeType = 42 Then
                    pen.MarkerSize = reader.ReadInt16()
                End If
                If shapeType = 42 Then
                    pen.StartCap = CType(reader.ReadInt32(), LineCap)
                    pen.DashCapStyle = CType(reader.ReadInt32(), DashCap)
                    pen.EndCap = CType(reader.ReadInt32(), LineCap)
                End If
            End If
            If fileVersion >= 5 Then
                dash = CType(reader.ReadInt32(), DashStyle)
                pen.Dash = dash
                If dash = DashStyle.Solid Then
                    pen.PenWidth = 48
                    pen.Alpha = 50
                End If
                If dash <> DashStyle.Solid Then
                    pen.PenWidth = reader.ReadInt16()
                    pen.Alpha = reader.ReadInt16()
                End If
                If shapeType = 42 Then
                    pen.StartCap = CType(reader.ReadInt32(), LineCap)
                    pen.DashCapStyle = CType(reader.ReadInt32(), DashCap)
                    pen.EndCap = CType(reader.ReadInt32(), LineCap)
                End If
                If shapeType = 41 OrElse shapeType = 42 Then
                    pen.MarkerSize = reader.ReadInt16()
                End If
            End If

            ' Fill kind 1 adds a spacing value and kind 2 adds a repeat byte and two strings; any
            ' other kind adds nothing to the stream.
            If mode <> 2 Then
                fillMode = reader.ReadByte()
                pen.MarkerKind = fillMode
                If fillMode = 1 Then
                    pen.Spacing = reader.ReadInt16()
                End If
                If fillMode = 2 Then
                    pen.Repeat = reader.ReadByte()
                    StringIO.ReadString(reader, pen.Label)
                    StringIO.ReadString(reader, pen.Format)
                End If
            End If

            ' Before version 11 the scale is fixed at 1. A stored 0 is also turned into 1, so a
            ' stored 0.0 gives Scale 1.0 while 2.5 stays 2.5.
            If fileVersion <= 10 Then
                lineWidth = 1.0F
            End If
            If fileVersion >= 11 Then
                lineWidth = reader.ReadSingle()
            End If
            If lineWidth = 0.0F Then
                lineWidth = 1.0F
            End If
            pen.Scale = lineWidth

            ' Before version 15 a single action string was stored. A non-empty string sets Status
            ' 9 and goes into both Text and Arguments, and an empty one sets Status 0.
            If fileVersion <= 14 Then
                StringIO.ReadString(reader, legacyAction)
                If legacyAction.Length = 0 Then
                    actionKind = 0
                Else
                    actionKind = 9
                End If
                pen.Status = actionKind
                pen.Name = ""
                pen.Caption = ""
                pen.Text = legacyAction
                pen.Arguments = legacyAction
            End If
            If fileVersion >= 15 Then
                pen.Status = reader.ReadByte()
                StringIO.ReadString(reader, pen.Name)
                StringIO.ReadString(reader, pen.Caption)
                StringIO.ReadString(reader, pen.Text)
                StringIO.ReadString(reader, pen.Arguments)
            End If

            StringIO.ReadString(reader, pen.ClassName)
            pen.Option1 = reader.ReadInt16()
            pen.Option2 = reader.ReadInt16()

            ' For shape type 46, mode is reused as the point mode. The link mode has already been
            ' saved in pen.StartY. Files before version 3 always use point mode 1.
            If shapeType = 46 Then
                If fileVersion <= 2 Then
                    mode = 1
                End If
                If fileVersion >= 3 Then
                    mode = reader.ReadByte()
                End If
                pen.LineSpacing = mode
                ' A negative point count raises error 4008, and a count of 0 gives an empty array.
                ' Points are read into indexes 1 to pointCount - 1 as a byte X and an Int16 Y, so
                ' a count of 3 reads indexes 1 and 2 and does not read index 0.
                If mode = 2 Then
                    pointCount = reader.ReadInt16()
                    If pointCount < 0 Then
                        Err.Raise(4008)
                    End If
                    pen.PointsX = New Integer(pointCount - 1) {}
                    pen.PointsY = New Integer(pointCount - 1) {}
                    For p = 1 To pointCount - 1
                        pen.PointsX(p) = reader.ReadByte()
                        pen.PointsY(p) = reader.ReadInt16()
                    Next
                End If
            End If

            ' The finished record is copied into its slot; the local pen then gets reset for the
            ' next record.
            RenderUtilities.CopyPenStyle(FontCatalog.Pens(i), pen)
        Next

        ' Links are resolved only after all records are stored, so a pen can take data from a pen
        ' that appears later in the same range.
        If linkedCount > 0 Then
            For i = firstIndex To lastIndex
                If FontCatalog.Pens(i).StartY = 2 Then
                    RenderUtilities.CopyPenStyle(pen, FontCatalog.Pens(i))
                    sourceIndex = pen.EndX
                    ' The source index comes from EndX and must fall within the bounds of
                    ' FontCatalog.Pens, or error 4008 is raised.
                    If sourceIndex < LBound(FontCatalog.Pens) OrElse sourceIndex > UBound(FontCatalog.Pens) Then
                        Err.Raise(4008)
                    End If
                    RenderUtilities.CopyPenStyle(linked, FontCatalog.Pens(sourceIndex))
                    ' Only position, size, text flags and fill fields come from the source;
                    ' colors, dash, caps, scale and action fields keep the linked pen's own
                    ' values.
                    pen.X = linked.X
                    pen.Y = linked.Y
                    pen.Width = linked.Width
                    pen.Height = linked.Height
                    pen.Bold = linked.Bold
                    pen.MultiLine = linked.MultiLine
                    pen.Wrap = linked.Wrap
                    pen.Mode = linked.Mode
                    pen.MarkerKind = linked.MarkerKind
                    pen.Spacing = linked.Spacing
                    pen.Repeat = linked.Repeat
                    pen.Label = linked.Label
                    pen.Format = linked.Format
                    RenderUtilities.CopyPenStyle(FontCatalog.Pens(i), pen)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Copies entry 3 of four tables and the current channel into the caller's ByRef variables.
    ''' </summary>
    Friend Sub CopyIndexThreeValues(ByRef ticks As Long, ByRef offset As Integer, ByRef value As Integer, ByRef length As Short, ByRef channel As Byte)
        ticks = AnimationCurves.Ticks(3)
        offset = TrackOffsets.Offsets(3)
        value = BeatTable.Values(3)
        length = NoteTable.Lengths(3)
        channel = ChannelState.Current
    End Sub

    Friend Sub PaintShapeByName(ByVal item As ItemControl, ByVal e As System.Windows.Forms.PaintEventArgs)

        With item
            ' Each paint increments two counters and stores the sum of their earlier values in
            ' FontSettings.LastSize.
            Dim redraws As Integer = WindowState2.RedrawCount
            Dim frameTime As Single = frameTick.FrameTime

            WindowState2.RedrawCount = redraws + 1
            frameTick.FrameTime = frameTime + 1
            FontSettings.LastSize = redraws + CInt(frameTime)

            ' The control name carries the target: characters 1 and 2 give the layer code and the
            ' rest gives the shape index. For example, "x0412" gives code 4 and shape 12 and draws
            ' TextLayer shape 12. CInt fails if these parts are not numeric.
            Dim layer = CInt(.Name.Substring(1, 2))
            Dim shapeIndex = CInt(.Name.Substring(3))
            ' Codes 1 to 4 draw shapes on the four main layers and 5 to 8 draw outlines on the
            ' same layers in that order; 9 and 10 use the overlay layer. Any other code draws
            ' nothing.
            Select Case layer
                Case 1
                    TimingState.Surface.BackLayer.DrawShape(shapeIndex, e.Graphics)
                Case 2
                    TimingState.Surface.MiddleLayer.DrawShape(shapeIndex, e.Graphics)
                Case 3
                    TimingState.Surface.FrontLayer.DrawShape(shapeIndex, e.Graphics)
                Case 4
                    TimingState.Surface.TextLayer.DrawShape(shapeIndex, e.Graphics)
                Case 5
                    TimingState.Surface.BackLayer.DrawOutline(shapeIndex, e.Graphics)
                Case 6
                    TimingState.Surface.MiddleLayer.DrawOutline(shapeIndex, e.Graphics)
                Case 7
                    TimingState.Surface.FrontLayer.DrawOutline(shapeIndex, e.Graphics)
                Case 8
                    TimingState.Surface.TextLayer.DrawOutline(shapeIndex, e.Graphics)
                Case 9
                    TimingState.Surface.OverlayLayer.DrawShape(shapeIndex, e.Graphics)
                Case 10
                    TimingState.Surface.OverlayLayer.DrawOutline(shapeIndex, e.Graphics)
            End Select

        End With

    End Sub

    Friend Sub UpdateViewState()

        DepthCounter.Depth += 1

        ' The layout refresh and panel arrangement always run, but the heavier geometry, flag and
        ' panel work is skipped while playback or streaming is active.
        Dim blVideoPlaying = ItemSizing.IsPlaying Or MediaState.IsStreaming

        WindowHelpers.RefreshLayout()
        TimingState.MainWindow.ArrangePanels()

        If Not blVideoPlaying Then
            CellGeometry.Recalculate()

            ' The stage marks 9,1 to 9,3 record progress between the three steps.
            StageTracker.Mark(9, 1)

            OverlayController.AllocateFlags(ClipRegionHelpers.PixelCount)

            StageTracker.Mark(9, 2)

            PanelLayout.Arrange()

            StageTracker.Mark(9, 3)

        End If

    End Sub

    ''' <summary>
    ''' Writes the record into a memory stream, loads it as RTF into a temporary RichTextBox and
    ''' copies the resulting Rtf into the notes box. failed reports the outcome.
    ''' </summary>
    Friend Sub LoadRtfDocument(ByVal recordIndex As Integer, ByRef failed As Boolean)

        Dim stream As MemoryStream = Nothing

        PreviewSettings.LoadCount += 1

        On Error GoTo ErrorHandler

        ImageRenderer2.WriteRecord(recordIndex, stream)

        Dim box As New System.Windows.Forms.RichTextBox

        ' The stream is rewound first so that LoadFile reads the record from its first byte.
        stream.Position = 0
        box.LoadFile(stream, RichTextBoxStreamType.RichText)
        stream.Close()
        stream = Nothing

        FormHost.Editor.NotesTextBox.Rtf = box.Rtf
        ' Without ShowNotes the text is still replaced, but the box's visibility is left as it is.
        If ViewOptions.ShowNotes Then
            FormHost.Editor.NotesTextBox.Visible = True
            FormHost.Editor.NotesTextBox.BringToFront()
        End If
        failed = False
        GoTo Finish

LoadFailed:
        failed = True

Finish:
        If box IsNot Nothing Then
            box.Dispose()
            box = Nothing
        End If
        Return

HandleError:
        ' Errors during cleanup are ignored so that they cannot re-enter the handler, and the path
        ' still ends at LoadFailed, which sets failed and then runs the disposal under Finish.
        On Error Resume Next

        ErrorState.Clear()

        PageCacheTools.ClearCache()

        Call PictureLoader.CloseStream(stream)

        Dim message = TextMeasurer.FormatMessage(MessageSet.DocumentError, CellValue.LoadErrorId, True)

        MsgBox(message, MsgBoxStyle.Exclamation)

        GoTo LoadFailed

ErrorHandler:
        ' Errors raised in the main path are logged here and then resume at HandleError.
        ErrorLog.Record()
        Resume HandleError

    End Sub

    ''' <summary>
    ''' Because the stream is passed ByRef, the caller's variable is cleared; a Nothing stream does
    ''' nothing, and errors from Close are ignored.
    ''' </summary>
    Friend Sub CloseStream(ByRef stream As System.IO.Stream)

        CallCounter.Calls += 1

        On Error Resume Next

        If stream IsNot Nothing Then
            stream.Close()
            stream = Nothing
        End If

    End Sub

    Friend Sub InvalidateCanvas()
        ' Setting the frame to -1 is followed by Invalidate and then Update, so a visible canvas
        ' repaints at once instead of waiting for the next paint cycle.
        frameTick.CurrentFrame = -1
        If DisplayState.IsVisible() Then
            With ProjectInfo.HostForm
                .CanvasPanel.Invalidate()
                .CanvasPanel.Update()
            End With
        End If

    End Sub

    ''' <summary>
    ''' Maps an item type code to its table and returns that entry's five action fields. Types 1 and
    ''' 43 use Action-named fields, and the others use Status, Name, Caption, Text and Arguments.
    ''' Types 23, 31, 42, 44 and 45 read the pens filled by ReadPenRecords, so type 42 with index 5
    ''' returns Pens(5).Status and so on. Unknown types return 0 and empty strings.
    ''' </summary>
    Friend Sub GetItemFields(ByVal itemType As Integer, ByVal itemIndex As Integer, ByRef actionKind As Integer, ByRef actionName As String, ByRef actionText As String, ByRef actionFile As String, ByRef actionFileAlt As String)

        Select Case itemType
            Case 1
                With FontCatalog.Qualities(itemIndex)
                    actionKind = .ActionKind
                    actionName = .ActionName
                    actionText = .ActionText
                    actionFile = .ActionFile
                    actionFileAlt = .ActionFileAlt
                End With
            Case 2
                With TableDefaults.Columns(itemIndex)
                    actionKind = .Status
                    actionName = .Name
                    actionText = .Caption
                    actionFile = .Text
                    actionFileAlt = .Arguments
                End With
            Case 3

                With ScaleTable.Scales(itemIndex)
                    actionKind = .Status
                    actionName = .Name
                    actionText = .Caption
                    actionFile = .Text
                    actionFileAlt = .Arguments
                End With
            Case 11, 21
                With FontStyleTable.FontEntries(itemIndex)
                    actionKind = .Status
                    actionName = .Name
                    actionText = .Caption
                    actionFile = .Text
                    actionFileAlt = .Arguments
                End With
            Case 22
                With TextStyleTable.Styles(itemIndex)
                    actionKind = .Status
                    actionName = .Name
                    actionText = .Caption
                    actionFile = .Text
                    actionFileAlt = .Arguments
                End With
            Case 23, 31, 42, 44, 45
                With FontCatalog.Pens(itemIndex)
                    actionKind = .Status
                    actionName = .Name
                    actionText = .Caption
                    actionFile = .Text
                    actionFileAlt = .Arguments
                End With
            Case Is = 43
                With ListCache.Items(itemIndex)
                    actionKind = .ActionKind
                    actionName = .ActionName
                    actionText = .ActionText
                    actionFile = .ActionFile
                    actionFileAlt = .ActionFileAlt
                End With
            Case Else
                actionKind = 0
                actionName = ""
                actionText = ""
                actionFile = ""
                actionFileAlt = ""

        End Select

    End Sub

    ''' <summary>
    ''' The same layer value is applied to the main display, grid and export settings.
    ''' </summary>
    Friend Sub ApplyLayerSettings(ByVal layer As Integer)

        CallCounter.Calls += 1

        IOHelpers.ApplyValue(DisplaySettings.MainLayer, layer)
        IOHelpers.ApplyValue(GridSettings.GridLayer, layer)
        IOHelpers.ApplyValue(ExportOptions.ExportLayer, layer)

    End Sub

    Friend Sub AdvanceLayout()

        ' Increments two counters and sets the header offset to the tracker's base value plus its
        ' delta.
        DeviceSettings.LastElapsed += 1
        PrintLayout.PageScale += 1
        RecordHeader.Offset = ScaleTracker.BaseValue + ScaleTracker.Delta

    End Sub

End Module
