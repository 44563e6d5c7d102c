Module TimingState
    Friend Const TimerInterval As Integer = 9
    Friend LastErrorText As String
    Friend TickIndex As Integer
    Friend Const SampleCount As Integer = 16
    Friend TickValues As Long()
    Friend Const LeftMargin As Integer = 69
    Friend Const TopMargin As Integer = 80
    Friend CurrentLabel As String
    Friend FrameIndex As Integer
    Friend ActiveFlags As Boolean()
    Friend MainWindow As MainForm
    Friend TimingText As String
    Friend Const RetryCount As Integer = 6

    ''' <summary>
    ''' Returns nonzero on success. The counter is in performance-counter ticks, not milliseconds.
    ''' </summary>
    Friend Declare Function QueryPerformanceCounter Lib "kernel32" (ByRef counter As Long) As Integer

    Friend FontSize As Single = 22.0F
    ''' <summary>
    ''' Holds 2000 elements, indices 0 to 1999.
    ''' </summary>
    Friend Timings(1999) As Integer
    Friend CurrentText As String
    Friend CurrentZoom As Single
    Friend SavedZoom As Single
    Friend GlyphCount As Integer
    Friend MainBounds As Rectangle
    Friend PathSeparator As String
    Friend TempPrefix As String
    Friend PrinterName As String
    Friend Selected As Boolean()
    Friend StartTicks As Long()
    Friend WasScrolling As Boolean
    Friend PlayerForm As MainForm
    Friend Viewer As MainForm
    Friend EditorForm As MainForm
    Friend ScreenGrabForm As MainForm
    Friend PageMeter As MeterPanel
    ' The window of command 14 (a plain Form).
    Friend SettingsForm As New Form
    Friend TargetForm As Form
    Friend ViewerForm As MainForm
    Friend Owner As Form
    Friend ReadOnly Surface As New LayerSurface
    Friend ReadOnly Handlers As New LayerGroups(Surface)
    Friend ReadOnly Clock As New RegionClock
    Friend SecondDisplay As PlayerDisplay
    Friend ReadOnly Hand As New HandTool
End Module
