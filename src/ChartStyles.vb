' Declares one structure that bundles separate arrays of drawing settings: integers, X and Y
' scales, colours, pen dash and cap styles, and marker and fill options. It holds data only, each
' array field stays Nothing until allocated, and the type itself never ties the array lengths
' together.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Module ChartStyles

    ''' <summary>
    ''' Copying this structure copies only the array references, so the copy and the source read and
    ''' write the same arrays.
    ''' </summary>
    Friend Structure SeriesStyleArrays
        Friend Values() As Integer
        Friend Offsets() As Integer
        Friend Steps() As Integer
        Friend ScalesX() As Single
        Friend ScalesY() As Single
        Friend Kinds() As Integer
        Friend Orders() As Integer
        Friend LineColors() As Color
        Friend DashStyles() As Drawing2D.DashStyle
        Friend LineWidths() As Integer
        Friend Alphas() As Integer
        Friend StartCaps() As Drawing2D.LineCap
        Friend DashCaps() As Drawing2D.DashCap
        Friend EndCaps() As Drawing2D.LineCap
        Friend MarkerSizes() As Integer
        Friend MarkerKinds() As Integer
        Friend FillAlphas() As Integer
        Friend ShowMarkers() As Boolean
        Friend MarkerColors() As Color
        Friend FillKinds() As Integer
        Friend Filled() As Boolean
        Friend FillColors() As Color
    End Structure

End Module
