Module ScreenHelper
    Friend MainForm As MainForm
    Friend MainWindow As MainForm
    Friend TargetForm As MainForm
    Friend TitleLabel As Label
    Friend ViewerForm As MainForm
    Friend Display As PlayerDisplay
    Friend ReadOnly LevelControl As New VolumeControl(1)
    Friend ContentTree As TreeView
    Friend Surface As MainForm
End Module
