Module ReturnMeter
    ''' <summary>
    ''' Adds to length the straight distance from the block's last step back to its first step.
    ''' </summary>
    Friend Sub AddReturnLength(ByVal blockIndex As Integer, ByRef length As Single)
        Dim firstStep As Integer = ClipRegionHelpers.Sequence.BlockStart(blockIndex)
        Dim lastStep As Integer = ClipRegionHelpers.Sequence.BlockEnd(blockIndex)
        Dim dx As Single = ClipRegionHelpers.Sequence.StepX(firstStep) - ClipRegionHelpers.Sequence.StepX(lastStep)
        Dim dy As Single = ClipRegionHelpers.Sequence.StepY(firstStep) - ClipRegionHelpers.Sequence.StepY(lastStep)
        length += CSng(Math.Sqrt(dx * dx + dy * dy))
    End Sub
End Module
