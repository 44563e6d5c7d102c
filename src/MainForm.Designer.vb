Partial Friend Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents PrimaryButton As System.Windows.Forms.Button
    Friend WithEvents PauseRepeatButton As System.Windows.Forms.Button
    Friend WithEvents PrintPauseButton As System.Windows.Forms.Button
    Friend WithEvents IconList As System.Windows.Forms.ImageList
    Friend WithEvents PrimaryImages As System.Windows.Forms.ImageList
    Friend WithEvents SecondaryImages As System.Windows.Forms.ImageList
    Friend WithEvents PageScrollBar As System.Windows.Forms.VScrollBar
    Friend WithEvents ContentPanel2 As System.Windows.Forms.Panel
    Friend WithEvents BrowseButton As System.Windows.Forms.Button
    Friend WithEvents ContentPanel4 As System.Windows.Forms.Panel
    Friend WithEvents FooterPanel As System.Windows.Forms.Panel
    Friend WithEvents ContentPanel3 As System.Windows.Forms.Panel
    Friend WithEvents ExitButton As System.Windows.Forms.Button
    Friend WithEvents NameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents EmailTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PhoneTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AddressTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CityTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SubmitButton2 As System.Windows.Forms.Button
    Friend WithEvents ZipTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CommentTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SearchTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents RefreshTimer As System.Windows.Forms.Timer
    Friend WithEvents CanvasPanel2 As MediaItem
    Friend WithEvents PagePanel As MediaItem
    Friend WithEvents AutoSaveTimer As System.Windows.Forms.Timer
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents ButtonPressed As System.Windows.Forms.Button
    Friend WithEvents ControlPanel As System.Windows.Forms.Panel
    Friend WithEvents ContainerPanel As System.Windows.Forms.Panel
    Friend WithEvents PauseResumeButton As System.Windows.Forms.Button
    Friend WithEvents RewindPauseButton As System.Windows.Forms.Button
    Friend WithEvents GhostButton1 As System.Windows.Forms.Button
    Friend WithEvents GhostButton2 As System.Windows.Forms.Button
    Friend WithEvents ResumePlayForDeafButton As System.Windows.Forms.Button
    Friend WithEvents DrawForDeafButton As System.Windows.Forms.Button
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents viewport As System.Windows.Forms.Panel
    Friend WithEvents SidePanel As System.Windows.Forms.Panel
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents OverlayBox As System.Windows.Forms.PictureBox
    Friend WithEvents RepeatButton As System.Windows.Forms.Button
    Friend WithEvents OptionsPanel As System.Windows.Forms.Panel
    Friend WithEvents PlaylistPanel As System.Windows.Forms.Panel
    Friend WithEvents LibraryPanel As System.Windows.Forms.Panel
    Friend SlotTips As System.Windows.Forms.ToolTip

    Private components As System.ComponentModel.IContainer

    Friend Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The timers made at run time stop with the window.
        If disposing Then
            For Each running As System.Windows.Forms.Timer In New System.Windows.Forms.Timer() {StatusTimer, PollTimer, TimingSettings.ActiveTimer}
                If running IsNot Nothing Then running.Dispose()
            Next
            TimingSettings.ActiveTimer = Nothing
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.IconList = New System.Windows.Forms.ImageList(Me.components)
        Me.PrimaryImages = New System.Windows.Forms.ImageList(Me.components)
        Me.SecondaryImages = New System.Windows.Forms.ImageList(Me.components)
        Me.RefreshTimer = New System.Windows.Forms.Timer(Me.components)
        Me.AutoSaveTimer = New System.Windows.Forms.Timer(Me.components)
        Me.SlotTips = New System.Windows.Forms.ToolTip(Me.components)
        Me.RepeatButton = New System.Windows.Forms.Button
        Me.OptionsPanel = New System.Windows.Forms.Panel
        Me.PlaylistPanel = New System.Windows.Forms.Panel
        Me.LibraryPanel = New System.Windows.Forms.Panel
        Me.viewport = New System.Windows.Forms.Panel
        Me.SidePanel = New System.Windows.Forms.Panel
        Me.FooterPanel = New System.Windows.Forms.Panel
        Me.ContentPanel = New System.Windows.Forms.Panel
        Me.ContentPanel2 = New System.Windows.Forms.Panel
        Me.ContentPanel3 = New System.Windows.Forms.Panel
        Me.ContentPanel4 = New System.Windows.Forms.Panel
        Me.ContainerPanel = New System.Windows.Forms.Panel
        Me.ControlPanel = New System.Windows.Forms.Panel
        Me.CanvasPanel = New System.Windows.Forms.Panel
        Me.LeftPanel = New System.Windows.Forms.Panel
        Me.RightPanel = New System.Windows.Forms.Panel
        Me.BottomPanel = New System.Windows.Forms.Panel
        Me.TopPanel = New System.Windows.Forms.Panel
        Me.PagePanel = New MediaItem
        Me.CanvasPanel2 = New MediaItem
        Me.OverlayBox = New System.Windows.Forms.PictureBox
        Me.PageScrollBar = New System.Windows.Forms.VScrollBar
        Me.NotesTextBox = New System.Windows.Forms.RichTextBox
        Me.StatusLabel = New System.Windows.Forms.Label
        Me.StatusLabel2 = New System.Windows.Forms.Label
        Me.TitleLabel = New System.Windows.Forms.Label
        Me.PrimaryPlayer = New AxWMPLib.AxWindowsMediaPlayer
        Me.SecondaryPlayer = New AxWMPLib.AxWindowsMediaPlayer
        Me.PreviewPlayer = New AxWMPLib.AxWindowsMediaPlayer
        Me.BackupPlayer = New AxWMPLib.AxWindowsMediaPlayer
        Me.OverlayPlayer = New AxWMPLib.AxWindowsMediaPlayer
        Me.ProgressPlayer = New AxWMPLib.AxWindowsMediaPlayer
        Me.MediaPlayer = New AxWMPLib.AxWindowsMediaPlayer
        Me.SearchTextBox = New System.Windows.Forms.TextBox
        Me.NameTextBox = New System.Windows.Forms.TextBox
        Me.EmailTextBox = New System.Windows.Forms.TextBox
        Me.PhoneTextBox = New System.Windows.Forms.TextBox
        Me.AddressTextBox = New System.Windows.Forms.TextBox
        Me.CityTextBox = New System.Windows.Forms.TextBox
        Me.InputTextBox = New System.Windows.Forms.TextBox
        Me.SearchTextBox2 = New System.Windows.Forms.TextBox
        Me.CommentTextBox = New System.Windows.Forms.TextBox
        Me.ZipTextBox = New System.Windows.Forms.TextBox
        Me.searchBox = New System.Windows.Forms.TextBox
        Me.ButtonOne = New System.Windows.Forms.Button
        Me.ButtonTwo = New System.Windows.Forms.Button
        Me.ButtonThree = New System.Windows.Forms.Button
        Me.ButtonFour = New System.Windows.Forms.Button
        Me.ButtonFive = New System.Windows.Forms.Button
        Me.ButtonSix = New System.Windows.Forms.Button
        Me.ButtonSeven = New System.Windows.Forms.Button
        Me.ButtonEight = New System.Windows.Forms.Button
        Me.ButtonNine = New System.Windows.Forms.Button
        Me.SubmitButton2 = New System.Windows.Forms.Button
        Me.OkButton = New System.Windows.Forms.Button
        Me.CloseButton = New System.Windows.Forms.Button
        Me.ButtonPressed = New System.Windows.Forms.Button
        Me.saveButton = New System.Windows.Forms.Button
        Me.helpButton = New System.Windows.Forms.Button
        Me.footerButton = New System.Windows.Forms.Button
        Me.PrimaryButton = New System.Windows.Forms.Button
        Me.PauseRepeatButton = New System.Windows.Forms.Button
        Me.PrintPauseButton = New System.Windows.Forms.Button
        Me.BrowseButton = New System.Windows.Forms.Button
        Me.ExitButton = New System.Windows.Forms.Button
        Me.PauseResumeButton = New System.Windows.Forms.Button
        Me.RewindPauseButton = New System.Windows.Forms.Button
        Me.GhostButton1 = New System.Windows.Forms.Button
        Me.GhostButton2 = New System.Windows.Forms.Button
        Me.ResumePlayForDeafButton = New System.Windows.Forms.Button
        Me.DrawForDeafButton = New System.Windows.Forms.Button
        Me.CancelButton = New System.Windows.Forms.Button
        Me.SuspendLayout()

        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen

        Me.viewport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.viewport.AutoScroll = True
        Me.FooterPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FooterPanel.Height = 40
        Me.SidePanel.Dock = System.Windows.Forms.DockStyle.Right
        Me.SidePanel.Width = 120
        Me.ContentPanel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.ContentPanel3.Height = 40
        Me.ControlPanel.Height = 40
        Me.PagePanel.Size = New System.Drawing.Size(640, 400)
        Me.CanvasPanel2.Height = 40
        Me.ContentPanel2.Size = New System.Drawing.Size(24, 24)
        Me.PageScrollBar.Width = 17
        Me.NotesTextBox.Height = 80
        Me.OverlayBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OverlayBox.BackColor = System.Drawing.Color.Transparent
        Me.PagePanel.Controls.Add(Me.OverlayBox)
        Me.StatusLabel.AutoSize = True
        Me.StatusLabel2.AutoSize = True
        Me.TitleLabel.AutoSize = True
        Me.ContentPanel.Controls.Add(Me.TitleLabel)
        Me.ContentPanel4.Controls.Add(Me.StatusLabel)
        Me.ContentPanel4.Controls.Add(Me.StatusLabel2)
        Me.OkButton.Text = "OK"
        Me.CloseButton.Text = "X"

        Dim players() As AxWMPLib.AxWindowsMediaPlayer = {Me.PrimaryPlayer, Me.SecondaryPlayer, Me.PreviewPlayer, Me.BackupPlayer}
        Dim videoPanels() As System.Windows.Forms.Panel = {Me.LeftPanel, Me.RightPanel, Me.BottomPanel, Me.TopPanel}
        For i As Integer = 0 To 3
            videoPanels(i).Controls.Add(players(i))
            Me.Controls.Add(videoPanels(i))
        Next
        Me.OverlayPlayer.Visible = False
        Me.ProgressPlayer.Visible = False
        Me.MediaPlayer.Visible = False
        Me.Controls.Add(Me.OverlayPlayer)
        Me.Controls.Add(Me.ProgressPlayer)
        Me.Controls.Add(Me.MediaPlayer)

        Dim row As Integer = 0
        For Each box As System.Windows.Forms.TextBox In New System.Windows.Forms.TextBox() {Me.SearchTextBox, Me.NameTextBox, Me.EmailTextBox, Me.PhoneTextBox, Me.AddressTextBox, Me.CityTextBox, Me.InputTextBox, Me.SearchTextBox2, Me.CommentTextBox, Me.ZipTextBox}
            box.SetBounds(8, 8 + row * 24, 200, 20)
            Me.viewport.Controls.Add(box)
            row += 1
        Next
        row = 0
        For Each slotButton As System.Windows.Forms.Button In New System.Windows.Forms.Button() {Me.ButtonNine, Me.SubmitButton2, Me.ButtonOne, Me.ButtonTwo, Me.ButtonEight, Me.ButtonSeven, Me.ButtonSix, Me.ButtonFive, Me.ButtonFour, Me.ButtonThree}
            slotButton.SetBounds(212, 8 + row * 24, 24, 20)
            Me.viewport.Controls.Add(slotButton)
            row += 1
        Next
        Me.viewport.Controls.AddRange(New System.Windows.Forms.Control() {Me.OkButton, Me.CloseButton, Me.ButtonPressed, Me.CanvasPanel, Me.ControlPanel})

        Me.FooterPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.CancelButton, Me.BrowseButton, Me.saveButton, Me.footerButton, Me.searchBox})
        Me.SidePanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.DrawForDeafButton, Me.PrimaryButton, Me.ResumePlayForDeafButton})
        ' The top bar stays when the toolbars take the footer's place, so the help button is there.
        Me.helpButton.Location = New System.Drawing.Point(80, 0)
        Me.ContentPanel3.Controls.AddRange(New System.Windows.Forms.Control() {Me.ExitButton, Me.helpButton})
        Me.ContainerPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.RewindPauseButton, Me.PauseResumeButton, Me.PrintPauseButton, Me.PauseRepeatButton, Me.GhostButton1, Me.GhostButton2})

        Me.RepeatButton.Visible = False
        Me.OptionsPanel.Visible = False
        Me.PlaylistPanel.Visible = False
        Me.LibraryPanel.Visible = False
        Me.Controls.Add(Me.RepeatButton)
        Me.Controls.Add(Me.OptionsPanel)
        Me.Controls.Add(Me.PlaylistPanel)
        Me.Controls.Add(Me.LibraryPanel)
        Me.Controls.Add(Me.PagePanel)
        Me.Controls.Add(Me.CanvasPanel2)
        Me.Controls.Add(Me.NotesTextBox)
        Me.Controls.Add(Me.ContentPanel2)
        Me.Controls.Add(Me.PageScrollBar)
        Me.Controls.Add(Me.ContentPanel)
        Me.Controls.Add(Me.ContentPanel4)
        Me.Controls.Add(Me.ContainerPanel)
        Me.Controls.Add(Me.viewport)
        Me.Controls.Add(Me.SidePanel)
        Me.Controls.Add(Me.ContentPanel3)
        Me.Controls.Add(Me.FooterPanel)

        Me.ResumeLayout(False)
    End Sub
End Class
