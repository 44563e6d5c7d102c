Module TransformSettings
    ''' <summary>
    ''' The flips and turn of item index (ClipRegionHelpers.MarkerFlippedX/Y, MarkerAngles in
    ''' degrees); useTransform when any applies. An item past the tables has none.
    ''' </summary>
    Friend Sub GetTransform(ByVal owner As Integer, ByVal index As Integer, ByRef flipHorizontal As Boolean, ByRef flipVertical As Boolean, ByRef rotate As Boolean, ByRef angle As Integer, ByRef useTransform As Boolean)
        flipHorizontal = False
        flipVertical = False
        angle = 0
        If ClipRegionHelpers.MarkerAngles IsNot Nothing AndAlso index <= UBound(ClipRegionHelpers.MarkerAngles) Then
            flipHorizontal = ClipRegionHelpers.MarkerFlippedX(index)
            flipVertical = ClipRegionHelpers.MarkerFlippedY(index)
            angle = CInt(ClipRegionHelpers.MarkerAngles(index))
        End If
        rotate = angle <> 0
        useTransform = flipHorizontal Or flipVertical Or rotate
    End Sub
End Module
