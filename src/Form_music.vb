Friend Class Form_music

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Whether the player is on screen: visible and not minimized.
    ''' </summary>
    Friend ReadOnly Property IsShown As Boolean
        Get
            Return Me.Visible AndAlso Me.WindowState <> FormWindowState.Minimized
        End Get
    End Property

    ''' <summary>
    ''' After the main window changed its layout, the player is moved back inside it and kept
    ''' above it.
    ''' </summary>
    Friend Sub Reposition()
        Dim area As Rectangle = TimingState.MainWindow.Bounds
        Dim x As Integer = Math.Max(area.Left, Math.Min(Me.Left, area.Right - Me.Width))
        Dim y As Integer = Math.Max(area.Top, Math.Min(Me.Top, area.Bottom - Me.Height))
        Me.Location = New Point(x, y)
        Me.BringToFront()
    End Sub
End Class
