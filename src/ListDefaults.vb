Module ListDefaults
    Friend ListKeys As Short()
    Friend Widths As Integer()
End Module
