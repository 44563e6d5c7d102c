Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Security.Cryptography

''' <summary>
''' Groups unrelated helpers that work mostly on fields held by other modules: a binary search over
''' a sorted string array, move-to-front reordering of key/value pairs in shared order lists,
''' reading and RSA/MD5 verification of a signed block from a file before copying its sections into
''' a MemoryStream, resetting per-slot arrays, computing three bar rectangles around a form,
''' querying an MCI device position, and a fixed sequence of refresh calls. Most routines first bump
''' shared counters. Results go back through ByRef parameters.
''' </summary>
Module MiscUtilities

    '================================================================================
    Friend Sub FindSortedIndex(ByVal sortedArray() As String, ByVal searchTerm As String, ByRef suchErgebnis As Boolean, ByRef bestWert As Integer)
        '================================================================================

        ' Routine sucht nach einem Suchbegriff in einem String-Array
        ' - falls der Suchbegriff gefunden wird, wird das Suchergebnis als TRUE und
        ' die Position des Suchbegriffs im Array in bestWert gemeldet
        ' - falls Suchbegriff nicht gefunden wird, wird das Suchergebnis als
        ' FALSE gemeldet, und die Position des Suchbegriffs in bestWert

        Dim orig As Integer
        Dim compareString As Integer
        Dim obereGrenze As Integer
        Dim intervalGrenzen As Integer
        Dim j As Integer

        DisplaySettings.UpdateCount += 1

        ' The search treats the array as 1-based: orig starts at 0 and every probe j lies strictly
        ' above orig, so element 0 is never compared. An upper bound of 0 or -1 reports not found
        ' with bestWert 0.
        obereGrenze = UBound(sortedArray)

        ' empty array ?
        If obereGrenze = 0 Then
            suchErgebnis = False
            bestWert = 0
            Exit Sub
        End If

        orig = 0

        intervalGrenzen = obereGrenze + 1

        ' Array ist nicht leer
        compareString = -1

        ' orig always points at an element ordering before searchTerm, or at 0, and
        ' intervalGrenzen at one ordering after it, or one past the end. With elements 1..4 =
        ' "a","c","e","g" and "d": j=2 gives "c" < "d", so orig=2; j=3 gives "e" > "d", so
        ' intervalGrenzen=3; the gap is 1 and the loop stops.
        While (intervalGrenzen - orig > 1)

            j = (orig + intervalGrenzen) \ 2
            ' CompareMethod.Text ignores case, so the array must be sorted under the same ordering
            ' for the halving to hold.
            compareString = StrComp(sortedArray(j), searchTerm, CompareMethod.Text)

            If compareString = -1 Then
                orig = j
            ElseIf compareString = 1 Then
                intervalGrenzen = j
            ElseIf compareString = 0 Then
                Exit While
            End If

        End While

        ' When not found, bestWert is the last element before searchTerm (2 in the example) or 0,
        ' so inserting at bestWert + 1 keeps the order.
        If compareString <> 0 Then
            ' Begriff nicht im Array
            suchErgebnis = False
            bestWert = orig
        Else
            'gotcha!!!
            suchErgebnis = True
            ' With duplicate entries any of the equal positions may be returned, not necessarily
            ' the first.
            bestWert = j
        End If

        Exit Sub

    End Sub

    '================================================================================
    Friend Sub MoveTagToFront(ByVal tagKey As Integer, ByVal tagValue As Integer)
        '================================================================================
        Dim i As Integer
        Dim index As Integer
        Dim paarVorhanden As Boolean

        ' wenn der InfoKey in der Liste erscheint, wird er an den Anfang der Reihenfolge verschoben

        Select Case (tagKey)

            ' Both order lists are 1-based; only the first matching pair is moved to position 1,
            ' and a pair not in the list leaves it unchanged.
            Case 1 To 4

                If ClipRegionHelpers.OrderCount <> 0 Then

                    For i = 1 To ClipRegionHelpers.OrderCount

                        If (ClipRegionHelpers.OrderKeys(i) = tagKey) AndAlso (ClipRegionHelpers.OrderValues(i) = tagValue) Then

                            index = i - 1

                            ' Array.Copy handles the overlapping ranges as if through a temporary
                            ' buffer. A match at i = 3 copies slots 1 and 2 into 2 and 3, then
                            ' slot 1 receives the pair; for i = 1 nothing is shifted.
                            Array.Copy(ClipRegionHelpers.OrderKeys, 1, ClipRegionHelpers.OrderKeys, 2, index)
                            Array.Copy(ClipRegionHelpers.OrderValues, 1, ClipRegionHelpers.OrderValues, 2, index)

                            ClipRegionHelpers.OrderKeys(1) = tagKey
                            ClipRegionHelpers.OrderValues(1) = tagValue
                            Exit For

                        End If

                    Next i

                End If

            Case 5, 6, 7, 11

            Case 21 To 24

                ' With an empty extra list the pair is only looked up with IsPairInTable; nothing
                ' is reordered.
                If ClipRegionHelpers.ExtraOrderCount = 0 Then

                    TextLayout.IsPairInTable(tagKey, tagValue, paarVorhanden)
                    If Not paarVorhanden Then
                    End If

                Else

                    For i = 1 To ClipRegionHelpers.ExtraOrderCount

                        If ClipRegionHelpers.ExtraOrderKeys(i) = tagKey AndAlso ClipRegionHelpers.ExtraOrderValues(i) = tagValue Then

                            index = i - 1

                            Array.Copy(ClipRegionHelpers.ExtraOrderKeys, 1, ClipRegionHelpers.ExtraOrderKeys, 2, index)
                            Array.Copy(ClipRegionHelpers.ExtraOrderValues, 1, ClipRegionHelpers.ExtraOrderValues, 2, index)

                            ClipRegionHelpers.ExtraOrderKeys(1) = tagKey
                            ClipRegionHelpers.ExtraOrderValues(1) = tagValue
                            Exit For

                        End If

                    Next i

                End If

            Case 31, 32, 41 To 46

        End Select

    End Sub

    '========================================================================================================================================================================================================
    Friend Sub ExtractVerifiedBlock(ByVal inputStream As FileStream, ByVal useFirstBlock As Integer, ByVal useSecondBlock As Integer, ByVal useDataBlock As Integer, ByVal firstEntryCount As Integer, ByVal secondEntryCount As Integer, ByVal blockPosition As Long, ByVal firstLength As Integer, ByVal secondLength As Integer, ByVal dataLength As Integer, ByVal firstExtraLength As Short, ByVal secondExtraLength As Short, ByRef str_Allva2Infos As MemoryStream)
        '========================================================================================================================================================================================================

        ' parses variable length information in Play_File_Info Block and extracts
        ' the data blocks after verifying the signature
        Dim arrayIndex As Long
        Dim hash_algorithm As String
        Dim signature() As Byte
        Dim HashValue() As Byte
        Dim cou_read As Integer
        Dim mlen As Integer
        Dim block() As Byte
        Dim filesize_AllInfos As Long
        Dim dummy As Integer
        Dim totalLength As Long

        WindowState2.ChangeCount += 1

        ' Summing as Long keeps the total from overflowing before it is range-checked.
        totalLength = CLng(firstLength) + CLng(secondLength) + CLng(dataLength) + CLng(firstExtraLength) + CLng(secondExtraLength)

        ' Staying 128 below Integer.MaxValue lets 128 + mlen, signature plus payload, fit in an
        ' Integer.
        If totalLength > Integer.MaxValue - 128 Then Err.Raise(1001)

        mlen = CInt(totalLength)

        ' The block is a 128-byte signature, then the first section (firstLength +
        ' firstExtraLength), the second (secondLength + secondExtraLength) and the data
        ' (dataLength). Lengths 100+4, 50+2 and 20 give mlen 176, a 304-byte block and sections at
        ' 128, 232 and 284. If mlen is not positive nothing is read and str_Allva2Infos is
        ' untouched.
        dummy = 128 + mlen

        ' succeeded ?
        If mlen > 0 Then

            ' Laengen muessen zum Inhalt der Datei passen
            If firstLength < 0 OrElse secondLength < 0 OrElse dataLength < 0 OrElse firstExtraLength < 0 OrElse secondExtraLength < 0 Then Err.Raise(1001)
            ' Comparing against the bytes remaining avoids computing blockPosition + dummy and
            ' rejects a block running past the end of the file.
            If blockPosition < 0 OrElse blockPosition > inputStream.Length OrElse CLng(dummy) > inputStream.Length - blockPosition Then Err.Raise(1001)

            ' Signatur und Daten ab blockPosition in den Speicher lesen
            inputStream.Position = blockPosition
            block = New Byte(dummy - 1) {}
            cou_read = inputStream.Read(block, 0, dummy)

            ' Read may return fewer bytes than requested; a short read raises 1001 instead of
            ' hashing a partly filled buffer.
            If cou_read < dummy Then Err.Raise(1001)

            ' extract signature
            signature = New Byte(127) {}

            System.Array.Copy(CType(block, Array), 0, CType(signature, Array), 0, 128)

            ' compute hash from input data block
            Dim md5Provider As New MD5CryptoServiceProvider()

            ' Only the payload after the signature is hashed.
            HashValue = md5Provider.ComputeHash(block, 128, mlen)

            hash_algorithm = "MD5"

            ' verify hash with signature using pubkey info
            If SignatureHost.RsaProvider IsNot Nothing AndAlso SignatureHost.RsaProvider.VerifyHash(HashValue, CryptoConfig.MapNameToOID(hash_algorithm), signature) Then

            Else
                ' A missing RSA provider and a failed verification both raise 1003, before any
                ' output stream is created.
                Err.Raise(1003)
            End If

            str_Allva2Infos = New MemoryStream()

            arrayIndex = 128

            If useFirstBlock = 1 Then

                DirectoryParser.ExtractEntries(block, firstEntryCount, arrayIndex, firstLength, firstExtraLength, str_Allva2Infos)

            End If

            ' The offset advances by the section's full size whether or not it was extracted, so
            ' later sections keep fixed positions.
            arrayIndex = arrayIndex + firstLength + firstExtraLength

            If useSecondBlock = 1 Then

                DirectoryParser.ExtractEntries(block, secondEntryCount, arrayIndex, secondLength, secondExtraLength, str_Allva2Infos)

            End If

            arrayIndex = arrayIndex + secondLength + secondExtraLength

            If useDataBlock = 1 Then
                str_Allva2Infos.Write(block, CInt(arrayIndex), dataLength)
            End If

            ' extract first and var data (if available), then clean up

            filesize_AllInfos = str_Allva2Infos.Position

            ' Position marks the end of what was written; Length and Capacity are cut to it,
            ' shrinking the stream's buffer. An empty result is left as is.
            If (filesize_AllInfos > 0) Then

                str_Allva2Infos.SetLength(filesize_AllInfos)
                str_Allva2Infos.Capacity = CInt(filesize_AllInfos)

            End If

            block = New Byte(0) {}

            block = Nothing

        End If

    End Sub

    '================================================================================
    Friend Sub ClearSlotRange(ByVal fromSlot As Integer, ByVal toSlot As Integer)
        '================================================================================

        Dim index As Integer

        ' The counters are bumped even when fromSlot > toSlot and the loop never runs.
        WindowState2.ChangeCount += 1
        NumericDefaults.ScaleFactor += 1

        ' Slots fromSlot to toSlot inclusive are reset in every per-slot array: texts to empty,
        ' numbers to -1, speed and volume to 1, image to Nothing. An index outside any array
        ' raises IndexOutOfRangeException part-way, leaving earlier slots cleared.
        For index = fromSlot To toSlot

            ItemTexts.Titles(index) = ""
            SelectionBounds.Captions(index) = ""

            ClipRegionHelpers.ItemNotes(index) = ""
            TrackNumbers.Numbers(index) = -1
            TextStyles.StyleNames(index) = ""
            FontSettings.FontSizes(index) = -1
            ItemDurations.Durations(index) = -1
            SpeedList.Speeds(index) = 1
            VolumeList.Volumes(index) = 1

            ExportOptions.ItemCodes(index) = ""
            CommentList.Comments(index) = ""

            IndexTable.Images(index) = Nothing

        Next index

    End Sub

    Friend Sub ComputeFormBounds(ByVal frm As Form, ByVal formRect As Rectangle, ByRef topBar As Rectangle, ByRef bottomBar As Rectangle, ByRef leftBar As Rectangle)
        '****************************************************************************************
        ' berechnet die Bildschirm-Koordinaten der Leisten um ein Form
        ' und liefert sie zurueck
        '****************************************************************************************
        Dim o As Integer, t As Integer, Ys As Integer, bW As Integer, bSep As Integer
        Dim bH As Integer, bBot As Integer, hSb As Integer, bl As Integer, br As Integer, br0 As Integer, bh0 As Integer
        Dim bT As Integer, x As Integer, y As Integer, yb As Integer, hBottom As Integer, Winds As Integer, topWidth As Integer
        Dim rBar As Rectangle, pTop As Rectangle, pBottom As Rectangle, pLeft As Rectangle
        Dim captionSize As Size
        Dim copies As Integer
        Dim ratio As Single

        ' FrameCount receives the sum of both counters as they were before their increments.
        copies = PrintLayout.CopyCount
        ratio = SecureStreamState.ProgressRatio
        PrintLayout.CopyCount = copies + 1
        SecureStreamState.ProgressRatio = ratio + 1
        Counter.FrameCount = copies + CInt(ratio)

        ' Winds, topWidth and hSb serve below as pTop's width, pBottom's width and pLeft's height.
        WindowHelpers.GetFormSize(Winds, topWidth, hSb)

        o = formRect.Left
        Ys = formRect.Top
        t = formRect.Width
        bH = formRect.Height

        ' coordinates for form border and caption
        If (ChartLayout.Connected = False) Then
            ' pTop sits left of formRect with a 4-pixel gap, pBottom right of it, pLeft below it.
            ' For formRect (100, 50, 200, 150) and Winds 20: br = 76, bl = 304, bT = 96, bBot =
            ' 204. br0 and bh0 keep pTop and pBottom at y = 0.
            br = o - 4 - Winds
            bl = o + t + 4
            bT = o - 4
            br0 = 0
            bh0 = 0
            bBot = Ys + bH + 4
            ' With option 3 and tile drawing inactive, pLeft is pushed down until its bottom edge
            ' (bBot + hSb) reaches bSep.
            If (Not DrawTileImage.IsActive AndAlso ImageRecord.Options = 3) Then
                captionSize = ColorBuffers.CaptionImage.ImageSize
                bSep = Ys + bH + 4 + TimingState.Clock.GetOffset() + (26 + captionSize.Height) \ 2

                If (bBot + hSb < bSep) Then
                    bBot = bSep - hSb
                End If

            End If

            ' check that bars are inside client area when window is maximized
            If (frm.WindowState = FormWindowState.Maximized) Then
                ' When maximized, the bars are clamped into the client rectangle on the left,
                ' right and bottom.
                If (br < 0) Then br = 0
                If (bl + topWidth > frm.ClientRectangle.Right) Then
                    bl = frm.ClientRectangle.Right - topWidth
                End If
                If (bBot + hSb > frm.ClientRectangle.Bottom) Then
                    bBot = frm.ClientRectangle.Bottom - hSb
                End If
            End If

            If (frm.WindowState = FormWindowState.Normal) Then
            End If
        End If


        If (ChartLayout.Connected = True) Then
            ' The connected layout adds 3 more pixels of gap and skips the caption and maximize
            ' adjustments.
            br = o - 4 - 3 - Winds
            bl = o + t + 3 + 4
            bT = o - 4
            br0 = 0
            bh0 = 0
            bBot = Ys + bH + 3 + 4
        End If

        ' dimensions of bars with unconnected image records
        If (ChartLayout.Connected = False) Then

            If (frm.WindowState = FormWindowState.Maximized) Then
                ' In the example yb = hBottom = 158 and bW = 208. A minimized form matches neither
                ' branch, so these stay 0.
                yb = 4 + bH + 4
                hBottom = 4 + bH + 4
                bW = 4 + t + 4
            End If

            If (frm.WindowState = FormWindowState.Normal) Then
                yb = 4 + bH + 4
                hBottom = 4 + bH + 4
                bW = 4 + t + 4
            End If

        End If

        ' dimensions of bars with connected image records
        If (ChartLayout.Connected = True) Then
            yb = 4 + bH + 4 + 3 + hSb
            hBottom = 4 + bH + 4 + 3 + hSb
            bW = 4 + t + 4
        End If


        If (ChartLayout.Connected = False) Then

            ' Only unconnected bars are converted to screen coordinates; connected ones are
            ' returned in form coordinates.
            pTop = frm.RectangleToScreen(New Rectangle(br, br0, Winds, yb))
            pBottom = frm.RectangleToScreen(New Rectangle(bl, bh0, topWidth, hBottom))
            pLeft = frm.RectangleToScreen(New Rectangle(bT, bBot, bW, hSb))

        End If

        If (ChartLayout.Connected = True) Then
            pTop = New Rectangle(br, br0, Winds, yb)
            pBottom = New Rectangle(bl, bh0, topWidth, hBottom)
            pLeft = New Rectangle(bT, bBot, bW, hSb)

        End If


        ' keep bars inside the sensor area when the window is in normal state
        If (ChartLayout.Connected = False) Then
            If (frm.WindowState = FormWindowState.Normal) Then
                ' Bars are moved, not resized: pTop right if it starts left of the sensor area,
                ' pBottom left if it ends past its right edge, pLeft up if it ends below its
                ' bottom. No other edges are checked.
                rBar = PreviewSettings.SensorArea
                x = pTop.Left - rBar.Left

                If (x < 0) Then pTop.Offset(-x, 0)

                x = pBottom.Right - rBar.Right
                If (x > 0) Then pBottom.Offset(-x, 0)

                y = pLeft.Bottom - rBar.Bottom
                If (y > 0) Then pLeft.Offset(0, -y)

            End If
        End If


        ' pass values back
        topBar.X = pTop.X
        topBar.Y = pTop.Y
        topBar.Width = pTop.Width
        topBar.Height = pTop.Height

        bottomBar.X = pBottom.X
        bottomBar.Y = pBottom.Y
        bottomBar.Width = pBottom.Width
        bottomBar.Height = pBottom.Height

        leftBar.X = pLeft.X
        leftBar.Y = pLeft.Y
        leftBar.Width = pLeft.Width
        leftBar.Height = pLeft.Height

    End Sub

    Friend Sub GetDeviceStatus(ByVal deviceId As Integer, ByRef status As Integer)

        ' Routine fragt die aktuelle Position des MCI-Geraets mit der Kennung
        ' "deviceId" ab, Ergebnis wird in "status" zurueckgegeben
        ' (-1 => Fehler)

        Dim result As Integer

        WindowSettings.CaptionIndex += 1
        PathSeparators.UseCount += 1

        ' Not ready yields 0, not the -1 error value, and no command is sent.
        If (Not MciState.Ready) Then
            status = 0
            Exit Sub
        End If

        ' set status parameters
        ResizeTracker.StatusParams.dwItem = 2 ' MCI_STATUS_POSITION

        ' send command: MCI_STATUS, MCI_STATUS_ITEM Or MCI_WAIT
        result = CellValue.mciSendCommandStatus(deviceId, 2068, 258, ResizeTracker.StatusParams)

        ' StatusParams is a shared structure in ResizeTracker; on success the position is taken
        ' from its dwReturn field.
        If result = 0 Then
            ' return OK
            status = ResizeTracker.StatusParams.dwReturn
        Else
            If result <> 0 Then
                ' set error and report it
                status = -1
                ' Any non-zero result gives -1 and is reported with message 8 and the raw MCI
                ' code.
                MediaPlaybackHelpers.ReportMciError(deviceId, ErrorTexts.Messages(8), result)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Only bumps three shared counters.
    ''' </summary>
    Friend Sub TickStatistics()

        WindowState2.ChangeCount += 1
        StatusFormat.TickValue += 1
        ScaleTracker.TickCount += 1

    End Sub

    Friend Sub RefreshAllModules()

        ScrollState.RefreshCount += 1

        ' IsActive is read again after SetActive(False), so RefreshLayout runs whenever tile
        ' drawing is inactive at that point, including when this call just switched it off.
        If DrawTileImage.IsActive Then
            DeactivateHelper.SetActive(False)
        End If

        If Not DrawTileImage.IsActive Then
            TextDrawing.RefreshLayout()
        End If

        PlaylistView.Refresh()

        AudioPlayback.RefreshStatus()

        PageCacheTools.ClearCache()

        TrackListHelper.Refresh()

        ProjectInfo.ToolBarHost.UpdateToolBarStates()

        CellRenderer2.Reset()

        StatusBarHelper.RefreshIcons()

        CellGeometry.Recalculate()

        CoverHelper.Refresh()

        ProjectInfo.ToolBarHost.UpdateTreeMenu()

        CellGeometry.Recalculate()

        IconOverlay.Instance.HideIcon()

        ImageEffects.InitializeBuffers()

    End Sub

End Module
