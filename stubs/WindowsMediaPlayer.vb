' Stand-in for the Windows Media Player ActiveX control (AxWMPLib, WMPLib), which does not exist here.
' It keeps the player's state as the control would: URL, play state, rate and a position that moves
' while it plays. It decodes nothing and gives no sound or picture.
Namespace WMPLib
    Friend Enum WMPPlayState
        wmppsUndefined = 0
        wmppsStopped = 1
        wmppsPaused = 2
        wmppsPlaying = 3
        wmppsScanForward = 4
        wmppsScanReverse = 5
        wmppsBuffering = 6
        wmppsWaiting = 7
        wmppsMediaEnded = 8
        wmppsTransitioning = 9
        wmppsReady = 10
        wmppsReconnecting = 11
    End Enum
End Namespace

Namespace AxWMPLib
    Friend Class _WMPOCXEvents_PlayStateChangeEvent
        Friend newState As Integer
        Friend Sub New(ByVal state As Integer)
            newState = state
        End Sub
    End Class

    Friend Class _WMPOCXEvents_PositionChangeEvent
        Friend oldPosition As Double
        Friend newPosition As Double
        Friend Sub New(ByVal oldValue As Double, ByVal newValue As Double)
            oldPosition = oldValue
            newPosition = newValue
        End Sub
    End Class

    Friend Class AxWindowsMediaPlayer
        Inherits System.Windows.Forms.Control

        Friend Event PlayStateChange(ByVal sender As Object, ByVal e As _WMPOCXEvents_PlayStateChangeEvent)
        Friend Event PositionChange(ByVal sender As Object, ByVal e As _WMPOCXEvents_PositionChangeEvent)

        Private m_URL As String = ""
        Private m_State As WMPLib.WMPPlayState = WMPLib.WMPPlayState.wmppsUndefined
        Private m_Start As Double
        Private ReadOnly m_Clock As New Stopwatch
        Friend uiMode As String = "full"
        Friend stretchToFit As Boolean
        Friend enableContextMenu As Boolean = True
        Friend ReadOnly settings As New PlayerSettings
        Friend ReadOnly Ctlcontrols As PlayerControls

        Friend Sub New()
            Ctlcontrols = New PlayerControls(Me)
        End Sub

        Friend ReadOnly Property playState As WMPLib.WMPPlayState
            Get
                Return m_State
            End Get
        End Property

        ''' <summary>The media to play: a missing file leaves the player undefined, an existing one
        ''' makes it ready (and plays it at once when autoStart is set).</summary>
        Friend Property URL As String
            Get
                Return m_URL
            End Get
            Set(ByVal value As String)
                m_URL = If(value, "")
                m_Clock.Reset()
                m_Start = 0
                If m_URL <> "" AndAlso System.IO.File.Exists(m_URL) Then
                    SetState(WMPLib.WMPPlayState.wmppsReady)
                    If settings.autoStart Then Ctlcontrols.play()
                Else
                    SetState(WMPLib.WMPPlayState.wmppsUndefined)
                End If
            End Set
        End Property

        Private Sub SetState(ByVal state As WMPLib.WMPPlayState)
            If state = m_State Then Exit Sub
            m_State = state
            RaiseEvent PlayStateChange(Me, New _WMPOCXEvents_PlayStateChangeEvent(CInt(state)))
        End Sub

        Private Function Position() As Double
            Return m_Start + m_Clock.Elapsed.TotalSeconds * settings.rate
        End Function

        Friend Class PlayerSettings
            Friend autoStart As Boolean = True
            Friend rate As Double = 1.0
            Friend volume As Integer = 50
            Private ReadOnly m_Modes As New Dictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)

            Friend Sub setMode(ByVal modeName As String, ByVal value As Boolean)
                m_Modes(modeName) = value
            End Sub
        End Class

        Friend Class PlayerControls
            Private ReadOnly m_Player As AxWindowsMediaPlayer

            Friend Sub New(ByVal player As AxWindowsMediaPlayer)
                m_Player = player
            End Sub

            ''' <summary>Plays what URL names; with no playable media the state stays as it is.</summary>
            Friend Sub play()
                With m_Player
                    If .m_State = WMPLib.WMPPlayState.wmppsUndefined Then Exit Sub
                    .m_Clock.Start()
                    .SetState(WMPLib.WMPPlayState.wmppsPlaying)
                End With
            End Sub

            Friend Sub pause()
                With m_Player
                    If .m_State <> WMPLib.WMPPlayState.wmppsPlaying Then Exit Sub
                    .m_Start = .Position()
                    .m_Clock.Reset()
                    .SetState(WMPLib.WMPPlayState.wmppsPaused)
                End With
            End Sub

            Friend Sub [stop]()
                With m_Player
                    If .m_State = WMPLib.WMPPlayState.wmppsUndefined Then Exit Sub
                    .m_Start = 0
                    .m_Clock.Reset()
                    .SetState(WMPLib.WMPPlayState.wmppsStopped)
                End With
            End Sub

            Friend Property currentPosition As Double
                Get
                    Return m_Player.Position()
                End Get
                Set(ByVal value As Double)
                    With m_Player
                        Dim oldValue As Double = .Position()
                        Dim running As Boolean = .m_Clock.IsRunning
                        .m_Start = Math.Max(0, value)
                        .m_Clock.Reset()
                        If running Then .m_Clock.Start()
                        .OnPositionChange(oldValue, .m_Start)
                    End With
                End Set
            End Property
        End Class

        Private Sub OnPositionChange(ByVal oldValue As Double, ByVal newValue As Double)
            RaiseEvent PositionChange(Me, New _WMPOCXEvents_PositionChangeEvent(oldValue, newValue))
        End Sub
    End Class
End Namespace
