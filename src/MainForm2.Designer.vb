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
#End Region
End Class
