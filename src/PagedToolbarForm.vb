Partial Friend Class PagedToolbarForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each field is WithEvents, so Handles clauses follow the control it holds: assigning a new
    ''' control moves those handlers to it, and assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents MainToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents MainToolBarButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents SecondaryToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents SecondaryToolBarButton As System.Windows.Forms.ToolBarButton
    ''' <summary>
    ''' User scrolling only moves Value up to Maximum minus LargeChange plus one, so paging should
    ''' use that bound, not Maximum.
    ''' </summary>
    Friend WithEvents PrimaryScrollBar As System.Windows.Forms.VScrollBar
    Friend WithEvents SecondaryScrollBar As System.Windows.Forms.VScrollBar
    Friend WithEvents ContentPanel As System.Windows.Forms.Panel
    Friend WithEvents PrimaryButton As System.Windows.Forms.Button
    Friend WithEvents SecondaryButton As System.Windows.Forms.Button
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents ThirdButton As System.Windows.Forms.Button
    Friend WithEvents InfoLabel As System.Windows.Forms.Label
    Friend WithEvents FourthButton As System.Windows.Forms.Button
    Friend WithEvents PaintLabelA As System.Windows.Forms.Label
    Friend WithEvents PaintLabelB As System.Windows.Forms.Label
    Friend WithEvents PaintLabelC As System.Windows.Forms.Label
    Friend WithEvents PaintLabelD As System.Windows.Forms.Label
    Friend WithEvents PlainLabel As System.Windows.Forms.Label
    Friend WithEvents SecondPanel As System.Windows.Forms.Panel
    Friend WithEvents HoverLabelA As System.Windows.Forms.Label
    Friend WithEvents HoverLabelB As System.Windows.Forms.Label
    Friend WithEvents HoverLabelC As System.Windows.Forms.Label
    Friend WithEvents BlinkTimer As System.Windows.Forms.Timer
    Friend WithEvents ToolBarImages As System.Windows.Forms.ImageList
    Friend WithEvents FirstCaptionLabel As System.Windows.Forms.Label
    Friend WithEvents SecondCaptionLabel As System.Windows.Forms.Label
    Friend WithEvents ThirdCaptionLabel As System.Windows.Forms.Label
    Friend WithEvents FourthCaptionLabel As System.Windows.Forms.Label
    Friend WithEvents ThirdToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents ThirdToolBarButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents FourthToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents FourthToolBarButton As System.Windows.Forms.ToolBarButton
    ''' <summary>
    ''' Unlike the fields above, this one is not declared WithEvents, so no Handles clause can bind
    ''' to its events, and any handler has to be attached with AddHandler.
    ''' </summary>
    Friend openDialog As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' Being Private, this container is reachable only from code inside this class, including its
    ''' other partial declarations.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' These Integer fields have no initializer, so each starts at 0 until some code assigns it.
    ''' </summary>
    Friend MarkerSize As Integer
    Friend PageCount As Integer
    Friend RowHeight As Integer
    Friend ItemHeight As Integer
    Friend ListWidth As Integer
    ''' <summary>
    ''' Field initializers like this one run during construction after the base Form constructor
    ''' returns, so code running inside that base constructor would still see zero here.
    ''' </summary>
    Friend RowStep As Integer = 24
    Friend SmallExtent As Integer = 18
    Friend StatusLabelSize As Integer = 18
    Friend MiddleButtonHeight As Integer = 30
    Friend RowText As String
    Friend RowLink As String
    ''' <summary>
    ''' Graphics and the Image below wrap unmanaged resources, and overwriting either field does not
    ''' dispose the old object, which then stays allocated until finalization.
    ''' </summary>
    Friend PageGraphics As Graphics
    Friend SavedCursor As Cursor
    Friend PreviewImage As Image
    Friend ReplacementControl As ActionControl
    Friend NotReadyText As String
    Friend ReadyDetail As String
    Friend AllReadyText As String
    Friend ThirdSlotTitle As String
    Friend BottomButtonHeight As Integer = 30
    ''' <summary>
    ''' Plain fields like this one and BlinkButton get no WithEvents wiring, so pointing them at one
    ''' of the toolbars leaves event handling unchanged.
    ''' </summary>
    Friend ActiveToolBar As System.Windows.Forms.ToolBar
    Friend BlinkButton As System.Windows.Forms.ToolBarButton
    Friend BlinkImageIndex As Integer
    Friend BlinkPhase As Integer
    ''' <summary>
    ''' These four flags start False, as do IsClosing, IsLoaded and the two flags at the end.
    ''' </summary>
    Friend FirstSlotNotified As Boolean
    Friend SecondSlotNotified As Boolean
    Friend ThirdSlotNotified As Boolean
    Friend FourthSlotNotified As Boolean
    Friend FirstSlotTitle As String
    Friend SecondSlotTitle As String
    Friend FourthSlotTitle As String
    Friend SecondStatusText As String
    Friend ThirdStatusText As String
    Friend FourthStatusText As String
    Friend WaitingDetail As String
    Friend FocusedControl As Control
    Friend FocusTracker As Control
    Friend HoveredButton As System.Windows.Forms.ToolBarButton
    Friend HoveredImageIndex As Integer
    Friend LastHitIndex As Integer
    ''' <summary>
    ''' Starts at -1 instead of the Integer default of 0, so the initial state is not confused with
    ''' an index of 0.
    ''' </summary>
    Friend SelectedRow As Integer = -1
    ''' <summary>
    ''' No initializer, so this stays Nothing rather than an empty array, and reading Length or
    ''' indexing it before an assignment throws NullReferenceException.
    ''' </summary>
    Friend LayerOrder As Integer()
    Friend IsClosing As Boolean
    Friend IsLoaded As Boolean
    ''' <summary>
    ''' Unlike BlinkTimer, this timer is not WithEvents, so its Tick handler cannot come from a
    ''' Handles clause.
    ''' </summary>
    Friend AnimationTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' Both flags start False, and nothing in this declaration sets them.
    ''' </summary>
    Friend bInLyrMoveOrCopy As Boolean
    Friend bDoZoomSizeToolBar As Boolean
End Class
