' Builds a table of segment lengths for every block of a sequence, then scales the table so its
' sum is at most 80000. Steps of kind 2 or 3 split a block into pieces.
' SegmentMeter.MeasureSegment measures each piece, and the result is rounded and stored plus one.
' Routine blocks (type 2, three or more steps) pass their final piece through
' ReturnMeter.AddReturnLength. In mark mode 1, marked steps add fixed entries. Results go to
' SegmentTable.Lengths, and the achieved ratio goes to ClipRegionHelpers.ScaleFactor.
Imports System.Drawing.Drawing2D

Module RunLengthScaler
    Friend Sub BuildSegmentLengths(ByVal programIndex As Integer, ByVal lineIndex As Integer, ByVal markMode As Integer)
        Dim i As Integer
        Dim stepCount As Integer
        Dim blockCount As Integer
        ' Entries start at index 1, and i counts them across all blocks, so index 0 stays unused.
        Dim lengths(1999) As Integer
        i = 0
        blockCount = UBound(ClipRegionHelpers.Sequence.BlockType, 1)
        Dim stepIndex As Integer 'step position
        Dim lastStep As Integer 'program end position
        Dim firstStep As Integer 'program start position
        Dim originalTotal As Integer
        Dim blockIndex As Integer 'module loop
        Dim isRoutine As Boolean
        Dim target As Integer
        Dim lengthCount As Integer
        Dim total As Integer
        Dim segmentLength As Single
        Dim segmentStart As Integer

        For blockIndex = 1 To blockCount
            firstStep = ClipRegionHelpers.Sequence.BlockStart(blockIndex)
            lastStep = ClipRegionHelpers.Sequence.BlockEnd(blockIndex)
            stepCount = lastStep - firstStep + 1

            '@@@@@　ルーチンパターン
            isRoutine = (ClipRegionHelpers.Sequence.BlockType(blockIndex) = 2) And (stepCount >= 3)

            segmentStart = firstStep
            ' In mark mode 1, a single-step block whose step has flag bit 8 gets no measured
            ' entries, only the mark entries added below.
            If Not (markMode = 1 AndAlso stepCount = 1 AndAlso (ClipRegionHelpers.Sequence.StepFlags(firstStep) And 8) <> 0) Then
                For stepIndex = firstStep + 1 To lastStep - 1
                    If ClipRegionHelpers.Sequence.StepKind(stepIndex) = 2 OrElse ClipRegionHelpers.Sequence.StepKind(stepIndex) = 3 Then
                        SegmentMeter.MeasureSegment(segmentStart, stepIndex, segmentLength)
                        i += 1
                        ' Rounds half up, then adds one. For example, 3.4 gives Fix(3.9)+1 = 4 and
                        ' 3.6 gives 5, so a non-negative length always yields at least 1.
                        lengths(i) = CInt(Fix(segmentLength + 0.5) + 1)
                        segmentStart = stepIndex
                    End If
                Next stepIndex

                stepIndex = lastStep
                ' For a non-routine block, the last piece runs from the last split to the block's
                ' final step.
                If Not isRoutine Then
                    SegmentMeter.MeasureSegment(segmentStart, stepIndex, segmentLength)
                    i += 1
                    lengths(i) = CInt(Fix(segmentLength + 0.5) + 1)
                End If

                If isRoutine Then
                    If ClipRegionHelpers.Sequence.StepKind(stepIndex) = 1 Then
                        '      small-hit
                        SegmentMeter.MeasureSegment(segmentStart, stepIndex, segmentLength)
                        ' The stored entry uses segmentLength as it stands after AddReturnLength.
                        ReturnMeter.AddReturnLength(blockIndex, segmentLength)
                        i += 1
                        lengths(i) = CInt(Fix(segmentLength + 0.5) + 1)
                    End If
                End If

                If isRoutine Then
                    If ClipRegionHelpers.Sequence.StepKind(stepIndex) = 2 OrElse ClipRegionHelpers.Sequence.StepKind(stepIndex) = 3 Then
                        SegmentMeter.MeasureSegment(segmentStart, stepIndex, segmentLength)
                        i += 1
                        lengths(i) = CInt(Fix(segmentLength + 0.5) + 1)

                        ' The closing return starts from zero, so its entry is the return distance plus 1.
                        segmentLength = 0
                        ReturnMeter.AddReturnLength(blockIndex, segmentLength)
                        i += 1
                        lengths(i) = CInt(Fix(segmentLength + 0.5) + 1)
                    End If
                End If

            End If

            ' Each marked step adds two entries of 1, even when the measured entries were skipped
            ' above.
            If markMode = 1 Then
                For stepIndex = firstStep To lastStep
                    If (ClipRegionHelpers.Sequence.StepFlags(stepIndex) And 8) <> 0 Then
                        i += 1
                        lengths(i) = 1

                        i += 1
                        lengths(i) = 1
                    End If
                Next stepIndex
            End If
        Next blockIndex

        lengthCount = i

        ' The local lengths array keeps the unscaled values, so every rescaling pass below starts
        ' from them.
        For i = 1 To lengthCount
            SegmentTable.Lengths(i) = lengths(i)
        Next i

        total = 0
        For i = 1 To lengthCount
            total += SegmentTable.Lengths(i)
        Next i

        originalTotal = total
        target = 80000
        ' Each pass scales the originals by target/originalTotal with integer division and a floor
        ' of 1. For example, 10*80000\160000 = 5. The floors can push the sum back above 80000, so
        ' target drops by one until the sum fits. CLng keeps the product from overflowing.
        While total > 80000
            For i = 1 To lengthCount
                SegmentTable.Lengths(i) = CInt(CLng(lengths(i)) * CLng(target) \ originalTotal)
                If SegmentTable.Lengths(i) < 1 Then
                    SegmentTable.Lengths(i) = 1
                End If
            Next i

            total = 0
            For i = 1 To lengthCount
                total += SegmentTable.Lengths(i)
            Next i
            target -= 1
        End While
        ' With no scaling, total equals originalTotal and the factor is 1.
        ClipRegionHelpers.ScaleFactor = CSng(total / originalTotal)
    End Sub
End Module
