' Holds the form's shared drawing state and two drawing routines. ApplyNodeColors walks a tree's
' node collections recursively and colours each node, tracking nesting depth through a counter
' passed by reference. RenderCell paints the Preview area onto Canvas. When there is no current
' page (-1) it clears the area; otherwise it fills the area and draws the page number centred.
' Canvas and Preview must be assigned before RenderCell runs, because it draws on Canvas and reads
' Preview's size, colour and enabled state.
Option Explicit On

Partial Friend Class ToolBarHostForm
    Inherits System.Windows.Forms.Form

    '
    '  Link together the references to items declared in forms but owned by a
    '  separate class module
    '
    Friend WithEvents Preview As MediaItem
    ''' <summary>
    ''' RenderCell draws on this surface without checking it, so it must be set before the first
    ''' call.
    ''' </summary>
    Friend Canvas As Graphics
    Friend m_LastFocused As Control
    Friend m_ClearingTree As Boolean
    Friend m_CurrentNode As TreeNode
    Friend m_NavigationState As Integer
    Friend ReadyMessage As String
    Friend ErrorMessage As String
    Friend EdgeOffset As Integer = 12
    Friend SideBarTabIndex As Integer = 10
    Friend ThirdCommandIndex As Integer = 14
    Friend ToggleBarHeight As Integer = 36
    Friend TreeCommandIndex As Integer = 23
    Friend ViewModeCommand As Integer = 33
    Friend LineHeight As Integer = 14
    Friend FirstModeCommand As Integer = 31
    Friend PanelCommandIndex As Integer = 24
    Friend PrintCommandIndex As Integer = 26
    Friend m_BackBufferImage As Bitmap
    Friend m_HoveredControl As Control

    '
    ' Functions used to update the graphical display
    '
    Friend Sub ApplyNodeColors(ByRef depth As Integer, ByVal nodes As System.Windows.Forms.TreeNodeCollection)

        Dim nodeBackColor As Color
        Dim node As System.Windows.Forms.TreeNode
        Dim nodeForeColor As Color
        FontSettings.UpdateCount = FontSettings.UpdateCount + 1
        ' Depth rises on entry and falls at the end, so the caller gets its starting value back
        ' after the whole walk. For example, a caller passing -1 colours top-level nodes at 0 and
        ' their children at 1.
        depth = depth + 1

        ' Every branch currently picks the same palette pair, so depth does not change the
        ' colours. A starting depth below -1 would reach a value no case matches.
        Select Case depth

            Case 0
                nodeForeColor = ColorPalette2.PaletteColors.ForeColor
                nodeBackColor = ColorPalette2.PaletteColors.BackColor

            Case 1
                nodeForeColor = ColorPalette2.PaletteColors.ForeColor
                nodeBackColor = ColorPalette2.PaletteColors.BackColor

            Case 2
                nodeForeColor = ColorPalette2.PaletteColors.ForeColor
                nodeBackColor = ColorPalette2.PaletteColors.BackColor

            Case 3
                nodeForeColor = ColorPalette2.PaletteColors.ForeColor
                nodeBackColor = ColorPalette2.PaletteColors.BackColor

            Case 4
                nodeForeColor = ColorPalette2.PaletteColors.ForeColor
                nodeBackColor = ColorPalette2.PaletteColors.BackColor

            Case 5
                nodeForeColor = ColorPalette2.PaletteColors.ForeColor
                nodeBackColor = ColorPalette2.PaletteColors.BackColor

            Case Is >= 6
                nodeForeColor = ColorPalette2.PaletteColors.ForeColor
                nodeBackColor = ColorPalette2.PaletteColors.BackColor

        End Select

        For Each node In nodes
            With node
                .BackColor = nodeBackColor
                .ForeColor = nodeForeColor
                If .Nodes.Count > 0 Then
                    ' The same ByRef depth goes down the tree, so each level sees its parent's
                    ' depth plus one.
                    ApplyNodeColors(depth, .Nodes)
                End If
            End With
        Next
        depth = depth - 1
    End Sub


    Friend Sub RenderCell()

        Dim fillBrush As SolidBrush
        Dim cellFont As Font
        Dim fillColor As Color
        Dim cellRect As Rectangle
        Dim textFormat As StringFormat
        Dim textRect As RectangleF
        Dim isEnabled As Boolean
        DepthCounter.Count = DepthCounter.Count + 1
        CellSizing.Value = CellSizing.Value + 1

        ' A page number of -1 means nothing to show, so the area is only cleared to Preview's back
        ' colour.
        If CellValue.CurrentPageNumber = -1 Then
            Canvas.Clear(Preview.BackColor)
        End If

        Dim textColor As Color
        If CellValue.CurrentPageNumber <> -1 Then
            Dim textBrush As SolidBrush
            ' The text is the page number itself; for example, page 3 draws "3".
            Dim cellText As String = CellValue.CurrentPageNumber.ToString()
            cellRect = Preview.ClientRectangle
            textFormat = New StringFormat()
            textFormat.Alignment = StringAlignment.Center
            textFormat.LineAlignment = StringAlignment.Center
            ' NoWrap and no trimming keep the number on one unshortened line, centred both ways in
            ' the client rectangle.
            textFormat.FormatFlags = textFormat.FormatFlags Or StringFormatFlags.NoWrap
            textFormat.Trimming = StringTrimming.None
            cellFont = InfoLabel.Font
            isEnabled = Preview.Enabled
            ' These two Ifs together cover both states. A disabled preview gets the disabled back
            ' colour and opaque mid-grey text.
            If isEnabled Then
                fillColor = InfoLabel.BackColor
                textColor = InfoLabel.ForeColor
            End If
            If Not isEnabled Then
                fillColor = DisabledPalette.BackColor
                textColor = Color.FromArgb(255, 128, 128, 128)
            End If
            fillBrush = New SolidBrush(fillColor)
            Canvas.FillRectangle(fillBrush, cellRect)
            fillBrush.Dispose()
            fillBrush = Nothing
            textBrush = New SolidBrush(textColor)
            textRect = cellRect
            ' Shifts the text one pixel down inside the filled rectangle.
            textRect.Offset(0.0F, 1.0F)
            CellRenderer.DrawCellText(Canvas, cellText, cellFont, textBrush, textRect, textFormat)
            ' The brushes and the format are created on each call and disposed right after use.
            textBrush.Dispose()
            textBrush = Nothing
            textFormat.Dispose()
            textFormat = Nothing
        End If
    End Sub

End Class
