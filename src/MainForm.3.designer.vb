Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents ContentPanel As System.Windows.Forms.Panel
    Friend WithEvents MediaPlayer As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents ToolButton1 As System.Windows.Forms.Button
    Friend WithEvents ToolButton2 As System.Windows.Forms.Button
    Friend WithEvents ToolButton3 As System.Windows.Forms.Button
    Friend WithEvents ToolButton4 As System.Windows.Forms.Button
    Friend WithEvents ToolButton5 As System.Windows.Forms.Button
    Friend WithEvents ToolButton6 As System.Windows.Forms.Button
    Friend WithEvents ToolButton7 As System.Windows.Forms.Button
    Friend WithEvents ToolButton8 As System.Windows.Forms.Button
    Friend WithEvents ToolButton9 As System.Windows.Forms.Button
    Friend WithEvents ToolButton10 As System.Windows.Forms.Button
    Friend WithEvents ToolButton11 As System.Windows.Forms.Button
    Friend WithEvents ToolButton12 As System.Windows.Forms.Button
    Friend WithEvents ToolButton13 As System.Windows.Forms.Button
    Friend WithEvents ToolButton14 As System.Windows.Forms.Button
    Friend WithEvents ToolButton15 As System.Windows.Forms.Button
    Friend WithEvents ToolButton16 As System.Windows.Forms.Button
    Friend WithEvents ToolButton17 As System.Windows.Forms.Button
    Friend WithEvents ToolButton18 As System.Windows.Forms.Button
    Friend WithEvents ToolButton19 As System.Windows.Forms.Button
    Friend WithEvents ToolButton20 As System.Windows.Forms.Button
    Friend WithEvents SectionControl1 As System.Windows.Forms.Control
    Friend WithEvents SectionControl2 As System.Windows.Forms.Control
    Friend WithEvents SectionControl3 As System.Windows.Forms.Control
    Friend WithEvents SectionControl4 As System.Windows.Forms.Control
    Friend WithEvents SectionControl5 As System.Windows.Forms.Control
    Friend WithEvents SectionControl6 As System.Windows.Forms.Control
    Friend WithEvents SectionControl7 As System.Windows.Forms.Control
    Friend WithEvents SectionControl8 As System.Windows.Forms.Control
    Friend WithEvents SectionControl9 As System.Windows.Forms.Control
    Friend WithEvents SectionControl10 As System.Windows.Forms.Control
    Friend WithEvents SectionControl11 As System.Windows.Forms.Control
    Friend WithEvents SectionControl12 As System.Windows.Forms.Control
    Friend WithEvents SectionControl13 As System.Windows.Forms.Control
    Friend WithEvents SectionControl14 As System.Windows.Forms.Control
    Friend WithEvents SectionControl15 As System.Windows.Forms.Control
    Friend WithEvents SectionControl16 As System.Windows.Forms.Control
    Friend WithEvents SectionControl17 As System.Windows.Forms.Control
    Friend WithEvents SectionControl18 As System.Windows.Forms.Control
    Friend WithEvents SectionControl19 As System.Windows.Forms.Control
    Friend WithEvents SectionControl20 As System.Windows.Forms.Control
    Friend WithEvents saveButton As System.Windows.Forms.Button
    Friend Shadows WithEvents helpButton As System.Windows.Forms.Button
    Friend WithEvents footerButton As System.Windows.Forms.Button
    Friend WithEvents searchBox As System.Windows.Forms.TextBox
End Class
