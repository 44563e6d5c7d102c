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
    Public Sub GetValueGivesTheValueOfTheEntryHitOrMinusOne()
        ClipRegionHelpers.EntryCount = 2
        ClipRegionHelpers.EntryKinds = New Integer() {0, 3, 5}
        ClipRegionHelpers.EntryIndexes = New Integer() {0, 7, 9}
        ClipRegionHelpers.EntryValues = New Integer() {0, 11, 22}
        Using main As New MainForm
            Dim value As Integer
            main.HoldTime = 5
            main.ColumnIndex = 9
            main.GetValue(value)
            Assert.Equal(22, value)
            main.ColumnIndex = 8
            main.GetValue(value)
            Assert.Equal(-1, value)
        End Using
    End Sub
End Class
