Module ScreenHelper
    Friend MainForm As MainForm
    Friend MainWindow As MainForm
    Friend TargetForm As MainForm
    Friend TitleLabel As Label
    Friend ViewerForm As MainForm
End Module
