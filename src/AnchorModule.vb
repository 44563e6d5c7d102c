''' <summary>
''' Holds one program-wide AnchorStyles value, which starts as None (0).
''' </summary>
Module AnchorModule

    Friend Anchors As Windows.Forms.AnchorStyles

End Module
