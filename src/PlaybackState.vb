Module PlaybackState
    Friend Current As MainForm
    Friend CurrentChapter As Integer
    Friend CurrentFile As String
    Friend IsActive As Boolean
    Friend IsLoaded As Boolean
    Friend IsPlaying As Boolean
    Friend Position As Single
    Friend StartOffset As Integer
End Module
