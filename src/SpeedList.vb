Module SpeedList
    Friend Speeds As Single()
End Module
