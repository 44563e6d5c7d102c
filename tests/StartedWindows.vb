Friend Module StartedWindows
    ' As StartupRunner.Main: the screen check and the session start before the main window exists
    ' (an earlier test may have left one), then the window is made and prepared as RunStartup does.
    Friend Function StartMainWindow() As MainForm
        TimingState.MainWindow = Nothing
        PageCacheTools.EnsureMinimumScreenSize()
        Dim session As New SessionInitializer
        session.Start()
        session.ApplyDefaults()
        session.InitializeSession()
        TimingState.MainWindow = New MainForm
        TimingState.MainWindow.PrepareStartup()
        Return TimingState.MainWindow
    End Function

    ' Answers the program's message boxes: a running timer closes each modal box and keeps its
    ' message text (Mono's message box holds it in msgbox_text).
    Friend Function AnswerMessageBoxes(ByVal messages As List(Of String)) As Timer
        Dim answer As New Timer With {.Interval = 100}
        AddHandler answer.Tick, Sub()
                                    For Each box As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                        If box.Modal Then
                                            messages.Add(CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)))
                                            box.Close()
                                        End If
                                    Next
                                End Sub
        answer.Start()
        Return answer
    End Function
End Module
