Public Class SliderDialogTests
    <Fact>
    Public Sub SliderAppliesEachStepAndCancelRestoresTheOldValue()
        PreviewSettings.Instance.ApplySliderValue(5)
        Using dialog As New SliderDialog()
            dialog.SettingKind = 1
            dialog.Show()
            Assert.Equal(5, dialog.ValueScrollBar.Value)
            dialog.ValueScrollBar.Value = 9
            Assert.Equal(9, PreviewSettings.Instance.SliderValue)
            dialog.OnCancelButtonClick(dialog.CancelButton, EventArgs.Empty)
            Assert.Equal(5, PreviewSettings.Instance.SliderValue)
        End Using

        Using dialog As New SliderDialog()
            dialog.SettingKind = 1
            dialog.Show()
            dialog.ValueScrollBar.Value = 12
            dialog.OnOkClicked(dialog.OkButton, EventArgs.Empty)
            Assert.Equal(12, PreviewSettings.Instance.SliderValue)
        End Using
    End Sub
End Class
