' Helpers for a document viewer that build per-object clip regions from stacking order and
' opacity, switch the viewer window between windowed, maximized and full-screen modes, read a DGL
' file's header and optional embedded page, run a blocking playback wait loop, and build
' per-object colour tables. Almost all input and output goes through shared fields of other
' modules rather than parameters. ChangeView reads the mode flags of the view being left and
' SetViewMode then overwrites them, so UpdateViewMode must call them in that order.
' BuildObjectRegions and BuildObjectColors both fill shared arrays indexed from 1, with counts
' taken from ClipRegionHelpers.
Option Strict Off
Option Explicit On
Module DglViewerHelpers

    ''' <summary>
    ''' Splits each object's rectangle into a part nobody covers (VisibleRegions) and a part covered
    ''' only by see-through objects (HiddenRegions). Objects with a higher index lie on top of lower
    ''' ones.
    ''' </summary>
    Friend Sub BuildObjectRegions(ByVal startIndex As Integer)
        Dim isVisible As Boolean
        ' With no objects, no arrays are touched.
        If (ClipRegionHelpers.ObjectCount > 0) Then
            Dim hasHiddenPart As Boolean
            Dim objectType As Integer
            Dim innerIndex As Integer
            ' VB sizes by upper bound, so both arrays hold ObjectCount + 1 entries, and entry 0 is
            ' unused.
            Dim visibleFlags(ClipRegionHelpers.ObjectCount) As Boolean
            Dim visibleRegion As System.Drawing.Region
            Dim hiddenRegion As System.Drawing.Region
            Dim objectIndex As Integer
            Dim index As Integer
            Dim bounds(ClipRegionHelpers.ObjectCount) As System.Drawing.Rectangle

            ' Every object is classified, not only those up to startIndex, because any higher
            ' object can cover a lower one.
            For index = 1 To ClipRegionHelpers.ObjectCount
                objectType = ClipRegionHelpers.ObjectTypes(index)
                objectIndex = ClipRegionHelpers.ObjectIndices(index)
                Select Case objectType
                    Case 1
                        With FontCatalog.Items(objectIndex)
                            ' A type 1 object counts as opaque only if all three colours have
                            ' alpha 255 and Opacity is exactly 1. For example, a BackColor alpha
                            ' of 254 makes it see-through.
                            isVisible = (.ForeColor.A = 255) And (.BackColor.A = 255) And (.BorderColor.A = 255) And (.Opacity = 1)
                        End With
                    Case 2
                        With TableDefaults.Columns(objectIndex)
                            isVisible = (.GridColor.A = 255) And (.AxisColor.A = 255) And (.DrawColor.A = 255)
                        End With
                    Case 3, 5, 6, 7
                        isVisible = True
                    Case 4
                        isVisible = False
                End Select
                visibleFlags(index) = isVisible
                ' bounds(index) is handed to CellGeometry for each object and is used below as
                ' that object's rectangle.
                CellGeometry.GetCellRectangle(objectType, objectIndex, bounds(index))
            Next
            ' Works top-down from startIndex, which must not exceed ObjectCount. Entries above
            ' startIndex keep their old regions but still cover the ones below.
            For index = startIndex To 1 Step -1
                If (ClipRegionHelpers.ObjectTypes(index) <> 4) Then
                    visibleRegion = New System.Drawing.Region(bounds(index))
                    ' Only opaque objects above are removed here, which leaves the part not
                    ' blocked outright.
                    For innerIndex = index + 1 To ClipRegionHelpers.ObjectCount
                        If (visibleFlags(innerIndex)) Then visibleRegion.Exclude(bounds(innerIndex))
                    Next
                    ' An opaque object also loses the areas under see-through objects from its
                    ' visible part, and those areas become its hidden part.
                    If (visibleFlags(index)) Then
                        hiddenRegion = visibleRegion.Clone
                        hasHiddenPart = False
                        For innerIndex = index + 1 To ClipRegionHelpers.ObjectCount
                            If (Not (visibleFlags(innerIndex))) Then
                                visibleRegion.Exclude(bounds(innerIndex))
                                hasHiddenPart = True
                            End If
                        Next
                        If (hasHiddenPart = False) Then
                            hiddenRegion.MakeEmpty()
                        Else
                            ' The hidden part is the area under see-through objects only. For
                            ' example, with object 1 opaque, object 2 see-through and object 3
                            ' opaque, object 1 gets visible = r1 − r3 − r2 and hidden = (r1 ∩ r2)
                            ' − r3.
                            hiddenRegion.Exclude(visibleRegion)
                        End If
                        ClipRegionHelpers.VisibleRegions(index) = visibleRegion
                        ClipRegionHelpers.HiddenRegions(index) = hiddenRegion
                    Else
                        ' A see-through object has no visible part; everything of it not under an
                        ' opaque object goes to HiddenRegions.
                        ClipRegionHelpers.VisibleRegions(index) = New System.Drawing.Region
                        ClipRegionHelpers.VisibleRegions(index).MakeEmpty()
                        ClipRegionHelpers.HiddenRegions(index) = visibleRegion
                    End If
                Else
                    ' Type 4 objects get empty regions. Their flag is False, so for objects below
                    ' they still act as see-through cover.
                    ClipRegionHelpers.VisibleRegions(index) = New System.Drawing.Region
                    ClipRegionHelpers.VisibleRegions(index).MakeEmpty()
                    ClipRegionHelpers.HiddenRegions(index) = New System.Drawing.Region
                    ClipRegionHelpers.HiddenRegions(index).MakeEmpty()
                End If
                ' DrawRegions starts as a copy of the visible part and is then passed, with the
                ' hidden part, to RegionHelpers.UnionInto.
                ClipRegionHelpers.DrawRegions(index) = ClipRegionHelpers.VisibleRegions(index).Clone
                RegionHelpers.UnionInto(ClipRegionHelpers.DrawRegions(index), ClipRegionHelpers.HiddenRegions(index))
                ' The regions now live in the ClipRegionHelpers arrays; clearing the locals keeps
                ' them from being touched by the next pass.
                visibleRegion = Nothing
                hiddenRegion = Nothing
            Next
        End If
    End Sub

    ''' <summary>
    ''' Moves the viewer form into the requested view. It relies on the old mode flags, so it must
    ''' run before SetViewMode records the new mode.
    ''' </summary>
    Friend Sub ChangeView(ByVal viewMode As Integer)
        Dim frm As System.Windows.Forms.Form
        ' The form acted on is the main form when gblnInVB is True and the viewer form otherwise.
        If (DrawTileImage.gblnInVB = True) Then
            frm = ScreenHelper.MainForm
        End If
        If (DrawTileImage.gblnInVB = False) Then
            frm = TimingState.ViewerForm
        End If
        ' Mode 4 is windowed, 3 maximized and 2 full screen, matching SetViewMode. The flags read
        ' here still describe the mode being left. Any other mode changes nothing.
        ' Under Mono a window manager keeps a shown form maximized whatever state it is given, and
        ' drops that state for a hidden one: the form leaves it hidden, and is maximized shown.
        If (viewMode = 4) Then
            If (ViewState.IsFullScreen = True) Then
                frm.Visible = False
                frm.WindowState = System.Windows.Forms.FormWindowState.Normal
                frm.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            End If
            If (WindowState2.IsMaximizedView = True) Then
                frm.Visible = False
                frm.WindowState = System.Windows.Forms.FormWindowState.Normal
            End If
            ' The saved bounds are reapplied on every switch to windowed mode, including windowed
            ' to windowed.
            frm.DesktopBounds = WindowBounds.SavedBounds
            frm.Visible = True
            ' The layout is reapplied only when its version has changed since the last apply.
            ' Recording the version stops it from being applied again on the next switch.
            If (ChartLayout.LayoutVersion <> LayoutSync.AppliedVersion) Then
                If (DrawTileImage.gblnInVB = True) Then
                    ScreenHelper.MainForm.ApplyLayout()
                End If
                If (DrawTileImage.gblnInVB = False) Then
                    TimingState.ViewerForm.ApplyLayout()
                End If
                LayoutSync.AppliedVersion = ChartLayout.LayoutVersion
            End If

            ' If the saved size is larger than the screen area in width or height, the form is
            ' asked to fit itself to the screen.
            If WindowBounds.SavedBounds.Width > PreviewSettings.ScreenArea.Width OrElse WindowBounds.SavedBounds.Height > PreviewSettings.ScreenArea.Height Then
                If (DrawTileImage.gblnInVB = True) Then
                    ScreenHelper.MainForm.FitToScreen()
                End If
                If (DrawTileImage.gblnInVB = False) Then
                    TimingState.ViewerForm.FitToScreen()
                End If
            End If
        End If
        If (viewMode = 3) Then
            If (WindowedView.IsWindowed = True) Then
                frm.WindowState = System.Windows.Forms.FormWindowState.Maximized
            End If
            If (ViewState.IsFullScreen = True) Then
                ' The overlay window is shown maximized and updated before the form is hidden, and
                ' it is hidden again only after the form is maximized, so it covers the screen for
                ' the whole switch.
                With OverlayHost.OverlayWindow
                    .WindowState = System.Windows.Forms.FormWindowState.Normal
                    .FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
                    .FormBorderStyle = Windows.Forms.FormBorderStyle.None
                    .WindowState = System.Windows.Forms.FormWindowState.Maximized
                    .Visible = True
                    .Update()
                End With
                frm.Visible = False
                frm.WindowState = System.Windows.Forms.FormWindowState.Normal
                frm.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
                ' The saved bounds are set while the form is Normal, before it is maximized, so a
                ' later return to Normal uses them.
                frm.DesktopBounds = WindowBounds.SavedBounds
                frm.Visible = True
                frm.WindowState = System.Windows.Forms.FormWindowState.Maximized
                OverlayHost.OverlayWindow.Visible = False
            End If
        End If

        ' Going from full screen to full screen matches neither branch and changes nothing.
        If (viewMode = 2) Then
            If (WindowedView.IsWindowed = True) Then
                frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                frm.WindowState = System.Windows.Forms.FormWindowState.Maximized
            End If
            If (WindowState2.IsMaximizedView = True) Then
                With OverlayHost.OverlayWindow
                    .WindowState = System.Windows.Forms.FormWindowState.Normal
                    .FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
                    .WindowState = System.Windows.Forms.FormWindowState.Maximized
                    .Visible = True
                    .Update()
                End With
                frm.Visible = False
                frm.WindowState = System.Windows.Forms.FormWindowState.Normal
                frm.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
                frm.DesktopBounds = WindowBounds.SavedBounds
                ' The border is removed after the bounds are set and before the form is shown and
                ' maximized.
                frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                frm.Visible = True
                frm.WindowState = System.Windows.Forms.FormWindowState.Maximized
                OverlayHost.OverlayWindow.Visible = False
            End If
        End If
        frm = Nothing
    End Sub

    ''' <summary>
    ''' Resets the active form's view, then records the new mode. Exactly one flag is True for modes
    ''' 2, 3 and 4; any other mode clears all three.
    ''' </summary>
    Friend Sub SetViewMode(ByVal viewMode As Integer)
        If (DrawTileImage.gblnInVB = True) Then
            ScreenHelper.MainForm.ResetView()
        End If
        If (DrawTileImage.gblnInVB = False) Then
            TimingState.ViewerForm.ResetView()
        End If

        WindowedView.IsWindowed = (viewMode = 4)
        WindowState2.IsMaximizedView = (viewMode = 3)
        ViewState.IsFullScreen = (viewMode = 2)

        ' The menu is hidden on the viewer form whatever gblnInVB is.
        TimingState.ViewerForm.HideMenu()
    End Sub

    ''' <summary>
    ''' layoutMode 4 is full screen (view mode 2). Any other layout leaves full screen for the
    ''' window, kept maximized if it was (view modes 3 and 4).
    ''' </summary>
    Friend Sub UpdateViewMode(ByVal layoutMode As Integer)
        Dim viewMode As Integer = 4
        If layoutMode = 4 Then
            viewMode = 2
        ElseIf WindowState2.IsMaximizedView Then
            viewMode = 3
        End If
        ' ChangeView must come first, because SetViewMode overwrites the flags that ChangeView
        ' uses to tell which mode is being left.
        ChangeView(viewMode)
        SetViewMode(viewMode)
    End Sub

    ''' <summary>
    ''' Returns in fontHeight the line spacing of a font built from fontKind, fontSize and style
    ''' bits. The font is created only to be measured and is disposed at once.
    ''' </summary>
    Friend Sub GetFontHeight(ByVal fontKind As Integer, ByVal fontSize As Single, ByVal styleFlags As Integer, ByRef fontHeight As Integer)
        Dim measureFont As System.Drawing.Font
        Dim fontName As String
        If (fontKind = 1) Then fontName = "Arial"
        If (fontKind = 2) Then fontName = "Microsoft Sans Serif"
        Dim style As System.Drawing.FontStyle = System.Drawing.FontStyle.Regular
        ' The style bits are 1 bold, 2 italic, 4 underline and 8 strikeout. For example,
        ' styleFlags 5 gives Bold Or Underline.
        If (styleFlags And 1) <> 0 Then style = style Or System.Drawing.FontStyle.Bold
        If (styleFlags And 2) <> 0 Then style = style Or System.Drawing.FontStyle.Italic
        If (styleFlags And 4) <> 0 Then style = style Or System.Drawing.FontStyle.Underline
        If (styleFlags And 8) <> 0 Then style = style Or System.Drawing.FontStyle.Strikeout
        ' Without a unit argument the size is taken in points.
        measureFont = New System.Drawing.Font(fontName, fontSize, style)
        fontHeight = measureFont.Height
        measureFont.Dispose()
        measureFont = Nothing
    End Sub

    ''' <summary>
    ''' Resets every output flag and then fills the outputs as far as reading succeeds. Any error
    ''' logs, releases streams and document state, and returns with the flags set so far.
    ''' </summary>
    Friend Sub ReadDglHeader(ByVal fileName As String, ByVal readMode As Integer, ByRef isLegacy As Boolean, ByRef isLegacyV1 As Boolean, ByRef isLegacyV2 As Boolean, ByRef isReserved As Boolean, ByRef isHeaderRead As Boolean, ByRef firstOffset As Long, ByRef firstLength As Integer, ByRef firstPaletteIndex As Integer, ByRef firstKind As Short, ByRef thirdOffset As Long, ByRef thirdLength As Integer, ByRef thirdPaletteIndex As Integer, ByRef thirdKind As Short, ByRef revision As Byte, ByRef hasEmbeddedPage As Boolean, ByRef isEmbeddedPageRead As Boolean, ByRef imageSet As ResourceModule.ImageSet)
        Dim chunkReader As System.IO.BinaryReader
        Dim chunkBase As Integer
        Dim signature As String
        Dim formatVersion As Integer
        Dim chunkStream As System.IO.MemoryStream
        Dim signatureVersion As Integer
        Dim pageStream As System.IO.MemoryStream
        Dim formatKind As Integer
        Dim fileEntry As ResourceModule.FileEntry
        Dim pageReader As System.IO.BinaryReader
        ' An error anywhere, including a missing file when the stream is opened, jumps to
        ' ErrorHandler.
        On Error GoTo ErrorHandler
        isLegacy = False
        isLegacyV1 = False
        isLegacyV2 = False
        isReserved = False
        isHeaderRead = False
        hasEmbeddedPage = False
        isEmbeddedPageRead = False
        Dim fileStream As New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read)  'Open as binary shared
        Dim headerReader As New System.IO.BinaryReader(fileStream)
        ' formatKind 1 and 2 mark legacy V1 and V2 files, 3 a legacy file with neither flag, -1 no
        ' match, and any other value the current format.
        Call HeaderChecker.CheckHeader(headerReader, VersionPaths2.FormatHeaders, formatKind, formatVersion)
        headerReader = Nothing
        If (formatKind = 1) Then
            isLegacy = True
            isLegacyV1 = True
        End If
        If (formatKind = 2) Then
            isLegacy = True
            isLegacyV2 = True
        End If
        ' Legacy and unmatched files read nothing more and go straight to CloseFile, leaving
        ' isHeaderRead False.
        If (isLegacy Or formatKind = 3) Then
            isLegacy = True
        ElseIf (formatKind <> -1) Then
            Call AudioPlayback.ReadWaveChunk(fileStream, 1, chunkBase, chunkStream, chunkReader)
            Call AudioPlayback.ReadWaveChunk(fileStream, 2, chunkBase, chunkStream, chunkReader)
            isHeaderRead = True
            ' Sections 1 and 3 are copied from the shared section tables after the two chunk
            ' reads.
            firstOffset = ShapeBuffers.ShapeOffsets(1)
            firstLength = SectionLengths.Values(1)
            firstPaletteIndex = ThemeColors.PaletteIndices(1)
            firstKind = SectionKinds.Values(1)
            thirdOffset = ShapeBuffers.ShapeOffsets(3)
            thirdLength = SectionLengths.Values(3)
            thirdPaletteIndex = ThemeColors.PaletteIndices(3)
            thirdKind = SectionKinds.Values(3)
            revision = HeaderInfo.Revision
            ' Only readMode 1 looks for the embedded page, and only when section 2 has a packed
            ' size above 0.
            If (readMode = 1) Then
                If (PackedSizes.Values(2) > 0) Then
                    hasEmbeddedPage = True
                Else
                    GoTo CloseFile
                End If
                ' Section 2 is extracted into pageStream, which is then rewound so it can be read
                ' from the start.
                Call MiscUtilities.ExtractVerifiedBlock(fileStream, 1, 0, 0, 2, -1, ShapeBuffers.ShapeOffsets(2), PackedSizes.Values(2), 0, 0, SectionChecksums.Values(2), 0, pageStream)
                pageStream.Position = 0
                pageReader = New System.IO.BinaryReader(pageStream)
                Call BinaryCodec.ReadFixedTextAndInt32(pageReader, 9, signature, signatureVersion)
                ' The page must begin with the 9-character signature and a version of at least 1.
                ' Otherwise error 2002 is raised and handled like any other failure.
                If (signature <> "DGL file/" OrElse signatureVersion < 1) Then
                    Err.Raise(2002)
                End If
                Call PageLoader.ReadImageSet(pageReader, 1, imageSet, fileEntry)
                isEmbeddedPageRead = True
                pageReader.Close()
                pageReader = Nothing
                pageStream.Close()
                pageStream = Nothing
            End If

            fileStream.Close()
            fileStream = Nothing
            Call ErrorState.Clear()
            Exit Sub
        End If
' Legacy, unmatched and page-less files close the file here, and each success path clears the
' error state.
CloseFile:
        fileStream.Close()
        fileStream = Nothing
        Call ErrorState.Clear()
        Exit Sub

Done:
        Call ErrorState.Clear()
        Exit Sub

' The cleanup ignores its own errors, so every step runs even when some streams were never opened.
CleanUp:
        On Error Resume Next
        Call ConfigurationHelper.CloseStreams(fileStream, headerReader)
        Call DocumentState.Reset()
        Call PageCacheTools.ClearCache()
        Call ViewerUtilities.CloseStreamAndReader(chunkStream, chunkReader)
        Call ViewerUtilities.CloseStreamAndReader(pageStream, pageReader)
        GoTo Done

' Resume leaves the error context before cleanup; Done is reached only from here.
ErrorHandler:
        Call ErrorLog.Record()
        Resume CleanUp
    End Sub

    ''' <summary>
    ''' Blocks while playback runs and reports how it ended in result: 1 for a page jump, 3 for an
    ''' abort, 4 for a normal end. Only state 2 starts the loop; any other state returns 4 at once
    ''' without a redraw.
    ''' </summary>
    Friend Sub RunPlaybackLoop(ByVal pageNumber As Integer, ByVal slot As Integer, ByVal position As Integer, ByRef state As Integer, ByRef result As Integer)
        Dim targetPage As Integer
        If (state <> -1) Then
            If (state = 2) Then
                ' State is set to -1 first, so a later call given this same variable returns 4 at
                ' once.
                state = -1
                PlaybackControl.Start(1)
                TableDefaults.StopRequested = False

                ' Each pass republishes position and slot, then lets the UI process pending
                ' events, which is where the flags below change.
                Do
                    ClipRegionHelpers.IsWaiting = True
                    PlaybackState.Position = position
                    ColorPalette2.ActiveSlot = slot
                    Application.DoEvents()

                    ' While suspended, every check below is skipped, including the stop request,
                    ' so the loop keeps spinning.
                    If ViewState.IsSuspended Then
                        Continue Do
                    End If

                    If ArchiveSettings.IsArchiveEnabled Then
                        Call OverlayMenu.HideMenu()
                    End If

                    ' The checks run in priority order: abort, exit, the compressed flag, soft
                    ' hit, pause, manual scroll and then stop.
                    If (AppState.AbortRequested = True) Then
                        GoTo Aborted
                    End If
                    If (ShapeLibraryPaths.ExitRequested = True) Then
                        ' An exit request goes back one page; for example, pageNumber 5 goes to
                        ' page 4.
                        targetPage = pageNumber - 1
                        Call ConfigurationHelper.GoToPage(targetPage, True)
                        GoTo JumpedToPage
                    End If

                    If (CryptoState.IsCompressed = True) Then
                        CryptoState.IsCompressed = False
                        GoTo Finished
                    End If

                    ' If both flags are set, both lookups run and the one with 28 runs last.
                    If (InputState.SoftHit = True OrElse InputOverrides.ForceSoftHit = True) Then
                        If (InputState.SoftHit = True) Then
                            Call ScreenUtilities.FindAdjacentTarget(27, targetPage)
                        End If
                        If (InputOverrides.ForceSoftHit = True) Then
                            Call ScreenUtilities.FindAdjacentTarget(28, targetPage)
                        End If
                        Call ConfigurationHelper.GoToPage(targetPage, True)
                        GoTo JumpedToPage
                    End If
                    If (ClipRegionHelpers.IsPaused = True) Then
                        ' This inner loop has no other exit. Paused playback waits until the
                        ' playback hold is released and then counts as a page jump.
                        Do
                            Application.DoEvents()
                            If (PaletteBuffers.IsPlaybackHeld = False) Then GoTo JumpedToPage
                        Loop
                    End If

                    ' A manual scroll change counts as a page jump.
                    If (ScrollState.IsManualChange = True) Then GoTo JumpedToPage

                    ' Views are refreshed only when a scroll value or the scrolling flag differs
                    ' from the values kept from before.
                    If (BufferConfig.HorizontalValue <> TextStyles.PreviousHorizontalValue OrElse VerticalScroll.Value <> ScrollHistory.PreviousVerticalValue OrElse ScrollFlags.IsScrolling <> TimingState.WasScrolling) Then
                        ScrollSync.StoreScrollPositions()
                        LSD_Module1.RefreshViews(CellValue.CurrentPageNumber, True)
                    End If

                    If (TableDefaults.StopRequested = True) Then
                        Exit Do
                    End If
                Loop
                ' A stop request ends the loop here with result 4, and that result then falls
                ' through to the redraw.
                GoTo Finished
