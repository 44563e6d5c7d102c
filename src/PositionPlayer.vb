''' <summary>
''' The playback position of the main window's media player, as the position meter (channel 1)
''' and the effect meter (channel 2) drive it: a press begins a seek, a drag seeks, the release
''' commits. Positions are whole seconds.
''' </summary>
Friend Class PositionPlayer
    Inherits SliderTarget

    Private ReadOnly _player As AxWMPLib.AxWindowsMediaPlayer
    ''' <summary>Whether the player was playing when the seek began; it plays on after the commit.</summary>
    Private _resume As Boolean

    Friend Sub New(ByVal player As AxWMPLib.AxWindowsMediaPlayer)
        _player = player
    End Sub

    Friend ReadOnly Property Position As Integer
        Get
            Return CInt(Math.Floor(_player.Ctlcontrols.currentPosition))
        End Get
    End Property

    ''' <summary>
    ''' Holds the player still while the knob is dragged.
    ''' </summary>
    Friend Sub BeginSeek(ByVal seconds As Integer)
        _resume = _player.playState = WMPLib.WMPPlayState.wmppsPlaying
        If _resume Then _player.Ctlcontrols.pause()
        Seek(seconds)
    End Sub

    Friend Sub Seek(ByVal seconds As Integer)
        _player.Ctlcontrols.currentPosition = seconds
    End Sub

    Friend Sub CommitPosition(ByVal seconds As Integer)
        Seek(seconds)
        If _resume Then _player.Ctlcontrols.play()
        _resume = False
    End Sub
End Class
