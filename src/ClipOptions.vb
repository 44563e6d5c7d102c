Module ClipOptions
    Friend UseClipRegion As Boolean
End Module
