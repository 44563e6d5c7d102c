Public Class TutorialFormTests
    ' The main window's help button opens the tour over it; Cancel closes it and the
    ' window's panels come back as they were.
    <Fact>
    Public Sub HelpButtonOpensTheTourAndCancelClosesIt()
        Dim main As MainForm = StartedWindows.StartMainWindow()
        Try
            main.PlaylistPanel.Visible = True
            main.LibraryPanel.Visible = False
            Dim shown, buttonsAtView As Boolean
            Dim answer As New Timer With {.Interval = 200}
            AddHandler answer.Tick, Sub()
                                        Dim tour As TutorialForm = ProjectFileMetadata.TutorialWindow
                                        ' Cancel is clicked once it can be: PerformClick does nothing before.
                                        If tour Is Nothing OrElse Not tour.Visible OrElse Not tour.CancelButton.CanSelect Then Exit Sub
                                        answer.Stop()
                                        shown = Not main.PlaylistPanel.Visible AndAlso PreviewWindows.Preview.Visible
                                        ' The tour's buttons overlap the view area's top edge by 4 pixels.
                                        buttonsAtView = tour.RectangleToScreen(tour.ButtonPanel.Bounds).Top = main.viewport.PointToScreen(Point.Empty).Y - 4
                                        tour.CancelButton.PerformClick()
                                    End Sub
            answer.Start()
            main.helpButton.PerformClick()
            answer.Dispose()
            Assert.True(shown)
            Assert.True(buttonsAtView)
            Assert.Null(ProjectFileMetadata.TutorialWindow)
            Assert.True(main.PlaylistPanel.Visible)
            Assert.False(main.LibraryPanel.Visible)
        Finally
            main.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub NextRingsThePageTargetOnTheTargetForm()
        Using target As New MainForm(), shade As New PreviewForm(), tour As New TutorialForm()
            ScreenHelper.TargetForm = target
            PreviewWindows.Preview = shade
            tour.ShowPage()
            tour._pageIndex = 4
            tour.NavButton_Click(tour.NextButton, EventArgs.Empty)
            Dim frame As Rectangle = tour.RectangleToClient(target.RectangleToScreen(target.viewport.Bounds))
            Dim fifth As Rectangle = tour.RectangleToClient(target.RectangleToScreen(target.Controls(4).Bounds))
            Dim expected As Rectangle = Rectangle.Union(frame, fifth)
            expected.Inflate(4, 4)
            Assert.Equal(expected, tour._stepRects(5))
            Assert.Equal(11, tour._stepRects.Length)
            Assert.True(tour.PrevButton.Enabled)
            Assert.Equal(0.4, shade.Opacity, 2)
        End Using
    End Sub
End Class