JumpedToPage:
                result = 1
                GoTo Redraw
Aborted:
                result = 3
                GoTo Redraw
Finished:
                result = 4
            Else
                result = 4
                Exit Sub
            End If
        Else
            result = 4
            Exit Sub
        End If

' Every path that leaves the loop redraws the viewer form between BeginRedraw and EndRedraw.
Redraw:
        RenderPrep.BeginRedraw()
        Call TimingState.ViewerForm.Invalidate()
        Call TimingState.ViewerForm.Update()
        RenderFinish.EndRedraw()
    End Sub

    ''' <summary>
    ''' Creates the refresh timer once. Later calls return early, so the handler is never attached
    ''' twice.
    ''' </summary>
    Friend Sub StartRefreshTimer()
        If (RefreshScheduler.RefreshTimer Is Nothing) = False Then Exit Sub
        RefreshScheduler.RefreshTimer = New System.Windows.Forms.Timer
        AddHandler RefreshScheduler.RefreshTimer.Tick, AddressOf Gui.OnFormActivated
        ' At 100 ms, Gui.OnFormActivated runs about ten times per second on the UI thread.
        RefreshScheduler.RefreshTimer.Interval = 100
        RefreshScheduler.RefreshTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' Rebuilds the per-object foreground and background tables for the current page colour type.
    ''' Entry 0 always holds the normal colours.
    ''' </summary>
    Friend Sub BuildObjectColors()
        Dim objectColorType As Integer
        Dim backColor As System.Drawing.Color
        Dim useSecondColor As Boolean
        Dim foreColor As System.Drawing.Color
        Dim numObjectColors As Integer
        Dim pageColorsType As Integer = ClipRegionHelpers.CurrentPageColorsType

        ' Types 1, 2 and 4 size the tables by ObjectColorCount, and type 3 by ThreeStateColorCount. Any other
        ' type leaves the size 0, so only entry 0 exists.
        If pageColorsType = 1 OrElse pageColorsType = 2 OrElse pageColorsType = 4 Then
            numObjectColors = ClipRegionHelpers.ObjectColorCount
        End If
        If pageColorsType = 3 Then
            numObjectColors = ClipRegionHelpers.ThreeStateColorCount
        End If

        ' ReDim without Preserve discards the old entries of both tables.
        ReDim ListCache.ForeColors(numObjectColors)
        ReDim ColorPalette.Swatches(numObjectColors)

        Dim i As Integer = 0
        foreColor = ToolTipDefaults.NormalForeColor
        backColor = PageBackground.NormalColor
        ListCache.ForeColors(i) = foreColor
        ColorPalette.Swatches(i) = backColor

        Dim colorState As Integer
        If pageColorsType = 1 OrElse pageColorsType = 2 OrElse pageColorsType = 4 Then

            For i = 1 To numObjectColors
                objectColorType = ClipRegionHelpers.ObjectColorTypes(i)
                useSecondColor = ClipRegionHelpers.UsesSecondColor(i)

                ' Any objectColorType other than 1 or 2 keeps the colours of the previous entry.
                ' For example, a type 5 object at i = 2 copies entry 1.
                If objectColorType = 1 Then
                    If useSecondColor = False Then
                        foreColor = InvertForeground.Color
                        backColor = InvertBackground.Color
                        ' On a type 4 page, objects using the first colours get Color.Empty
                        ' instead of the inverted colours.
                        If pageColorsType = 4 Then
                            foreColor = System.Drawing.Color.Empty
                            backColor = System.Drawing.Color.Empty
                        End If
                    End If

                    If useSecondColor = True Then
                        foreColor = SecondForeground.Color
                        backColor = ImageTileSet.TileBackground
                    End If
                End If

                If objectColorType = 2 Then
                    If useSecondColor = False Then
                        foreColor = InvertForeground.Color
                        backColor = InvertBackground.Color
                        If pageColorsType = 4 Then
                            foreColor = System.Drawing.Color.Empty
                            backColor = System.Drawing.Color.Empty
                        End If
                    End If
                    If useSecondColor = True Then
                        foreColor = TranslucentForeground.Color
                        backColor = SlideLayout.TranslucentBackground
                    End If
                End If
                ListCache.ForeColors(i) = foreColor
                ColorPalette.Swatches(i) = backColor
            Next
        End If

        If pageColorsType = 3 Then
            For i = 1 To numObjectColors
                ' States 1, 2 and 3 select the inverted, second and translucent colours. Any other
                ' state repeats the previous entry, and for i = 1 that is the normal colours.
                colorState = ClipRegionHelpers.ObjectColorStates(i)
                If (colorState = 1) Then
                    foreColor = InvertForeground.Color
                    backColor = InvertBackground.Color
                End If
                If (colorState = 2) Then
                    foreColor = SecondForeground.Color
                    backColor = ImageTileSet.TileBackground
                End If
                If (colorState = 3) Then
                    foreColor = TranslucentForeground.Color
                    backColor = SlideLayout.TranslucentBackground
                End If
                ListCache.ForeColors(i) = foreColor
                ColorPalette.Swatches(i) = backColor
            Next
        End If
    End Sub

    ''' <summary>
    ''' Closes the reader and then the stream, skipping either one that is Nothing. Because both are
    ''' ByRef, the caller's variables end up Nothing.
    ''' </summary>
    Friend Sub CloseReader(ByRef stream As System.IO.Stream, ByRef reader As System.IO.BinaryReader)
        'File/stream close/dispose
        On Error Resume Next
        If (reader Is Nothing = False) Then
            reader.Close()
            reader = Nothing
        End If
        If (stream Is Nothing = False) Then
            stream.Close()
            stream = Nothing
        End If
    End Sub
End Module
