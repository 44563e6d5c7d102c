Module PrimaryCaption
    ''' <summary>
    ''' The window caption: the name of the open document, without folder and extension.
    ''' </summary>
    Friend Function Build() As String
        If ScaleTracker.CurrentFile Is Nothing Then Return ""
        Return System.IO.Path.GetFileNameWithoutExtension(ScaleTracker.CurrentFile)
    End Function
End Module
