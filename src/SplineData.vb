Module SplineData
    Friend PointCount As Integer
End Module
