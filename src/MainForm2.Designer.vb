Partial Friend Class MainForm2
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code"
    Friend WithEvents PrimaryButton As System.Windows.Forms.Button
    Friend WithEvents SecondaryButton As System.Windows.Forms.Button
    Friend WithEvents TertiaryButton As System.Windows.Forms.Button
    Friend WithEvents QuaternaryButton As System.Windows.Forms.Button
    Friend WithEvents IconImageList As System.Windows.Forms.ImageList
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents PrimaryComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SecondaryComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents PrimaryGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SecondaryGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents PrimaryRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents SecondaryRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents DescriptionLabel As System.Windows.Forms.Label
    Friend WithEvents TertiaryRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents QuaternaryRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents TertiaryComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents QuaternaryComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents HintLabel As System.Windows.Forms.Label
    Friend WithEvents PagePanel As System.Windows.Forms.Panel
    Friend WithEvents RulerPanel As System.Windows.Forms.Panel
    Friend WithEvents MarginGroup As System.Windows.Forms.GroupBox
    Friend WithEvents ActionButton As System.Windows.Forms.Button
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents InfoLabel As System.Windows.Forms.Label
    Friend WithEvents TertiaryPanel As System.Windows.Forms.Panel
    Friend WithEvents NoteLabel As System.Windows.Forms.Label
    Friend WithEvents ValueLabel As System.Windows.Forms.Label
    Friend WithEvents UnitLabel As System.Windows.Forms.Label
    Friend WithEvents CountLabel As System.Windows.Forms.Label
    Friend WithEvents QuaternaryPanel As System.Windows.Forms.Panel
    Friend WithEvents ThumbnailImageList As System.Windows.Forms.ImageList
    Friend WithEvents ToolbarImageList As System.Windows.Forms.ImageList
    Friend WithEvents StateImageList As System.Windows.Forms.ImageList
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents BottomRadio As System.Windows.Forms.RadioButton
    Friend WithEvents TopRadio As System.Windows.Forms.RadioButton
    Friend WithEvents LeftRadio As System.Windows.Forms.RadioButton
    Friend WithEvents RightRadio As System.Windows.Forms.RadioButton
    Friend WithEvents ColorComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents FontComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SizeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents StyleComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents EdgePicker As System.Windows.Forms.PictureBox
    Friend WithEvents FramePicker As System.Windows.Forms.PictureBox
    Friend WithEvents GridPicker As System.Windows.Forms.PictureBox
    Friend WithEvents ItemPicker As System.Windows.Forms.PictureBox
    Friend WithEvents LayoutPicker As System.Windows.Forms.PictureBox
    Friend WithEvents ShapePicker As System.Windows.Forms.PictureBox
    Friend WithEvents WidgetPicker As System.Windows.Forms.PictureBox
    Friend WithEvents HeightLabel As System.Windows.Forms.Label
    Friend WithEvents HintLabel2 As System.Windows.Forms.Label
    Friend WithEvents NameLabel As System.Windows.Forms.Label
    Friend WithEvents OffsetLabel As System.Windows.Forms.Label
    Friend WithEvents WidthLabel As System.Windows.Forms.Label
    Friend WithEvents InputControl1 As System.Windows.Forms.TextBox
    Friend WithEvents InputControl2 As System.Windows.Forms.TextBox
    Friend WithEvents InputControl3 As System.Windows.Forms.TextBox
    Friend WithEvents InputControl4 As System.Windows.Forms.TextBox
    Friend WithEvents LeftPanel As System.Windows.Forms.Panel
    Friend WithEvents RightPanel As System.Windows.Forms.Panel
    Friend WithEvents OptionsButton As System.Windows.Forms.Button
    Friend WithEvents PreviewButton As System.Windows.Forms.Button
    Friend WithEvents OptionsControl As System.Windows.Forms.Control
    Friend WithEvents PositionGroup As System.Windows.Forms.GroupBox
    Friend WithEvents LayoutGroup As System.Windows.Forms.GroupBox
    Friend PreviewPlaceholder As System.Windows.Forms.Panel
    ' Knob images of the slider panel (MeterPanel), kept hidden.
    Friend VolumeKnob As System.Windows.Forms.PictureBox
    Friend VolumeKnobHot As System.Windows.Forms.PictureBox
    Friend GreenKnob As System.Windows.Forms.PictureBox
    Friend GreenKnobHot As System.Windows.Forms.PictureBox
    Friend GreenKnobDisabled As System.Windows.Forms.PictureBox
    Friend BlueKnob As System.Windows.Forms.PictureBox
    Friend BlueKnobHot As System.Windows.Forms.PictureBox
    Friend BlueKnobDisabled As System.Windows.Forms.PictureBox

    'NOTE: The following procedure is required by the Windows Form Designer
    Friend WithEvents OptionsGroup As System.Windows.Forms.GroupBox
    Friend WithEvents PageComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents PrintButton As System.Windows.Forms.Button
    Friend WithEvents ApplyButton As System.Windows.Forms.Button
    Friend WithEvents PreviewGroup As System.Windows.Forms.GroupBox
    Private components As System.ComponentModel.IContainer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.IconImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ThumbnailImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolbarImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.StateImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.TertiaryComboBox = New System.Windows.Forms.ComboBox()
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.PrimaryComboBox = New System.Windows.Forms.ComboBox()
        Me.HintLabel = New System.Windows.Forms.Label()
        Me.QuaternaryComboBox = New System.Windows.Forms.ComboBox()
        Me.DescriptionLabel = New System.Windows.Forms.Label()
        Me.SecondaryComboBox = New System.Windows.Forms.ComboBox()
        Me.CountLabel = New System.Windows.Forms.Label()
        Me.PageComboBox = New System.Windows.Forms.ComboBox()
        Me.SecondaryGroupBox = New System.Windows.Forms.GroupBox()
        Me.PrimaryRadioButton = New System.Windows.Forms.RadioButton()
        Me.SecondaryRadioButton = New System.Windows.Forms.RadioButton()
        Me.PrimaryGroupBox = New System.Windows.Forms.GroupBox()
        Me.TertiaryRadioButton = New System.Windows.Forms.RadioButton()
        Me.QuaternaryRadioButton = New System.Windows.Forms.RadioButton()
        Me.MarginGroup = New System.Windows.Forms.GroupBox()
        Me.QuaternaryButton = New System.Windows.Forms.Button()
        Me.TertiaryButton = New System.Windows.Forms.Button()
        Me.SecondaryButton = New System.Windows.Forms.Button()
        Me.PrimaryButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.ActionButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.NoteLabel = New System.Windows.Forms.Label()
        Me.ValueLabel = New System.Windows.Forms.Label()
        Me.UnitLabel = New System.Windows.Forms.Label()
        Me.PreviewGroup = New System.Windows.Forms.GroupBox()
        Me.QuaternaryPanel = New System.Windows.Forms.Panel()
        Me.PagePanel = New System.Windows.Forms.Panel()
        Me.RulerPanel = New System.Windows.Forms.Panel()
        Me.PreviewPlaceholder = New System.Windows.Forms.Panel()
        Me.PrintButton = New System.Windows.Forms.Button()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.ApplyButton = New System.Windows.Forms.Button()
        Me.LayoutGroup = New System.Windows.Forms.GroupBox()
        Me.PositionGroup = New System.Windows.Forms.GroupBox()
        Me.OptionsGroup = New System.Windows.Forms.GroupBox()
        Me.InfoLabel = New System.Windows.Forms.Label()
        Me.TertiaryPanel = New System.Windows.Forms.Panel()
        Me.LeftPanel = New System.Windows.Forms.Panel()
        Me.RightPanel = New System.Windows.Forms.Panel()
        Me.LeftRadio = New System.Windows.Forms.RadioButton()
        Me.RightRadio = New System.Windows.Forms.RadioButton()
        Me.TopRadio = New System.Windows.Forms.RadioButton()
        Me.BottomRadio = New System.Windows.Forms.RadioButton()
        Me.SizeComboBox = New System.Windows.Forms.ComboBox()
        Me.FontComboBox = New System.Windows.Forms.ComboBox()
        Me.ColorComboBox = New System.Windows.Forms.ComboBox()
        Me.StyleComboBox = New System.Windows.Forms.ComboBox()
        Me.EdgePicker = New System.Windows.Forms.PictureBox()
        Me.FramePicker = New System.Windows.Forms.PictureBox()
        Me.GridPicker = New System.Windows.Forms.PictureBox()
        Me.ItemPicker = New System.Windows.Forms.PictureBox()
        Me.LayoutPicker = New System.Windows.Forms.PictureBox()
        Me.ShapePicker = New System.Windows.Forms.PictureBox()
        Me.WidgetPicker = New System.Windows.Forms.PictureBox()
        Me.HeightLabel = New System.Windows.Forms.Label()
        Me.HintLabel2 = New System.Windows.Forms.Label()
        Me.NameLabel = New System.Windows.Forms.Label()
        Me.OffsetLabel = New System.Windows.Forms.Label()
        Me.WidthLabel = New System.Windows.Forms.Label()
        Me.InputControl1 = New System.Windows.Forms.TextBox()
        Me.InputControl2 = New System.Windows.Forms.TextBox()
        Me.InputControl3 = New System.Windows.Forms.TextBox()
        Me.InputControl4 = New System.Windows.Forms.TextBox()
        Me.OptionsButton = New System.Windows.Forms.Button()
        Me.PreviewButton = New System.Windows.Forms.Button()
        Me.OptionsControl = New System.Windows.Forms.Control()
        Me.VolumeKnob = New System.Windows.Forms.PictureBox()
        Me.VolumeKnobHot = New System.Windows.Forms.PictureBox()
        Me.GreenKnob = New System.Windows.Forms.PictureBox()
        Me.GreenKnobHot = New System.Windows.Forms.PictureBox()
        Me.GreenKnobDisabled = New System.Windows.Forms.PictureBox()
        Me.BlueKnob = New System.Windows.Forms.PictureBox()
        Me.BlueKnobHot = New System.Windows.Forms.PictureBox()
        Me.BlueKnobDisabled = New System.Windows.Forms.PictureBox()
        Me.SuspendLayout()
        '
        'ImageLists (blank placeholder images: base, pressed and disabled at 0-2 and 3-5)
        '
        Me.IconImageList.ImageSize = New System.Drawing.Size(24, 24)
        Me.ThumbnailImageList.ImageSize = New System.Drawing.Size(24, 24)
        Me.ToolbarImageList.ImageSize = New System.Drawing.Size(24, 24)
        Me.StateImageList.ImageSize = New System.Drawing.Size(24, 24)
        For Each list As System.Windows.Forms.ImageList In New System.Windows.Forms.ImageList() {Me.IconImageList, Me.ThumbnailImageList, Me.ToolbarImageList, Me.StateImageList}
            For i As Integer = 0 To 5
                list.Images.Add(New System.Drawing.Bitmap(24, 24))
            Next
        Next
        '
        'Printer, paper, source, quality and copies
        '
        Me.TitleLabel.SetBounds(8, 12, 90, 16)
        Me.TertiaryComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TertiaryComboBox.SetBounds(100, 8, 180, 21)
        Me.TertiaryComboBox.TabIndex = 0
        Me.StatusLabel.SetBounds(8, 40, 90, 16)
        Me.PrimaryComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PrimaryComboBox.SetBounds(100, 36, 180, 21)
        Me.PrimaryComboBox.TabIndex = 1
        Me.HintLabel.SetBounds(8, 68, 90, 16)
        Me.QuaternaryComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.QuaternaryComboBox.SetBounds(100, 64, 180, 21)
        Me.QuaternaryComboBox.TabIndex = 2
        Me.DescriptionLabel.SetBounds(8, 96, 90, 16)
        Me.SecondaryComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SecondaryComboBox.SetBounds(100, 92, 180, 21)
        Me.SecondaryComboBox.TabIndex = 3
        Me.PageComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PageComboBox.SetBounds(100, 120, 60, 21)
        Me.PageComboBox.TabIndex = 4
        '
        'Orientation and colour
        '
        Me.SecondaryGroupBox.SetBounds(8, 150, 134, 68)
        Me.SecondaryGroupBox.TabIndex = 5
        Me.SecondaryGroupBox.Controls.Add(Me.PrimaryRadioButton)
        Me.SecondaryGroupBox.Controls.Add(Me.SecondaryRadioButton)
        Me.PrimaryRadioButton.SetBounds(8, 18, 120, 20)
        Me.SecondaryRadioButton.SetBounds(8, 42, 120, 20)
        Me.PrimaryGroupBox.SetBounds(146, 150, 134, 68)
        Me.PrimaryGroupBox.TabIndex = 6
        Me.PrimaryGroupBox.Controls.Add(Me.TertiaryRadioButton)
        Me.PrimaryGroupBox.Controls.Add(Me.QuaternaryRadioButton)
        Me.TertiaryRadioButton.SetBounds(8, 18, 120, 20)
        Me.QuaternaryRadioButton.SetBounds(8, 42, 120, 20)
        '
        'Move, centre and size buttons
        '
        Me.MarginGroup.SetBounds(8, 224, 272, 114)
        Me.MarginGroup.TabIndex = 7
        Me.MarginGroup.Controls.Add(Me.QuaternaryButton)
        Me.MarginGroup.Controls.Add(Me.TertiaryButton)
        Me.MarginGroup.Controls.Add(Me.SecondaryButton)
        Me.MarginGroup.Controls.Add(Me.PrimaryButton)
        Me.MarginGroup.Controls.Add(Me.CloseButton)
        Me.MarginGroup.Controls.Add(Me.ActionButton)
        Me.MarginGroup.Controls.Add(Me.CancelButton)
        Me.MarginGroup.Controls.Add(Me.NoteLabel)
        Me.MarginGroup.Controls.Add(Me.ValueLabel)
        Me.MarginGroup.Controls.Add(Me.UnitLabel)
        Me.MarginGroup.Controls.Add(Me.CountLabel)
        Me.QuaternaryButton.SetBounds(8, 46, 24, 24)
        Me.QuaternaryButton.TabIndex = 0
        Me.TertiaryButton.SetBounds(36, 18, 24, 24)
        Me.TertiaryButton.TabIndex = 1
        Me.SecondaryButton.SetBounds(64, 46, 24, 24)
        Me.SecondaryButton.TabIndex = 2
        Me.PrimaryButton.SetBounds(36, 74, 24, 24)
        Me.PrimaryButton.TabIndex = 3
        Me.CloseButton.SetBounds(36, 46, 24, 24)
        Me.CloseButton.TabIndex = 4
        Me.ActionButton.SetBounds(104, 46, 24, 24)
        Me.ActionButton.TabIndex = 5
        Me.CancelButton.SetBounds(132, 46, 24, 24)
        Me.CancelButton.TabIndex = 6
        Me.NoteLabel.SetBounds(164, 20, 100, 16)
        Me.ValueLabel.SetBounds(164, 48, 100, 16)
        Me.UnitLabel.SetBounds(164, 76, 100, 16)
        Me.CountLabel.SetBounds(8, 100, 100, 10)
        '
        'Preview: vertical ruler, horizontal ruler and the page placeholder
        '
        Me.PreviewGroup.SetBounds(288, 4, 344, 332)
        Me.PreviewGroup.TabIndex = 8
        Me.PreviewGroup.Controls.Add(Me.QuaternaryPanel)
        Me.QuaternaryPanel.SetBounds(8, 18, 328, 306)
        Me.QuaternaryPanel.Controls.Add(Me.PagePanel)
        Me.QuaternaryPanel.Controls.Add(Me.RulerPanel)
        Me.QuaternaryPanel.Controls.Add(Me.PreviewPlaceholder)
        Me.PagePanel.SetBounds(0, 20, 20, 280)
        Me.RulerPanel.SetBounds(20, 0, 300, 20)
        Me.PreviewPlaceholder.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PreviewPlaceholder.SetBounds(20, 20, 300, 280)
        Me.PreviewPlaceholder.TabIndex = 0
        '
        'Print, OK and close
        '
        Me.PrintButton.SetBounds(384, 344, 80, 26)
        Me.PrintButton.TabIndex = 9
        Me.OkButton.SetBounds(468, 344, 80, 26)
        Me.OkButton.TabIndex = 10
        Me.ApplyButton.SetBounds(552, 344, 80, 26)
        Me.ApplyButton.TabIndex = 11
        '
        'Slider knobs (blank placeholder images, 10x14 as MeterPanel.KnobWidth/KnobHeight)
        '
        For Each knob As System.Windows.Forms.PictureBox In New System.Windows.Forms.PictureBox() {Me.VolumeKnob, Me.VolumeKnobHot, Me.GreenKnob, Me.GreenKnobHot, Me.GreenKnobDisabled, Me.BlueKnob, Me.BlueKnobHot, Me.BlueKnobDisabled}
            knob.Image = New System.Drawing.Bitmap(10, 14)
        Next
        '
        'Controls kept hidden
        '
        Me.LayoutGroup.SetBounds(8, 344, 120, 26)
        Me.PositionGroup.SetBounds(132, 344, 120, 26)
        Me.OptionsGroup.SetBounds(256, 344, 120, 26)
        For Each hidden As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.LayoutGroup, Me.PositionGroup, Me.OptionsGroup, Me.InfoLabel, Me.TertiaryPanel, Me.LeftPanel, Me.RightPanel, Me.LeftRadio, Me.RightRadio, Me.TopRadio, Me.BottomRadio, Me.SizeComboBox, Me.FontComboBox, Me.ColorComboBox, Me.StyleComboBox, Me.EdgePicker, Me.FramePicker, Me.GridPicker, Me.ItemPicker, Me.LayoutPicker, Me.ShapePicker, Me.WidgetPicker, Me.HeightLabel, Me.HintLabel2, Me.NameLabel, Me.OffsetLabel, Me.WidthLabel, Me.InputControl1, Me.InputControl2, Me.InputControl3, Me.InputControl4, Me.OptionsButton, Me.PreviewButton, Me.OptionsControl, Me.VolumeKnob, Me.VolumeKnobHot, Me.GreenKnob, Me.GreenKnobHot, Me.GreenKnobDisabled, Me.BlueKnob, Me.BlueKnobHot, Me.BlueKnobDisabled}
            hidden.Visible = False
            Me.Controls.Add(hidden)
        Next
        '
        'MainForm2
        '
        Me.ClientSize = New System.Drawing.Size(640, 378)
        Me.Controls.Add(Me.TitleLabel)
        Me.Controls.Add(Me.TertiaryComboBox)
        Me.Controls.Add(Me.StatusLabel)
        Me.Controls.Add(Me.PrimaryComboBox)
        Me.Controls.Add(Me.HintLabel)
        Me.Controls.Add(Me.QuaternaryComboBox)
        Me.Controls.Add(Me.DescriptionLabel)
        Me.Controls.Add(Me.SecondaryComboBox)
        Me.Controls.Add(Me.PageComboBox)
        Me.Controls.Add(Me.SecondaryGroupBox)
        Me.Controls.Add(Me.PrimaryGroupBox)
        Me.Controls.Add(Me.MarginGroup)
        Me.Controls.Add(Me.PreviewGroup)
        Me.Controls.Add(Me.PrintButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.ApplyButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "MainForm2"
        Me.ResumeLayout(False)
    End Sub
#End Region
End Class
