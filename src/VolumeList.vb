Module VolumeList
    Friend Volumes As Single()
End Module
