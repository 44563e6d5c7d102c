Public Class SessionFileTests
    Private Shared Sub UseTempFolder()
        LastSessionPaths.DataFolder = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "g4session" & Guid.NewGuid().ToString("N"))
        ShapeFileFormat.SessionDataFile2 = "LastSessionData2c.dat"
        PlayerGlobals.SessionMarkerFile = "SegnaleLSD2c.dat"
    End Sub

    <Fact>
    Public Sub SaveThenLoadRestoresSlotsAndItemsAndWritesTheMarker()
        UseTempFolder()
        PlayerStrings.SlotTitles(3) = "Slot three"
        SlotModes.Modes(8) = 7
        ItemTexts.Titles(1) = "First"
        ItemTexts.Titles(2) = "Second"
        ItemDurations.Durations(2) = 1234
        ImageTileSet.TileBitmaps(1) = New Bitmap(3, 2)
        Dim ok As Boolean
        Dim session As New SessionFile()
        session.SaveSession(ok)
        Assert.True(ok)
        Dim savedPath As String = PaintHelpers.GetAppDataPath(ShapeFileFormat.SessionDataFile2)
        Assert.True((System.IO.File.GetAttributes(savedPath) And System.IO.FileAttributes.ReadOnly) <> 0)
        Assert.Equal(1L, New System.IO.FileInfo(PaintHelpers.GetAppDataPath(PlayerGlobals.SessionMarkerFile)).Length)

        PlayerStrings.SlotTitles(3) = "" : SlotModes.Modes(8) = 0 : ItemTexts.Titles(2) = "" : ItemDurations.Durations(2) = 0
        ImageTileSet.TileBitmaps(1) = Nothing
        session.LoadSession(ok)
        Assert.True(ok)
        Assert.Equal("Slot three", PlayerStrings.SlotTitles(3))
        Assert.Equal(7, SlotModes.Modes(8))
        Assert.Equal("Second", ItemTexts.Titles(2))
        Assert.Equal(1234, ItemDurations.Durations(2))
        Assert.Equal(New Size(3, 2), ImageTileSet.TileBitmaps(1).Size)
    End Sub

    <Fact>
    Public Sub LoadWithoutSessionFileFailsQuietlyOnFirstRunAndAfterLoss()
        UseTempFolder()
        Dim ok As Boolean = True
        Dim session As New SessionFile()
        session.LoadSession(ok)
        Assert.False(ok)
        System.IO.File.WriteAllBytes(PaintHelpers.GetAppDataPath(PlayerGlobals.SessionMarkerFile), New Byte() {0})
        ok = True
        session.LoadSession(ok)
        Assert.False(ok)
    End Sub
End Class
