''' <summary>
''' Opens a document file for reading, checks its header and readability, then passes it to the main
''' view and the recent-files list. Every failure path closes the shared stream and reader and then
''' shows a message. Small helpers resize or clear caller arrays and advance shared counters and the
''' current style.
''' </summary>
Module FileLoader

    ''' <summary>
    ''' ReDim Preserve keeps the existing values and leaves lastIndex + 1 elements. Because the
    ''' array is passed ByRef, the caller's variable receives the resized array.
    ''' </summary>
    Friend Sub ExpandFloats(ByRef values As Single(), ByVal lastIndex As Integer)
        ReDim Preserve values(lastIndex)
    End Sub

    ''' <summary>
    ''' Labels drive the flow. Success exits after the tree loads. The missing-file, bad-header and
    ''' unreadable cases end at a shared message display. File type 3 asks about conversion and
    ''' restarts at OpenFile once the file is converted.
    ''' </summary>
    Friend Sub LoadFile(ByVal path As String)
        Dim canRead As Boolean
        Dim maxIndex As Integer
        Dim converted As Boolean
        Dim fileType As Integer
        Dim treeLoaded As Boolean
        Dim message As String
        Dim result As MsgBoxResult
        On Error GoTo HandleError
        If EffectDefaults.Flags(16) Then
            DebugHelpers.Checkpoint(2)
        End If
OpenFile:
        If Not IO.File.Exists(path) Then GoTo FileMissing
        TextExporter.OutputStream = New IO.FileStream(path, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        SplineKnotsX.Reader = New IO.BinaryReader(TextExporter.OutputStream)
        TextExporter.OutputStream.Position = 0
        ' CheckHeader fills fileType: -1 means no recognised header, 3 leads to the conversion
        ' prompt, and 1 marks the hex format.
        HeaderChecker.CheckHeader(SplineKnotsX.Reader, VersionPaths2.FormatHeaders, fileType, maxIndex)
        If fileType = -1 Then GoTo BadHeader
        If fileType = 3 Then GoTo AskConvert
        EncryptionCheck.CanRead(canRead)
        If Not canRead Then GoTo Encrypted
        ScaleTracker.CurrentFile = path
        DocumentState.IsHexFormat = (fileType = 1)
        EditorState.SingleCharAdjust = True
        AudioPlayerHelpers.CloseMedia()
        RecentFiles.Add(ScaleTracker.CurrentFile)
        ProjectInfo.MainView.LoadTree(treeLoaded)
        ' The view counts as maximized only when the tree loaded and has at least one node, and
        ' only then is the tree fully expanded.
        WindowState2.IsMaximized = treeLoaded And ProjectInfo.ToolBarHost.ContentTree.Nodes.Count > 0
        If WindowState2.IsMaximized Then
            ProjectInfo.ToolBarHost.ContentTree.ExpandAll()
        End If
        StatusHelper.UpdateStatus()
        Exit Sub
FileMissing:
        message = TextMeasurer.FormatMessage(ButtonDefaults.FileNotFound, path, False)
        GoTo ShowError
BadHeader:
        message = TextMeasurer.FormatMessage(TextResources.DefaultLabel, path, False)
        GoTo ShowError
Encrypted:
        On Error Resume Next
        message = TextMeasurer.FormatMessage(MessageTexts.EncryptedFile, path, True)
ShowError:
        ConfigurationHelper.CloseStreams(TextExporter.OutputStream, SplineKnotsX.Reader)
        StatusHelper.UpdateStatus()
        MsgBox(message, MsgBoxStyle.Exclamation)
        Exit Sub
AskConvert:
        ' The streams are closed before prompting. A successful conversion reopens the path from
        ' OpenFile; a failed conversion ends the sub.
        ConfigurationHelper.CloseStreams(TextExporter.OutputStream, SplineKnotsX.Reader)
        message = TextMeasurer.FormatMessage(PromptTexts.ConvertBackup, path, False)
        result = MsgBox(message, MsgBoxStyle.OkCancel Or MsgBoxStyle.Information)
        If result = MsgBoxResult.Ok Then
            BackupConverter.Convert(path, converted)
            If converted Then GoTo OpenFile
            Exit Sub
        End If
        If result = MsgBoxResult.Cancel Then Exit Sub
' A runtime error is logged and then resumes at Encrypted. From there On Error Resume Next keeps
' the cleanup and the message from raising again.
HandleError:
        ErrorLog.Record()
        Resume Encrypted
    End Sub

    Friend Sub ResetStrings(ByRef values As String())
        DepthCounter.Depth += 1
        If values IsNot Nothing Then
            ' The array is passed ByRef, so the caller's variable ends up Nothing. The depth
            ' counter rises even when the array was already Nothing.
            ReDim values(0)
            values = Nothing
        End If
    End Sub

    Friend Sub AdvanceCounters()
        CycleCounters.Steps += 1
        RenderOffset.Offset += 1.0F
        If ColorBuffers.Mode = 10 OrElse ColorBuffers.Mode = 3 Then
            EditorState.CurrentStyle = StyleDefaults.Emphasis
        End If
        ' Mode 6 sets the style only when Position falls inside RegionFlags and that entry has any
        ' bit of mask 432 set. The bound check keeps the read in range.
        If ColorBuffers.Mode = 6 AndAlso ExportState.Position <= ClipRegionHelpers.RegionFlags.Length - 1 AndAlso (ClipRegionHelpers.RegionFlags(ExportState.Position) And 432) <> 0 Then
            EditorState.CurrentStyle = StyleDefaults.Emphasis
        End If
    End Sub

End Module
