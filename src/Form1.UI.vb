Module StartupRunner
	Friend Sub RunStartup()
		Dim Song As String
		TimingState.MainWindow.PrepareStartup()
		' The song path is taken from command argument 1.
		Song = FileExtensions.CommandArgs(1)
		SearchHelpers.LoadSong(Song)
		If AppOptions.ShowScreenInfo = False Then TimingState.MainWindow.HideScreenInfo()
	End Sub
End Module
