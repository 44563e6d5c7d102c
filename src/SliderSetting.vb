''' <summary>
''' A setting that SliderDialog edits on its 0 to 16 scale. ApplySliderValue takes effect at once,
''' so the dialog can show each step live and put the old value back on Cancel.
''' </summary>
Friend Class SliderSetting
    Friend SliderValue As Integer

    Friend Sub ApplySliderValue(ByVal value As Integer)
        SliderValue = value
    End Sub
End Class
