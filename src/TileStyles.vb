Imports System.Drawing.Drawing2D

Module TileStyles
    Friend Styles As TileStyle()
    Friend FrameStyles As FrameStyle()

    ''' <summary>
    ''' An Opacity above 1, or a KeyColor alpha other than 0 or 255, makes the tile draw nothing.
    ''' </summary>
    Friend Structure TileStyle
        Friend HasFrame As Boolean
        Friend KeyColor As Color
        Friend Opacity As Single
        Friend Interpolation As InterpolationMode
        Friend PixelOffset As PixelOffsetMode
    End Structure

    Friend Structure FrameStyle
        Friend LayoutKind As Integer
        Friend LineWidth As Integer
        Friend DashStyle As Integer
    End Structure
End Module
