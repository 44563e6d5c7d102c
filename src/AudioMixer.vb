''' <summary>
''' The mixer behind the level, scale and zoom meters (channels 1, 2 and 3): it holds the level
''' control that OpenLevelControl opens.
''' </summary>
Friend Class AudioMixer
    Inherits SliderTarget

    Friend ActiveControl As VolumeControl

    ''' <summary>
    ''' Makes control the mixer's level control; opened tells whether there is one.
    ''' </summary>
    Friend Sub OpenControl(ByVal control As VolumeControl, ByRef opened As Boolean)
        ActiveControl = control
        opened = control IsNot Nothing
        MixerState.IsOpen = opened
    End Sub

    Friend Sub CloseControl()
        ActiveControl = Nothing
        MixerState.IsOpen = False
    End Sub
End Class
