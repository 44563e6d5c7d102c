Module AudioData
    Friend Lengths As Integer()
End Module
