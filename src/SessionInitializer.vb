Friend Class SessionInitializer

    Friend Sub Dispose()
    End Sub

    Friend Sub ResetSelection()
        SelectionState.Index = -1
    End Sub

    Friend Sub ResetStatus()
        ScaleTracker.Label = ""
        InfoPanel.IsOpen = False
        StatusBar.Clear()
    End Sub

    'Inizializzazione dei percorsi usati dal programma
    Friend Sub InitializePaths()
        TimingState.PathSeparator = CStr(System.IO.Path.DirectorySeparatorChar)
        DrawTileImage.InstallFolder = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & TimingState.PathSeparator & "BrireLor" & TimingState.PathSeparator & "Teacher Player"
        frameTick.AudioFolder = "Audio"
        PlayerGlobals.HelpFolder = "Help"
        BackupSettings.LastBackupPath = "Images"
        LanguageFiles.FolderName = "Languages"

        BookmarkPaths.PurchasedFolder = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & TimingState.PathSeparator & "BrireLor" & TimingState.PathSeparator & "Teacher Player" & TimingState.PathSeparator & "Insegnalibri acquistati e insegnalibri gratuiti"

        'Inizializzazione dei files legati al tasto next/previous
        LastSessionPaths.DataFolder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & TimingState.PathSeparator & "BrireLor" & TimingState.PathSeparator & "Teacher Player" & TimingState.PathSeparator & "Last Session Data Files"
        PlayerStrings.SessionDataFile1 = "LastSessionData1.dat"
        ExportState.ExportName = "SegnaleLSD1.dat"

        ThemeSettings.SessionFolder = LastSessionPaths.DataFolder
        ShapeFileFormat.SessionDataFile2 = "LastSessionData2c.dat"
        PlayerGlobals.SessionMarkerFile = "SegnaleLSD2c.dat"
    End Sub

    'Operazioni d'inizializzazione
    Friend Sub InitializeSession()
        ResetFlags()
        ResetPageNumber()
        ResetStatus()
        ResetCurrentItem()
        InitializeRenderer()
        InitializeModules()
        RefreshAndUnlock()
        ResetSelection()
        ResetMeasurements()
        ResetLayoutFlag()
    End Sub

    Friend Sub Start()
        InitializePaths()
        LoadSettings()
    End Sub

    Friend Sub RefreshViews()
        MainView.Redraw()
        SidePanel.Redraw()
    End Sub

    Friend Sub ResetFlags()
        PlaybackState.IsPlaying = False
        WindowState2.IsVisible = False
        MenuState.IsOpen = False
        ChartLayout.FitsScreen = PreviewSettings.ScreenArea.Width >= 940 And PreviewSettings.ScreenArea.Height >= 630
        PlayerGlobals.IsLargeScreen = ChartLayout.FitsScreen
        DragState.IsDragging = False
        WindowState2.IsMaximized = False
        TrackState.IsLooping = False
        DrawTileImage.NeedsRedraw = True
        ImageTileSet.IsLoaded = False
        DepthCounter.IsDeepening = False
        HighlightState.IsActive = False
        DepthCounter.IsShallowing = False
        WindowSettings.IsRestored = False
        RecordingState.IsRecording = False
        SecureStreamState.IsEncrypting = False
        WindowState2.IsFullScreen = False
        StatusFormat.IsBold = False
        ZoomState.IsZoomed = False
        Counter.IsRunning = False
        TooltipState.IsShown = False
        ListCache.IsDirty = False
        BannerSettings.IsVisible = False
        LayoutDefaults.IsCustom = False
        FileTypeExtensions.FileExtensions = False
        NavigationState.CanGoBack = False
        BitmapCache.IsValid = False
        AudioTrack.IsLoaded = False
        ImageTrack.IsLoaded = False
        ClipRegionHelpers.IsPaused = False
        ClipRegionHelpers.IsStopped = False
        ClipRegionHelpers.IsSeeking = False
        BufferConfig.IsLocked = False
        PlayerGlobals.IsBusy = False
        ItemSizing.IsFixed = False
        UpdateState.IsPending = False
        PathConstants.IsResolved = False
        ImportCodes.IsImporting = False
        RenderOffset.IsApplied = False
        ListLayout.IsExpanded = False
        CoverState.IsShown = False
        ColorBuffers.IsInitialized = False
        HelpState.IsOpen = False
        RandomHelper.IsSeeded = False
        TextStyles.ColorPalette = False
        RecordHeader.IsValid = False
        LayoutDefaults.IsCompact = False
        SearchState.IsSearching = False
        SubtitleState.IsVisible = False
        ChapterList.IsFiltered = False
        FontSettings.IsCustom = False
        ExportOptions.IsExporting = False
        RichTextDefaults.IsLoaded = False
        StartupState.IsFirstLoad = True
    End Sub

    Friend Sub LoadSettings()
        ConfigStore.Load()
        LanguageStore.Load()
    End Sub

    Friend Sub ResetCurrentItem()
        CurrentItem.Title = ""
        CurrentPage.Index = -1
        CryptoKeys.PendingKey = ""
        CellValue.CurrentPageNumber = -1
        ShapeLibraryPaths.SelectedIndex = -1
        frameTick.CurrentFrame = -1
    End Sub

    Friend Sub RefreshAndUnlock()
        MainView.Redraw()
        SidePanel.Redraw()
        PlayerUiHelper.ClipToVisibleRegion()
        UpdateState.IsLocked = False
    End Sub

    Friend Sub ResetMeasurements()
        Dim i As Integer

        CurrentPage.Offset = Integer.MinValue
        For i = 1 To 5
            Markers.Positions(i) = Integer.MinValue
        Next
        SplineKnotsX.FirstKnot = Integer.MinValue
        ListCache.TopIndex = Integer.MinValue
        DepthCounter.CurrentDepth = Integer.MinValue
        TrackState.StartMark = Integer.MinValue
        For i = 1 To 5
            MarkerEnds.Positions(i) = Integer.MinValue
        Next
        SignalBuffers.DeviceId = Integer.MinValue
        SplineSlopesY.FirstSlope = Integer.MinValue
        RichTextDefaults.FirstIndent = Integer.MinValue
        CaretState.Position = Integer.MinValue
        BitmapCache.LastWidth = Integer.MinValue
        DragOrigin.X = Integer.MinValue
        StatusFormat.Width = Integer.MinValue
        SelectionAnchor.Start = Integer.MinValue
        SelectionAnchor.End = Integer.MinValue
        AudioTrack.FileName = ""
        For i = 1 To 5
            ProjectFileMetadata.Values(i) = ""
        Next
        AudioInterop.FileName = ""
        ListCache.SearchText = ""
        For i = 1 To 5
            MarkerLabels.Texts(i) = ""
        Next
        SplineKnotsX.Label = ""
        ImageSettings.FileName = ""
        AudioInterop.DeviceName = ""
        TextEntry.Text = ""
        FontDefaults.FontName = ""
        SessionState.LastFile = ""
        PrintLayout.PrinterName = ""
        ArchiveSettings.ArchiveVersion = -1
        AudioInterop.IsMuted = False
    End Sub

    Friend Sub InitializeRenderer()
        GraphicsEngine.Initialize()
    End Sub

    Friend Sub ResetPageNumber()
        PageState.CurrentPage = 1
    End Sub

    'Valori di default per la sessione
    Friend Sub ApplyDefaults()
        Dim area As New Rectangle(0, 0, 0, 0)
        Dim i As Integer
        Dim size As Integer

        PlaybackState.IsPlaying = False
        WindowState2.IsVisible = True
        MenuState.IsOpen = False
        ChartLayout.FitsScreen = PreviewSettings.ScreenArea.Width >= 940 And PreviewSettings.ScreenArea.Height >= 630
        PlayerGlobals.IsLargeScreen = ChartLayout.FitsScreen
        AudioInterop.PanelBounds = area
        BackupSettings.SavedCount = 126
        ListLayout.ColumnWidth = 190
        TableData.RowHeight = 17
        ToolbarLayout.Bounds = area
        CellLabelStrings.Bounds = area
        TitleLayout.Bounds = area
        CoverLayout.Bounds = area
        SelectionBounds.Area = area
        VideoLayout.Bounds = area
        Markers.Bounds = area
        CellValue.Bounds = area
        HighlightState.Area = area
        StatusLayout.Bounds = area
        InfoPanel.Bounds = area
        SliderLayout.Bounds = area
        WindowLayout.Bounds = area
        AudioInterop.SliderBounds = area
        BookmarkLayout.Bounds = area
        TrackState.Bounds = area
        ThumbnailLayout.Bounds = area
        PrintLayout.PrintableArea = area
        ColorPalette2.SelectedIndex = -1
        TextEntry.SelectedIndex = -1
        PlaybackState.CurrentChapter = -1
        ScaleTracker.Index = -1
        SpeedState.Index = -1
        EffectState.Index = -1
        CryptoState.KeyIndex = -1
        ToolState.Index = -1

        For i = 0 To SignalSettings.LabelCaptions.Length - 1
            SignalSettings.LabelCaptions(i) = ""
        Next

        MediaPlayerNative.IsOpen = False
        BackupSettings.IsEnabled = False
        TimingState.CurrentText = ""
        TimerState.Label = ""
        BannerSettings.CaptionText = ""
        PreviewSettings2.SourceDirectory = ""
        FlagHolder.IsActive = True
        FileExtensions.IsFilterEnabled = True
        MarkerEnds.SelectedIndex = -1
        DisplaySettings.ZoomLevel = -1.0F
        SpeedSetting.Value = -1.0F
        GraphemeResources.Scale = -1.0F
        Counter.Rate = -1.0F
        ChapterList.SelectedIndex = -1
        BufferSizes.WriteBufferSize = -1
        FileTypeExtensions.SelectedIndex = -1
        ListCache.SelectedIndex = -1
        Counters2.Current = -1
        VideoLayout.SelectedIndex = -1
        ThumbnailLayout.SelectedIndex = -1
        DrawingSettings.SelectedTool = -1
        ChartLayout.MinValueIndex = -1

        For i = 0 To 49
            ChapterIndexes.Values(i) = -1
        Next

        ImageFormatSettings.PageOffset = 17
        ScaleTracker.Percent = 50
        ClipRegionHelpers.ChapterIndex = -1
        ClipRegionHelpers.IsChapterLoaded = False
        WindowState2.IsFirstRun = True

        size = 50
        frameTick.MaxItems = size
        ClipRegionHelpers.SmallFontSize = 9
        size = 11
        ClipRegionHelpers.TitleFontSize = size
        ClipRegionHelpers.TextFontSize = size
        ClipRegionHelpers.ListFontSize = size
        ClipRegionHelpers.MenuFontSize = size

        ToolbarSizes.ButtonSize = 21
        AutoPlay.IsEnabled = True
        IndexTable.Current = 0
        ExportState.Position = 0
        ProjectFileMetadata.VideoVolume = 1500
        PlayerGlobals.PlayerVolume = 1500
        LayoutDefaults.Mp3Volume = 1000
        SelectionBounds.TrackBarValue = 5000
        ProjectFileMetadata.CurrentPage = 0
        PageChange.IsChanging = False
        ChapterList.IsScrolling = False
        EffectDefaults.WasMuted = False
        ' Options 29, 58, 59 and 84 enable the sliders; all options start on.
        EffectDefaults.Options = Enumerable.Repeat(True, 85).ToArray()
        ' Every command starts enabled; the debug flag (16) and the option flags start off.
        EffectDefaults.CommandEnabled = Enumerable.Repeat(True, 85).ToArray()
        EffectDefaults.Flags = New Boolean(16) {}
        EffectDefaults.OptionFlags = New Boolean(23) {}
        ' The knob pictures of the slider panel live on the print set-up form.
        PrintLayout.ActivePrinterSetup = New MainForm2
        ImageCounter.ChangingVolume = 0
        PreviewSettings2.IsPreviewReady = False
        VersionPaths2.IsVersionLocked = False
    End Sub

    Friend Sub InitializeModules()
        Palette.Initialize()
        Equalizer.Initialize()
        Rules.Initialize()
        Spline.Initialize()
        Writer.InitializeEnvelope()
        Lookup.Initialize()
        Themes.Initialize()
        ScreenUtilities.ResetLayoutDefaults()
        RandomHelper.Generator = New Random()
    End Sub

    Friend Sub ResetLayoutFlag()
        SliderLayout.IsDragging = False
    End Sub

End Class
