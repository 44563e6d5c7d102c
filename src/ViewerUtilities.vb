' Helper routines for the viewer, most of which work through shared fields held in other modules
' rather than through return values. DispatchCommand maps numeric command ids to handlers, and id
' 20 leads to SelectTreeNode. ApplyLayout and SetScale rearrange or rescale the view, and
' ApplyClipRegion builds a region for a redraw. ExtractAudioSegment loads a catalog's lookup
' tables into shared arrays on its first call and reuses them on later calls. ReadStyleRecords and
' ReadFloatArray decode binary records from a BinaryReader that the caller has already positioned.
Imports System.IO

Friend Module ViewerUtilities
    ''' <summary>
    ''' Both arguments are ByRef, so the caller's variables are set to Nothing. Only the stream gets
    ''' a Close call. With On Error Resume Next, an error thrown by Close still lets the stream
    ''' variable be cleared.
    ''' </summary>
    Friend Sub CloseStreamAndReader(ByRef stream As System.IO.MemoryStream, ByRef reader As System.IO.BinaryReader)
        On Error Resume Next
        If reader IsNot Nothing Then
            reader = Nothing
        End If
        If stream IsNot Nothing Then
            stream.Close()
            stream = Nothing
        End If
    End Sub


    ''' <summary>
    ''' The routing depends on the shared CryptoStore.CommandId, which must be set before the call.
    ''' Ids 21 and 22 go to the same scroll call. Any id not listed does nothing.
    ''' </summary>
    Friend Sub DispatchCommand()
        Select Case CryptoStore.CommandId
            Case 20 : SelectTreeNode(NodeRequest.Key, NodeLevelInfo.Level, NodeTextInfo.Text)
            Case 21 : PageCacheTools.MoveScrollPosition(CommandState.CurrentValue)
            Case 22 : PageCacheTools.MoveScrollPosition(CommandState.CurrentValue)
            Case 85 : AudioUtilities.ExpandItems()
            Case 86, 87, 88 : PrintCommands.Print()
            Case MenuCommands.Play, 48 : AudioPlayback.Play()
            Case 90, 91 : ViewCommands.Execute()
            Case 49, 50, 54 : LSD_Module1.RefreshViews(CellValue.CurrentPageNumber, True)
        End Select
    End Sub

    ''' <summary>
    ''' A layoutMode of 4 turns full screen on for the active form, and any other value turns it
    ''' off. UseSecondScreen chooses between the viewer form and the main window. Without custom
    ''' bounds, the two hosts are attached to the chosen form. With custom bounds, three panel
    ''' rectangles are computed from that form's content area and applied, and then the form is
    ''' activated. UpdateViewMode runs last in every case.
    ''' </summary>
    Friend Sub ApplyLayout(ByVal layoutMode As Integer)
        Dim sideBounds As Rectangle
        Dim areaBounds As Rectangle

        If DrawTileImage.UseSecondScreen = True Then
            ScreenHelper.ViewerForm.SetDisplayMode(2)
            ScreenHelper.ViewerForm.SetFullScreen(layoutMode = 4)
            ScreenHelper.ViewerForm.ArrangeToolbars()
            ScreenHelper.ViewerForm.ArrangeMenus()
            ScreenHelper.ViewerForm.ArrangePanels()
            ScreenHelper.ViewerForm.ArrangeView()
        End If
        If DrawTileImage.UseSecondScreen = False Then
            TimingState.MainWindow.SetDisplayMode(2, 1)
            ' The flag is raised only for the main-window full-screen switch and lowered right
            ' after it; the second-screen path does not set it.
            PathConstants.SuppressResize = True
            TimingState.MainWindow.SetFullScreen(layoutMode = 4)
            PathConstants.SuppressResize = False
            TimingState.MainWindow.HideToolbars()
            DglViewerHelpers.SetViewMode(3)
            TimingState.MainWindow.UpdateView()
            ' The floating player is moved only when it exists and is currently shown.
            If PlayerWindows.FloatingPlayer IsNot Nothing Then
                If PlayerWindows.FloatingPlayer.IsShown = True Then
                    PlayerWindows.FloatingPlayer.Reposition()
                End If
            End If
        End If
        If ChartLayout.UseCustomBounds = False Then
            If DrawTileImage.UseSecondScreen = True Then
                ProjectInfo.ToolBarHost.AttachTo(ScreenHelper.ViewerForm, 1)
                MediaPlayerNative.PlayerHost.AttachTo(ScreenHelper.ViewerForm, 1)
            End If
            If DrawTileImage.UseSecondScreen = False Then
                ProjectInfo.ToolBarHost.AttachTo(TimingState.MainWindow, 1)
                MediaPlayerNative.PlayerHost.AttachTo(TimingState.MainWindow, 1)
            End If
        End If
        Dim bottomBounds As Rectangle
        Dim layoutForm As Form
        Dim toolBarBounds As Rectangle
        If ChartLayout.UseCustomBounds = True Then
            If DrawTileImage.UseSecondScreen = True Then
                layoutForm = ScreenHelper.ViewerForm
                areaBounds = ScreenHelper.ViewerForm.ContentPanel.Bounds
            End If
            If DrawTileImage.UseSecondScreen = False Then
                layoutForm = TimingState.MainWindow
                areaBounds = TimingState.MainWindow.viewport.Bounds
            End If
            ' ComputeFormBounds fills the three ByRef rectangles, which the following lines assign
            ' to the top, side and bottom panels.
            MiscUtilities.ComputeFormBounds(layoutForm, areaBounds, toolBarBounds, sideBounds, bottomBounds)
            ProjectInfo.ToolBarHost.SetToolBarBounds(toolBarBounds)
            PageCacheTools.ResetLayout()
            With DisplaySettings.TopPanel
                .Bounds = toolBarBounds
                .Visible = True
            End With
            With TimingState.MainWindow.SidePanel
                .Bounds = sideBounds
                .Visible = True
            End With
            With ExportOptions.BottomPanel
                .Bounds = bottomBounds
                .Visible = True
            End With
            layoutForm.Activate()
        End If
        DglViewerHelpers.UpdateViewMode(layoutMode)
    End Sub

    ''' <summary>
    ''' scaleIndex is 1-based: a value of 1 reads ZoomLevels(0). The chosen scale goes to the player
    ''' setting and is multiplied by ZoomBase, and the product is clamped to the range 1 to 21. For
    ''' example, a product of 25 becomes 21, and a product of 0.5 becomes 1.
    ''' </summary>
    Friend Sub SetScale(ByVal scaleIndex As Integer)
        ClipRegionHelpers.SelectedScale = scaleIndex
        ZoomState.CurrentScale = ClipRegionHelpers.ZoomLevels(ClipRegionHelpers.SelectedScale - 1)
        ImageEffects.ApplyPlayerSetting(2, ZoomState.CurrentScale)
        ClipRegionHelpers.ZoomLevel = ZoomState.CurrentScale * ClipRegionHelpers.ZoomBase
        If ClipRegionHelpers.ZoomLevel < 1 Then
            ClipRegionHelpers.ZoomLevel = 1
        End If
        If ClipRegionHelpers.ZoomLevel > 21 Then
            ClipRegionHelpers.ZoomLevel = 21
        End If
        ZoomView.Apply()
        StatusDisplay.Update()
    End Sub

    Friend Sub AccumulateOffset()
    End Sub


    ''' <summary>
    ''' soundName has the form group-item. The catalog starts with a 47-character header that must
    ''' match exactly. On success, audioPath receives the path of a temp file holding the clip's
    ''' bytes, with its extension changed. Any mismatch, missing entry or runtime error leaves
    ''' audioPath empty.
    ''' </summary>
    Friend Sub ExtractAudioSegment(ByVal soundName As String, ByRef audioPath As String)
        Dim header As String
        Dim groupName As String
        On Error GoTo ErrorHandler
        Dim itemIndex As Integer
        Dim catalogPath As String
        catalogPath = AppPaths.Combine(1, "audiofile2.dat")
        Dim tempPath As String
        Dim data() As Byte
        Dim itemName As String
        Dim catalogStream As System.IO.FileStream
        Dim entryCount As Integer
        Dim tempStream As System.IO.FileStream
        Dim reader As System.IO.BinaryReader
        If System.IO.File.Exists(catalogPath) = True Then
            catalogStream = New System.IO.FileStream(catalogPath, System.IO.FileMode.Open, System.IO.FileAccess.Read, IO.FileShare.Read)
            reader = New System.IO.BinaryReader(catalogStream)
            BinaryText.ReadFixedString(reader, 47, header)
            If header <> "GLmediatools/File audio per descrizione comandi" Then GoTo ClearResult
            Dim position As Integer
            ' The tables are read only while GroupNameOffsets is Nothing, so later calls reuse the
            ' cached arrays. Each entry is 12 bytes: four Int16 values (group-name position,
            ' item-name position, group-name length, item-name length), then an Int32 clip offset
            ' and an Int32 clip length.
            If PathSeparators.GroupNameOffsets Is Nothing Then
                entryCount = reader.ReadInt16()
                ReDim PathSeparators.GroupNameOffsets(entryCount - 1), SoundIndex.KeyBlocks(entryCount - 1), GroupTable.NameLengths(entryCount - 1), ItemTable.NameLengths(entryCount - 1)
                ReDim AudioLayout.Offsets(entryCount - 1), AudioData.Lengths(entryCount - 1)
                Dim entry As Integer
                For entry = 0 To entryCount - 1
                    PathSeparators.GroupNameOffsets(entry) = reader.ReadInt16
                    SoundIndex.KeyBlocks(entry) = reader.ReadInt16
                    GroupTable.NameLengths(entry) = reader.ReadInt16
                    ItemTable.NameLengths(entry) = reader.ReadInt16
                    AudioLayout.Offsets(entry) = reader.ReadInt32
                    AudioData.Lengths(entry) = reader.ReadInt32
                Next
                ReDim ColorPalette2.GroupNames(entryCount - 1), CellSizing.ItemNames(entryCount - 1)
                For entry = 0 To entryCount - 1
                    ' The name positions are absolute positions in the file. The ASCII names are
                    ' read by seeking to each one in turn.
                    catalogStream.Position = PathSeparators.GroupNameOffsets(entry)
                    ReDim data(GroupTable.NameLengths(entry) - 1)
                    data = reader.ReadBytes(data.Length)
                    ColorPalette2.GroupNames(entry) = New System.Text.ASCIIEncoding().GetString(data)
                    catalogStream.Position = SoundIndex.KeyBlocks(entry)
                    ReDim data(ItemTable.NameLengths(entry) - 1)
                    data = reader.ReadBytes(data.Length)
                    CellSizing.ItemNames(entry) = New System.Text.ASCIIEncoding().GetString(data)
                Next
            End If
            ' The split happens at the first hyphen: "abc-12" gives group "abc" and item "12", and
            ' "a-b-c" gives group "a" and item "b-c". Without a hyphen, IndexOf returns -1 and
            ' Substring raises an error, which the handler turns into an empty result.
            position = soundName.IndexOf("-")
            groupName = soundName.Substring(0, position)
            position = position + 1
            itemName = soundName.Substring(position, soundName.Length - position)
            ' The group search only checks that the group exists; the loop below finds the
            ' matching item within that group.
            position = Array.IndexOf(ColorPalette2.GroupNames, groupName)
            If position <> -1 Then
                itemIndex = Array.IndexOf(CellSizing.ItemNames, itemName)
                ' Only an item of the requested group counts (the name arrays are parallel).
                Do While itemIndex <> -1 AndAlso ColorPalette2.GroupNames(itemIndex) <> groupName
                    itemIndex = Array.IndexOf(CellSizing.ItemNames, itemName, itemIndex + 1)
                Loop
                If itemIndex <> -1 Then
                    ' The clip's offset is an absolute file position, and its length sets how many
                    ' bytes are read.
                    catalogStream.Position = AudioLayout.Offsets(itemIndex)
                    ReDim data(AudioData.Lengths(itemIndex) - 1)
                    data = reader.ReadBytes(data.Length)
                    ' GetTempFileName already creates an empty file, so FileMode.Open works here.
                    ' Move then renames the file to the new extension.
                    tempPath = System.IO.Path.GetTempFileName()
                    tempStream = New System.IO.FileStream(tempPath, System.IO.FileMode.Open, System.IO.FileAccess.Write, IO.FileShare.None)
                    tempStream.Write(data, 0, data.Length)
                    tempStream.Close()
                    audioPath = System.IO.Path.ChangeExtension(tempPath, ".spx")
                    System.IO.File.Move(tempPath, audioPath)
                    GoTo CleanUp
                End If
            End If
        End If
ClearResult:
        audioPath = ""
CleanUp:
        On Error Resume Next
        ' The reader is closed before the stream it wraps. Resume Next keeps the cleanup going if
        ' either Close fails.
        If catalogStream IsNot Nothing Then
            reader.Close()
            catalogStream.Close()
            reader = Nothing
            catalogStream = Nothing
        End If

        If tempStream IsNot Nothing Then
            tempStream.Close()
            tempStream = Nothing
        End If
        Exit Sub
' Every runtime error resumes at ClearResult, which clears audioPath and then closes the streams.
ErrorHandler:
        Resume ClearResult
    End Sub

    ''' <summary>
    ''' When recordIndex is -1, an Int16 count is read first and must lie between 0 and 1000,
    ''' otherwise error 4008 is raised. Storage is then allocated, and records 1 through count are
    ''' read; a count of 0 reads none. Any other recordIndex reads a single record into that slot,
    ''' with no count before it.
    ''' </summary>
    Friend Sub ReadStyleRecords(ByVal reader As System.IO.BinaryReader, ByVal recordIndex As Integer)
        Dim index As Integer
        Dim last As Integer
        Dim kind As Integer
        Dim style As TextRenderModule.HatchStyle
        Dim first As Integer
        If recordIndex = -1 Then
            MeasurementSet.StyleRecordCount = reader.ReadInt16
            If (MeasurementSet.StyleRecordCount < 0) OrElse (MeasurementSet.StyleRecordCount > 1000) Then
                Err.Raise(4008)
            End If
            StyleStorage.Allocate(MeasurementSet.StyleRecordCount)
        End If
        If recordIndex = -1 Then
            first = 1
            last = MeasurementSet.StyleRecordCount
        Else
            first = recordIndex
            last = recordIndex
        End If
        For index = first To last
            ' The fields are reset on each pass so that values from the previous record don't
            ' carry over into kinds that don't read them.
            style.HatchKind = 0
            style.HatchForeColor = Color.Black
            style.HatchBackColor = Color.Black
            style.OffsetX = 0
            style.OffsetY = 0
            style.Index = reader.ReadByte
            style.Count = reader.ReadInt16
            ' After the index byte and the Int16 count comes a kind byte. Kind 1 adds an Int16 and
            ' a color, kind 2 adds a color, kind 3 adds one Single, and kind 4 adds two Singles.
            ' Other kinds read nothing more.
            kind = reader.ReadByte
            style.Checked = kind
            If kind = 1 Then
                style.HatchKind = reader.ReadInt16
                ColorIO.ReadColor(reader, style.HatchForeColor)
            End If
            If kind = 2 Then
                ColorIO.ReadColor(reader, style.HatchBackColor)
            End If
            If kind = 3 Then
                style.OffsetX = reader.ReadSingle
            End If
            If kind = 4 Then
                style.OffsetX = reader.ReadSingle
                style.OffsetY = reader.ReadSingle
            End If
            ' The slot is chosen by the loop counter, not by the Index byte read from the record.
            ShapeFileFormat.Styles(index) = style
        Next
    End Sub

    ''' <summary>
    ''' All count*4 bytes are read in one call. A short read at the end of the stream raises error
    ''' 3003 before anything is stored. values is filled from 1 to count, so its upper bound must be
    ''' at least count. For count 3, 12 bytes are read at offsets 0, 4 and 8.
    ''' </summary>
    Friend Sub ReadFloatArray(ByVal reader As System.IO.BinaryReader, ByVal count As Integer, ByRef values() As Single)
        Dim buffer() As Byte
        Dim byteCount As Integer
        byteCount = count * 4
        buffer = reader.ReadBytes(byteCount)
        If buffer.Length <> byteCount Then
            Err.Raise(3003)
        End If
        Dim offset As Integer
        offset = 0
        Dim n As Integer
        For n = 1 To count
            values(n) = BitConverter.ToSingle(buffer, offset)
            offset = offset + 4
        Next
    End Sub

    ''' <summary>
    ''' The region starts empty and gets the base area and then the marker area at x, y. It is
    ''' disposed right after RefreshRegion, so that call must not keep a reference to it.
    ''' </summary>
    Friend Sub ApplyClipRegion(ByVal x As Integer, ByVal y As Integer)
        Dim region As System.Drawing.Region
        region = New System.Drawing.Region()
        region.MakeEmpty()
        ClipBuilder.AddBaseArea(region)
        PageClipper.AddMarkerArea(x, y, region)
        FrameLayout.RefreshRegion(region)
        region.Dispose()
        region = Nothing
    End Sub

    Friend Sub ClearVisitedFlags()
        WindowUtilities.AllocateVisitedFlags(0)
    End Sub

    Friend Sub SelectTreeNode(ByVal nodeKey As String, ByVal nodeLevel As Integer, ByVal nodeText As String)
        Dim found As Boolean
        Dim node As TreeNode = Nothing
        Dim hasNode As Boolean
        ' The code 20 matches the DispatchCommand case that routes to this routine.
        ScoreUpdater.SetFlagForCode(20)
        TreeSearch.FindNode(1, nodeKey, nodeLevel, nodeText, -1, -1)
        If TreeOptions.ShowResult = True Then
            With ProjectInfo.ToolBarHost
                found = True
                ' found is passed in as True, and node comes back through the ByRef argument.
                ' hasNode is True only when a node is returned and it is not the root; status 1 is
                ' shown in that case, and status 4 otherwise.
                .FindNextTaggedNode(.ContentTree.Nodes, found, node)
                hasNode = Not (node Is Nothing) And Not (node Is .RootNode)
            End With
            If hasNode = True Then
                ProjectInfo.ToolBarHost.ShowStatus(1)
            End If
            If hasNode = False Then
                ProjectInfo.ToolBarHost.ShowStatus(4)
            End If
            ' Page 1 is requested with the same arguments in either screen mode.
            If DrawTileImage.UseSecondScreen = True Then
                ConfigurationHelper.GoToPage(1, True)
            End If
            If DrawTileImage.UseSecondScreen = False Then
                ConfigurationHelper.GoToPage(1, True)
            End If
        End If
    End Sub
End Module
