Module ColorBuffers
    ' The palette's caption pictures, keyed by name; none are shipped, so captions show no picture.
    Friend CaptionImage As New ImageList
    Friend ChannelMode As Integer
    Friend ForeColors As Color()
    Friend Icons As MarkerIcons
    Friend IsInitialized As Boolean
    Friend MainWindow As MainForm
    Friend MarkerForm As PageEditorForm
    Friend Mode As Integer
    Friend ReloadRequested As Boolean
    Friend WipeMode As Integer

    ''' <summary>
    ''' The two marker image sets the tools palette draws its row markers from.
    ''' </summary>
    Friend Class MarkerIcons
        Friend PrimaryMarkers As ImageList
        Friend SecondaryMarkers As ImageList
    End Class
End Module
