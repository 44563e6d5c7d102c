Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents ContentPanel As System.Windows.Forms.Panel
    Friend WithEvents MediaPlayer As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents saveButton As System.Windows.Forms.Button
    Friend Shadows WithEvents helpButton As System.Windows.Forms.Button
    Friend WithEvents footerButton As System.Windows.Forms.Button
    Friend WithEvents searchBox As System.Windows.Forms.TextBox
End Class
