''' <summary>
''' The window that follows the playback of the items while they are read out.
''' </summary>
Friend Class SpeechWindow

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' True once the window has been opened, until it is closed.
    ''' </summary>
    Friend ReadOnly Property IsActive As Boolean
        Get
            Return Me.Created AndAlso Not Me.IsDisposed
        End Get
    End Property

    ''' <summary>
    ''' Repaints the window at once for the item now played.
    ''' </summary>
    Friend Sub UpdateView()
        Me.Refresh()
    End Sub

    Friend Sub SetVisible(ByVal visible As Boolean)
        Me.Visible = visible
    End Sub
End Class
