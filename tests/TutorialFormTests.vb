Public Class TutorialFormTests
    <Fact>
    Public Sub CancelClosesTheTourWithCancel()
        Using tour As New TutorialForm()
            tour.CancelButton_Click(Nothing, EventArgs.Empty)
            Assert.Equal(DialogResult.Cancel, tour.DialogResult)
        End Using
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
