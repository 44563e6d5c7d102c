Module MixerSetup
    ''' <summary>
    ''' Readies the mixer before a level control is opened: create makes the mixer on first use,
    ''' keepControl leaves the open control in place, clearHover drops the hover and tip state.
    ''' </summary>
    Friend Sub Prepare(ByVal create As Boolean, ByVal keepControl As Boolean, ByVal clearHover As Boolean)
        If create AndAlso MediaPlayerNative.Mixer Is Nothing Then MediaPlayerNative.Mixer = New AudioMixer
        If MediaPlayerNative.Mixer Is Nothing Then Exit Sub
        If Not keepControl Then MediaPlayerNative.Mixer.CloseControl()
        If clearHover Then
            MediaPlayerNative.Mixer.HoverChannel = 0
            MediaPlayerNative.Mixer.TipChannel = 0
        End If
    End Sub
End Module
