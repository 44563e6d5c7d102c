Imports System.IO
Imports System.Security.Cryptography

Module LibraryData
    'this file contains subs for reading library data

    'read the folder tree from disk file. doesn't close stream
    Friend Sub ReadFolderTree(ByVal reader As BinaryReader, ByVal version As Integer, ByRef folderTree As TreeView, ByRef maxDepth As Integer)

        Dim folderNode As TreeNode
        Dim noUseCount As Integer
        Dim nodeText As String = Nothing
        Dim folderCount As Integer

        folderCount = reader.ReadInt32
        If folderCount < 0 OrElse folderCount > 1000 Then

            'corrupt
            Err.Raise(4004)

        End If

        maxDepth = 0
        For folderLoop As Integer = 1 To folderCount

            folderNode = New TreeNode
            'read string
            StringIO.ReadString(reader, nodeText)
            folderNode.Text = nodeText & StrDup(15, " "c)
            StringIO.ReadString(reader, nodeText)
            folderNode.Tag = nodeText

            Dim parentLevel As Short = reader.ReadInt16
            If parentLevel < 0 OrElse parentLevel > 99 Then

                'corrupt
                Err.Raise(4004)

            End If

            If parentLevel = 0 Then

                'root node
                folderTree.Nodes.Add(folderNode)

            End If

            If parentLevel > 0 Then

                'sub node
                Dim nodePointer As Short = reader.ReadInt16
                Dim parentNode As TreeNode = folderTree.Nodes(nodePointer)

                If parentLevel = 1 Then

                    'sub node of root
                    parentNode.Nodes.Add(folderNode)

                End If

                If parentLevel > 1 Then

                    For parentLoop As Integer = 2 To parentLevel

                        nodePointer = reader.ReadInt16 'parent
                        parentNode = parentNode.Nodes(nodePointer)

                    Next
                    parentNode.Nodes.Add(folderNode)

                End If

            End If

            If folderNode.Tag.ToString.Length > 0 Then

                'read section with nouse values
                Dim ioAdd As Integer = reader.ReadInt32
                If version <= 1 Then noUseCount = 7
                If version = 2 Then noUseCount = 8
                If version >= 3 Then noUseCount = 9
                Dim noUseValues(noUseCount - 1) As Short
                For valueLoop As Integer = 0 To noUseCount - 1
                    'read the section
                    noUseValues(valueLoop) = reader.ReadInt16
                Next
            End If

            If parentLevel > maxDepth Then maxDepth = parentLevel

        Next

    End Sub

    'copy the library and playlist sections into the out stream
    Friend Sub CopyLibrarySections(ByVal source As FileStream, ByVal startPosition As Long, ByVal offset As Integer, ByVal librarySize As Integer, ByVal remainderSize As Integer, ByVal playlistSize As Short, ByRef outStream As FileStream)

        Dim writePosition As Long
        Dim readCount As Integer
        Dim buffer() As Byte
        'total size of all sections to copy
        Dim totalSize As Integer = librarySize + remainderSize + playlistSize

        If totalSize > 0 Then

            'dont read the first lib header - start at 128 past it
            source.Position = startPosition + 128L + offset

            'read lib and playlist sections
            buffer = New Byte(totalSize - 1) {}
            readCount = source.Read(buffer, 0, totalSize)
            If readCount < totalSize Then

                'read error
                Err.Raise(1001)

            End If

            'put in out stream
            writePosition = 0
            LibraryWriter.WriteSections(buffer, 7, writePosition, librarySize, playlistSize, outStream)

            'write remainder to stream
            writePosition = writePosition + librarySize + playlistSize

            If remainderSize > 0 Then

                outStream.Write(buffer, CInt(writePosition), remainderSize)

            End If

            buffer = New Byte(0) {}
            buffer = Nothing

        End If
    End Sub

    'store the start values and run the startup
    Friend Sub Launch(ByVal startPath As String, ByVal startMode As Integer, ByVal startTitle As String)

        CryptoStore.HashSize = 20
        LaunchFile.Name = startPath

        LaunchOptions.Mode = startMode

        LaunchText.Title = startTitle

        StartupState.Ready = False
        ImageRenderer.RunStartup()
        StartupState.Ready = True

        FontSettings.Initialized = True
    End Sub

    'read a signed data block and check its signature. returns the data in a memory stream
    Friend Sub ReadSignedData(ByVal source As FileStream, ByVal startPosition As Long, ByVal signatureSize As Integer, ByVal dataSize As Integer, ByRef dataStream As MemoryStream)

        Dim hashName As String
        Dim signature() As Byte

        Dim dataLength As Integer = dataSize

        Dim hash() As Byte
        Dim readCount As Integer

        Dim buffer() As Byte
        'signature followed by the data
        Dim totalSize As Integer = signatureSize + dataLength
        source.Position = startPosition

        buffer = New Byte(totalSize - 1) {}
        readCount = source.Read(buffer, 0, totalSize)
        If readCount < totalSize Then

            Err.Raise(1001) 'read error

        End If

        signature = New Byte(signatureSize - 1) {}
        Array.Copy(buffer, 0, signature, 0, signatureSize)

        Dim sha As SHA1CryptoServiceProvider = New SHA1CryptoServiceProvider
        'hash data
        hash = sha.ComputeHash(buffer, signatureSize, dataLength)
        hashName = "SHA1"

        If SignatureKeys.RsaProvider IsNot Nothing AndAlso SignatureKeys.RsaProvider.VerifyHash(hash, CryptoConfig.MapNameToOID(hashName), signature) Then

            'ok

        Else

            'fail
            Err.Raise(1003) 'signature failure

        End If

        'copy data to memory stream
        dataStream = New MemoryStream
        dataStream.Write(buffer, signatureSize, dataSize)

        buffer = New Byte(0) {}
        buffer = Nothing
    End Sub

    'close all files to make them available to move
    Friend Sub CloseAllFiles()

        If OpenFiles.MainHandle <> Integer.MinValue Then

            AudioDevice.StopSlot(OpenFiles.MainHandle)
            ScreenUtilities.CloseMediaSlot(OpenFiles.MainHandle)
            'ensure file names are set to close - use on error
            On Error Resume Next
            File.Delete(PrintLayout.PrinterName)
            PrintLayout.PrinterName = ""

        End If
    End Sub

    'show the tutorial dialog with its preview window
    Friend Sub ShowTutorialDialog()

        Dim panelsVisible() As Boolean
        DialogState.IsShowing = True
        panelsVisible = {ScreenHelper.MainWindow.PlaylistPanel.Visible, ScreenHelper.MainWindow.LibraryPanel.Visible, ScreenHelper.MainWindow.OptionsPanel.Visible}
        ScreenHelper.MainWindow.PlaylistPanel.Visible = False 'main window playlist visible option
        ScreenHelper.MainWindow.LibraryPanel.Visible = False 'main window library visible option
        ScreenHelper.MainWindow.OptionsPanel.Visible = False 'main window options visible option
        ScreenHelper.MainWindow.Invalidate()
        TabDisplay.UpdateTabs()

        'create the preview window
        If PreviewWindows.Preview Is Nothing Then

            PreviewWindows.Preview = New PreviewForm

        End If
        ProjectFileMetadata.TutorialWindow = New TutorialForm

        'show the dialog
        PreviewWindows.Preview.Show()
        ProjectFileMetadata.TutorialWindow.ShowDialog()

        'close the dialog
        PreviewWindows.Preview.Dispose()
        PreviewWindows.Preview = Nothing
        ProjectFileMetadata.TutorialWindow.Dispose()
        ProjectFileMetadata.TutorialWindow = Nothing
        DialogState.IsShowing = False

        TabDisplay.UpdateTabs()
        ScreenHelper.MainWindow.Invalidate()
        ScreenHelper.MainWindow.PlaylistPanel.Visible = panelsVisible(0)
        ScreenHelper.MainWindow.LibraryPanel.Visible = panelsVisible(1)
        ScreenHelper.MainWindow.OptionsPanel.Visible = panelsVisible(2)

    End Sub

End Module
