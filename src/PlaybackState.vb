Module PlaybackState
    Friend Current As MainForm
    Friend CurrentChapter As Integer
    Friend CurrentFile As String
    Friend IsActive As Boolean
    Friend IsLoaded As Boolean
    Friend IsPlaying As Boolean
    Friend Position As Single
    Friend StartOffset As Integer

    ''' <summary>
    ''' Forgets the closed document's playback: nothing loaded, active or playing, no file, chapter
    ''' or position. Current keeps its window.
    ''' </summary>
    Friend Sub Reset()
        CurrentChapter = 0
        CurrentFile = ""
        IsActive = False
        IsLoaded = False
        IsPlaying = False
        Position = 0
        StartOffset = 0
    End Sub
End Module
