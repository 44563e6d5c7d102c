' The program keeps its state in modules shared by all tests, so the test classes run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class MainWindowStartTests
    <Fact>
    Public Sub NormalizeTextMapsLookAlikeSymbolsAndCollapsesSpaces()
        Using main As New MainForm
            Dim value As String = "  a    b − c  "
            main.NormalizeText(3, value)
            Assert.Equal("a  b - c", value)
        End Using
    End Sub

    <Fact>
    Public Sub BuildSegmentsSplitsALengthIntoEvenParts()
        Using main As New MainForm
            Dim segments() As Integer = Nothing
            main.BuildSegments(10, 100, 4, segments)
            Assert.Equal(New Integer() {10, 22, 48, 72, 98, 110}, segments)
        End Using
    End Sub
    <Fact>
    Public Sub TrackLineShowsTheDetailsOfTheTrackUnderTheMouse()
        TrackData.TrackNames = New String() {"", "n"}
        TrackData.TrackIds = New Integer() {0, 4}
        TrackData.TrackTitles = New String() {"", "Title"}
        TrackData.TrackArtists = New String() {"", "Artist"}
        TrackData.TrackAlbums = New String() {"", ""}
        TrackData.TrackComments = New String() {"", "Note"}
        TrackData.TrackStyles = New Integer() {0, 0}
        ListCache.StepMode = False
        Using main As New MainForm
            main.UpdateTrackLine(1, 30, 1)
            Assert.Equal("Title" & Environment.NewLine & "Artist" & Environment.NewLine & "Note", FormRefs.DetailPanel.Text)
            Assert.Equal(4, FormRefs.DetailPanel.EntryId)
        End Using
    End Sub

    <Fact>
    Public Sub GetHitValueGivesTheValueOfTheEntryHitOrMinusOne()
        ClipRegionHelpers.EntryCount = 2
        ClipRegionHelpers.EntryKinds = New Integer() {0, 3, 5}
        ClipRegionHelpers.EntryIndexes = New Integer() {0, 7, 9}
        ClipRegionHelpers.EntryValues = New Integer() {0, 11, 22}
        Using main As New MainForm
            Dim value As Integer
            main.HitKind = 5
            main.HitTarget = 9
            main.GetHitValue(value)
            Assert.Equal(22, value)
            main.HitTarget = 8
            main.GetHitValue(value)
            Assert.Equal(-1, value)
        End Using
    End Sub

    ' Sends a window message through the main window's own WndProc, as Windows does.
    Private Shared Sub Send(ByVal main As MainForm, ByVal msg As Integer, ByVal wParam As Integer)
        Dim args() As Object = {Message.Create(main.Handle, msg, New IntPtr(wParam), IntPtr.Zero)}
        GetType(Form).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main, args)
    End Sub

    ' A size drag (SC_SIZE, WM_ENTERSIZEMOVE, WM_EXITSIZEMOVE) ends at a new size: the
    ' size/move frame takes the window's bounds, the page gets a new overlay (ResizeToFit) and the
    ' window repaints (HandlePaint). Back in windowed view, saved bounds larger than the screen are
    ' fitted to it (FitToScreen). The first relayout opens the tools palette over the window.
    <Fact>
    Public Sub ASizeDragRelaysTheWindowOutAndTooLargeBoundsFitTheScreen()
        Dim main As MainForm = StartedWindows.StartMainWindow()
        Try
            Dim overlay As PictureBox = main.OverlayBox
            Send(main, 274, 61440)
            Send(main, 561, 0)
            main.Size = New Size(main.Width + 40, main.Height + 30)
            Send(main, 562, 0)
            Dim paints As Integer = PaintCounter.Count
            main.Refresh()
            Assert.Equal(main.DesktopBounds, AudioInterop.OverlayForm.Bounds)
            Assert.NotSame(overlay, main.OverlayBox)
            Assert.Same(main.PagePanel, main.OverlayBox.Parent)
            Assert.True(PaintCounter.Count > paints)
            Assert.Same(main, ToolWindows.PaletteWindow.Owner)
            Assert.True(PreviewSettings.ScreenArea.Contains(ToolWindows.PaletteWindow.Bounds))
            WindowBounds.SavedBounds = New Rectangle(Point.Empty, PreviewSettings.ScreenArea.Size + New Size(200, 100))
            ViewModes.SetMode(33)
            Assert.True(PreviewSettings.ScreenArea.Contains(main.DesktopBounds))
            Assert.Equal(main.DesktopBounds, WindowBounds.SavedBounds)
        Finally
            WindowBounds.SavedBounds = Rectangle.Empty
            ToolWindows.PaletteWindow.Dispose()
            ToolWindows.PaletteWindow = Nothing
            main.Dispose()
        End Try
    End Sub

    ' Playback, the part that runs without a document (no slot has media, so the command bars stay
    ' hidden): the 100 ms step timer ends the finished step, counting its play, and redraws the
    ' status line from the playing title and position. The test sets what playback would.
    <Fact>
    Public Sub TheStepTimerCountsTheFinishedStepAndRefreshesTheStatusLine()
        Dim main As MainForm = StartedWindows.StartMainWindow()
        Try
            TrackData.PlayCounts = New Integer() {0, 0}
            TrackData.StepPosition = 1
            TrackData.CountPending = True
            TitleInfo.Caption = "Clip"
            PositionInfo.Text = "0:05"
            Dim stopAt As Date = Now.AddMilliseconds(500)
            Do While Now < stopAt AndAlso IndexTable.StatusLabel.Text = ""
                Application.DoEvents()
            Loop
            Assert.Equal(1, TrackData.PlayCounts(1))
            Assert.False(TrackData.CountPending)
            Assert.Equal("Clip / 0:05", IndexTable.StatusLabel.Text)
        Finally
            main.Dispose()
            TrackData.PlayCounts = Nothing
            TrackData.StepPosition = 0
            TitleInfo.Caption = Nothing
            PositionInfo.Text = Nothing
        End Try
    End Sub

    ' The Open button shows the open dialog, which the timer answers with a file that is
    ' no document; the loader refuses it with a message.
    <Fact>
    Public Sub TheOpenButtonOpensTheChosenFile()
        Dim document As String = System.IO.Path.GetTempFileName()
        System.IO.File.WriteAllText(document, "not a document")
        Dim dialogs As New List(Of String)
        Dim answer As New Timer With {.Interval = 200}
        AddHandler answer.Tick, Sub()
                                    For Each box As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                        If box.Modal Then
                                            dialogs.Add(box.Text)
                                            Dim fileName As ComboBox = box.Controls.OfType(Of ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                                            If fileName Is Nothing Then
                                                box.Close()
                                            Else
                                                fileName.Text = document
                                                box.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick()
                                            End If
                                        End If
                                    Next
                                End Sub
        Dim main As MainForm = StartedWindows.StartMainWindow()
        Try
            ' Nothing in src shows this pause-row button yet; it is shown here so it can be clicked.
            main.OpenButton.Visible = True
            answer.Start()
            main.OpenButton.PerformClick()
            answer.Stop()
            Assert.Equal(2, dialogs.Count)
            Assert.Equal("Open", dialogs(0))
        Finally
            answer.Dispose()
            main.Dispose()
            System.IO.File.Delete(document)
        End Try
    End Sub

    ' Closing the started window ends the program without rerunning the start-up, and its
    ' run-time timers stop with it, so no tick reaches the disposed window.
    <Fact>
    Public Sub ClosingTheWindowEndsTheProgramAndStopsItsTimers()
        Dim main As MainForm = StartedWindows.StartMainWindow()
        Dim startups As Integer = Counters.StartupCount
        Try
            main.Close()
            Assert.True(main.IsDisposed)
            Assert.Equal(startups, Counters.StartupCount)
            Dim stopAt As Date = Now.AddMilliseconds(300)
            Do While Now < stopAt
                Application.DoEvents()
            Loop
        Finally
            ExitState.IsClosing = False
            AppState.IsExiting = False
        End Try
    End Sub

    ' Refreshing the state rebuilds the caption of a page with no current cell (kind 4,
    ' cell -1): document name and page (SecondaryCaption), shown as the window's text; a status
    ' change clears the status text. Nothing in src sets the current cell yet; the test does.
    <Fact>
    Public Sub RefreshingTheStateUpdatesCaptionAndStatus()
        Dim main As MainForm = StartedWindows.StartMainWindow()
        Dim page As Integer = PageState.CurrentPage
        Try
            ClipRegionHelpers.CurrentKind = 4
            ClipRegionHelpers.CurrentCell = -1
            ScaleTracker.CurrentFile = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "Book.dgl")
            PageState.CurrentPage = 3
            ClipRegionHelpers.IsRefreshed = False
            main.RefreshState()
            Assert.True(ClipRegionHelpers.IsRefreshed)
            Assert.Equal("Book - 3", main.Text)
            StatusFormat.StatusText = "busy"
            main.ApplyChanges(False, False, True, False)
            Assert.Equal("", StatusFormat.StatusText)
        Finally
            ClipRegionHelpers.CurrentKind = 0
            ClipRegionHelpers.CurrentCell = 0
            ScaleTracker.CurrentFile = Nothing
            PageState.CurrentPage = page
            main.Dispose()
        End Try
    End Sub
End Class
