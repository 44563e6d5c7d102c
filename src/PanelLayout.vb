Partial Module PanelLayout
    Friend PanelSize As Size
End Module
