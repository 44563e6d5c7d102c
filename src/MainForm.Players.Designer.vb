Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents InputTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ButtonOne As System.Windows.Forms.Button
    Friend WithEvents ButtonTwo As System.Windows.Forms.Button
    Friend WithEvents ButtonThree As System.Windows.Forms.Button
    Friend WithEvents ButtonFour As System.Windows.Forms.Button
    Friend WithEvents ButtonFive As System.Windows.Forms.Button
    Friend WithEvents ButtonSix As System.Windows.Forms.Button
    Friend WithEvents ButtonSeven As System.Windows.Forms.Button
    Friend WithEvents ButtonEight As System.Windows.Forms.Button
    Friend WithEvents SearchTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ButtonNine As System.Windows.Forms.Button
    Friend WithEvents CanvasPanel As System.Windows.Forms.Panel
    Friend WithEvents PrimaryPlayer As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents SecondaryPlayer As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents PreviewPlayer As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents BackupPlayer As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents LeftPanel As System.Windows.Forms.Panel
    Friend WithEvents RightPanel As System.Windows.Forms.Panel
    Friend WithEvents BottomPanel As System.Windows.Forms.Panel
    Friend WithEvents TopPanel As System.Windows.Forms.Panel
    Friend WithEvents NotesTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents OverlayPlayer As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents StatusLabel2 As System.Windows.Forms.Label
    Friend WithEvents ProgressPlayer As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
End Class
