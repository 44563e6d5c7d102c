''' <summary>
''' Caches the text, the image handle loaded from it, a status code and a message for one entry
''' index. CacheLookupResult fills all four slots of that index together; the other routines set a
''' view mode or bump a counter.
''' </summary>
Module StringTable
    Friend Sub CacheLookupResult(ByVal text As String, ByVal index As Integer)
        Dim valid As Boolean, found As Boolean
        Dim detail As String

        ClipRegionHelpers.EntryTexts(index) = text
        OverlayController.TryLoadImage(text, found, valid, ClipRegionHelpers.EntryHandles(index))
        ' Status 0 with an empty message means loaded, -2 means found but not valid, and -1 means
        ' not found.
        If found Then
            If valid Then
                ClipRegionHelpers.EntryStatus(index) = 0
                ClipRegionHelpers.EntryMessages(index) = ""
            Else
                ClipRegionHelpers.EntryStatus(index) = -2
                ClipRegionHelpers.EntryMessages(index) = TextMeasurer.FormatMessage(ErrorTexts.LoadFailed, detail, True)
            End If
        Else
            ClipRegionHelpers.EntryStatus(index) = -1
            ClipRegionHelpers.EntryMessages(index) = TextMeasurer.FormatMessage(MessageTexts.NotFound, detail, False)
        End If
    End Sub
    Friend Sub SetDefaultMode()
        ViewModes.SetMode(32)
    End Sub
    Friend Sub IncrementCounter()
        Counter.Value += 1
    End Sub
End Module
