''' <summary>
''' Starts the application by running session setup, creating the main window, loading the first
''' argument after the executable path as a file, and then entering the message loop.
''' </summary>
Module StartupRunner
	Friend Sub Main()
		Dim session As New SessionInitializer
		PageCacheTools.EnsureMinimumScreenSize()
		FileExtensions.CommandArgs = Environment.GetCommandLineArgs()
		session.Start()
		session.ApplyDefaults()
		session.InitializeSession()
		RunStartup()
		Application.Run(TimingState.MainWindow)
	End Sub

	Friend Sub RunStartup()
		Dim Song As String
		TimingState.MainWindow = New MainForm
		TimingState.MainWindow.PrepareStartup()
		Song = FileExtensions.CommandArgs(1)
		FileLoader.LoadFile(Song)
		If AppOptions.ShowScreenInfo = False Then TimingState.MainWindow.HideScreenInfo()
	End Sub
End Module
