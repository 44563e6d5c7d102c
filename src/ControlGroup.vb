''' <summary>
''' A command panel: a row of buttons and labels over a track bar.
''' </summary>
Friend Class ControlGroup
    Inherits System.Windows.Forms.Panel

    Friend Bar As System.Windows.Forms.Panel
    Friend PlayButton As System.Windows.Forms.Button
    Friend PauseButton As System.Windows.Forms.Button
    Friend PositionLabel As System.Windows.Forms.Label
    Friend WithEvents Track As System.Windows.Forms.TrackBar

    Friend IsPlaying As Boolean
    Friend IsPaused As Boolean
    Friend IsSeeking As Boolean
    Friend IsDragging As Boolean
    ''' <summary>
    ''' One flag per group index, 1 to 4, as the Groups array of the main window.
    ''' </summary>
    Friend RepeatFlags(4) As Boolean

    Friend Sub New()
        MyBase.New()
        Bar = New System.Windows.Forms.Panel
        PlayButton = New System.Windows.Forms.Button
        PauseButton = New System.Windows.Forms.Button
        PositionLabel = New System.Windows.Forms.Label
        Track = New System.Windows.Forms.TrackBar
        Bar.Height = 24
        PositionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Track.TickStyle = System.Windows.Forms.TickStyle.None
        Track.AutoSize = False
        Bar.Controls.Add(PlayButton)
        Bar.Controls.Add(PauseButton)
        Bar.Controls.Add(PositionLabel)
        Me.Controls.Add(Bar)
        Me.Controls.Add(Track)
        ResetDisplay()
        UpdateState()
    End Sub

    Friend Sub LayoutButtons()
        Dim side As Integer = Bar.Height
        PlayButton.SetBounds(0, 0, side, side)
        PauseButton.SetBounds(side, 0, side, side)
    End Sub

    Friend Sub LayoutLabels()
        Dim left As Integer = PauseButton.Right
        PositionLabel.SetBounds(left, 0, Math.Max(0, Bar.Width - left), Bar.Height)
    End Sub

    ''' <summary>
    ''' The track takes the bar's width and the rest of the panel's height under the bar.
    ''' </summary>
    Friend Sub LayoutTrack()
        Track.SetBounds(0, Bar.Bottom, Bar.Width, Math.Max(0, Me.ClientSize.Height - Bar.Bottom))
    End Sub

    Friend Sub UpdateState()
        PlayButton.Enabled = Not IsPlaying
        PauseButton.Enabled = IsPlaying
        PositionLabel.Text = (Track.Value \ 60).ToString() & ":" & (Track.Value Mod 60).ToString("00")
    End Sub

    Friend Sub ResetDisplay()
        Track.Value = Track.Minimum
        IsSeeking = False
        IsDragging = False
        UpdateState()
    End Sub

    Friend Sub SetPlaying(ByVal playing As Boolean)
        IsPlaying = playing
        IsPaused = False
        UpdateState()
    End Sub

    Friend Sub ShowPaused()
        IsPlaying = False
        IsPaused = True
        UpdateState()
    End Sub

    Friend Sub SetHighlight(ByVal highlighted As Boolean)
        If highlighted Then
            Bar.BackColor = System.Drawing.SystemColors.Highlight
        Else
            Bar.BackColor = System.Drawing.SystemColors.Control
        End If
    End Sub

    Friend Sub OnTrackMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Track.MouseDown
        IsDragging = True
    End Sub

    Friend Sub OnTrackScroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles Track.Scroll
        IsSeeking = True
        UpdateState()
    End Sub

    ''' <summary>
    ''' A seek by mouse or key ends when the mouse button or the key is released.
    ''' </summary>
    Friend Sub OnTrackRelease(ByVal sender As Object, ByVal e As System.EventArgs) Handles Track.MouseUp, Track.KeyUp
        IsDragging = False
        IsSeeking = False
    End Sub
End Class
