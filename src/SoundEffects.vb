Module SoundEffects
    ''' <summary>
    ''' Plays sound effect 1 to 8 (EffectDefaults.EffectNames, files in the audio folder) through
    ''' the main window's player; an effect without a name or file plays nothing.
    ''' </summary>
    Friend Sub PlayEffect(ByVal effect As Integer)
        Dim name As String = EffectDefaults.EffectNames(effect)
        If String.IsNullOrEmpty(name) OrElse TimingState.MainWindow Is Nothing Then Exit Sub
        Dim path As String = AppPaths.Combine(1, name)
        If Not System.IO.File.Exists(path) Then Exit Sub
        TimingState.MainWindow.MediaPlayer.URL = path
    End Sub
End Module
