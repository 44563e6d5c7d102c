''' <summary>
''' What is being played now.
''' </summary>
Friend Class PlaybackInfo
End Class
