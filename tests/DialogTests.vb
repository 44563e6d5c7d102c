Public Class DialogTests
    <Fact>
    Public Sub ChoicePromptShowsTheModeTextAndReturnsThePressedChoice()
        ClipRegionHelpers.IsActive = False
        Dim prompt As New frmOrderUpdate()
        prompt.StatusMode = 3 : prompt.UpdateState = 2 : prompt.FlagMessage = "Flag"
        prompt.Show()
        Assert.Equal("Flag", prompt.TitleLabel.Text)
        Assert.True(prompt.TopButton.Enabled)
        Assert.False(prompt.SecondButton.Enabled)
        Assert.True(prompt.ThirdButton.Enabled)
        Assert.False(prompt.FourthButton.Enabled)
        prompt.ChooseButton(prompt.ThirdButton)
        Assert.Equal(4, prompt.Choice)
        Assert.False(prompt.Visible)
    End Sub

    <Fact>
    Public Sub CountdownPicksTheDefaultOfTheStateAtTheLimit()
        ClipRegionHelpers.IsActive = True
        SelectionBounds.Limit = 0
        Dim prompt As New frmOrderUpdate()
        prompt.StatusMode = 1 : prompt.UpdateState = 1
        prompt.Show()
        Assert.True(prompt.ShadowPanel.Visible)
        prompt.RefreshTimer_Tick(Nothing, EventArgs.Empty)
        Assert.Equal(2, prompt.Choice)
        Assert.Null(prompt.RefreshTimer)
        ClipRegionHelpers.IsActive = False
    End Sub

End Class
