' Declares data-only structures for cursor, text, pen, brush, string-format, control, list, hatch,
' label, scale, render-quality, line and text-cell settings, using System.Drawing types such as
' Color, DashStyle and StringAlignment. None has methods. Each is a value type copied on
' assignment, while any array field inside is shared by reference between copies. Several of them
' end with the same block of Status, Name, Caption, Text, Arguments, ClassName, Option1 and
' Option2 fields. They are still distinct types, so no conversion exists between them, and code
' touching that block must handle each type separately.
Imports System.Drawing
Imports System.Drawing.Drawing2D

Module TextRenderModule

    ''' <summary>
    ''' Content starts as Nothing rather than an empty string, so calling a string member such as
    ''' Length on a new CursorState throws a NullReferenceException.
    ''' </summary>
    Friend Structure CursorState
        Friend X As Integer
        Friend Y As Integer
        Friend Width As Integer
        Friend Height As Integer
        Friend Content As String
        Friend Delay As Integer
        Friend Limit As Integer
    End Structure

    ''' <summary>
    ''' ForeColor and BackColor start as Color.Empty, whose alpha is 0, so a brush or pen built from
    ''' a new TextStyle is fully transparent until both colours are assigned.
    ''' </summary>
    Friend Structure TextStyle
        Friend Index As Integer
        Friend Count As Integer
        Friend X As Single
        Friend Y As Single
        Friend Width As Single
        Friend Height As Single
        Friend Bold As Boolean
        Friend MultiLine As Boolean
        Friend Wrap As Boolean
        Friend Mode As Integer
        Friend Checked As Integer
        Friend ForeColor As Color
        Friend BackColor As Color
        Friend Status As Integer
        Friend Name As String
        Friend Caption As String
        Friend Text As String
        Friend Arguments As String
        Friend ClassName As String
        Friend Option1 As Integer
        Friend Option2 As Integer
    End Structure

    ''' <summary>
    ''' Dash, StartCap, DashCapStyle and EndCap start at enum value 0, which is DashStyle.Solid,
    ''' LineCap.Flat, DashCap.Flat and LineCap.Flat respectively.
    ''' </summary>
    Friend Structure PenStyle
        Friend Frame As Integer
        Friend Index As Integer
        Friend Count As Integer
        Friend StartX As Integer
        Friend StartY As Integer
        Friend EndX As Integer
        Friend EndY As Integer
        Friend StepSize As Integer
        Friend X As Single
        Friend Y As Single
        Friend Width As Single
        Friend Height As Single
        Friend Bold As Boolean
        Friend MultiLine As Boolean
        Friend Wrap As Boolean
        Friend Mode As Integer
        Friend Antialias As Boolean
        Friend ForeColor As Color
        Friend BackColor As Color
        Friend Dash As DashStyle
        Friend PenWidth As Integer
        ''' <summary>
        ''' Stored as a plain Integer; nothing here keeps it within 0 to 255, and Color.FromArgb
        ''' throws an ArgumentException outside that range.
        ''' </summary>
        Friend Alpha As Integer
        Friend StartCap As LineCap
        Friend DashCapStyle As DashCap
        Friend EndCap As LineCap
        Friend MarkerSize As Integer
        Friend MarkerKind As Integer
        Friend Spacing As Integer
        Friend Repeat As Integer
        Friend Label As String
        Friend Format As String
        Friend Scale As Single
        Friend Status As Integer
        Friend Name As String
        Friend Caption As String
        Friend Text As String
        Friend Arguments As String
        Friend ClassName As String
        Friend Option1 As Integer
        Friend Option2 As Integer
        Friend LineSpacing As Integer
        ''' <summary>
        ''' PointsX and PointsY are separate arrays, so their lengths can differ, and copying a
        ''' PenStyle shares both arrays with the copy instead of duplicating the points.
        ''' </summary>
        Friend PointsX() As Integer
        Friend PointsY() As Integer
    End Structure

    ''' <summary>
    ''' AxisColor, GridColor and DrawColor start as Color.Empty (alpha 0).
    ''' </summary>
    Friend Structure BrushStyle
        Friend X As Integer
        Friend Y As Integer
        Friend Width As Integer
        Friend Height As Integer
        Friend Bold As Boolean
        Friend MultiLine As Boolean
        Friend Wrap As Boolean
        Friend Mode As Integer
        Friend ShowAxes As Boolean
        Friend AxisColor As Color
        Friend GridColor As Color
        Friend LabelSpacing As Integer
        Friend Multiplier As Integer
        Friend Started As Integer
        Friend DrawColor As Color
        Friend Status As Integer
        Friend Name As String
        Friend Caption As String
        Friend Text As String
        Friend Arguments As String
        Friend ClassName As String
        Friend Option1 As Integer
        Friend Option2 As Integer
        ''' <summary>
        ''' HasBorder and NoBorder are stored independently and both start False, so each must be
        ''' set on its own.
        ''' </summary>
        Friend HasBorder As Boolean
        Friend NoBorder As Boolean
    End Structure

    ''' <summary>
    ''' Alignment and LineAlignment start at StringAlignment.Near, the enum value 0, and Wrap and
    ''' NoWrap are separate Booleans that both start False.
    ''' </summary>
    Friend Structure StringFormatStyle
        Friend Frame As Integer
        Friend Index As Integer
        Friend Count As Integer
        Friend X As Single
        Friend Y As Single
        Friend Width As Single
        Friend Height As Single
        Friend Bold As Boolean
        Friend MultiLine As Boolean
        Friend Wrap As Boolean
        Friend Mode As Integer
        Friend Title As String
        Friend SubTitle As String
        Friend ShowTitle As Boolean
        Friend ShowSubTitle As Boolean
        Friend ShowBorder As Boolean
        Friend ShowShadow As Boolean
        Friend BorderWidth As Integer
        Friend BorderColor As Color
        Friend FillColor As Color
        Friend Alignment As StringAlignment
        Friend LineAlignment As StringAlignment
        Friend NoWrap As Boolean
        Friend Status As Integer
        Friend Name As String
        Friend Caption As String
        Friend Text As String
        Friend Arguments As String
        Friend ClassName As String
        Friend Option1 As Integer
        Friend Option2 As Integer
        Friend Strikeout As Boolean
        Friend IsRotated As Boolean
        Friend ParentKind As Integer
        Friend ParentId As Integer
        Friend PrimaryId As Integer
        Friend SecondaryId As Integer
    End Structure

    ''' <summary>
    ''' Items, Keys, Captions, Tooltips, Values, Tags and the per-item position, size, colour and
    ''' image arrays are each Nothing until allocated, and nothing in the structure ties their
    ''' lengths together.
    ''' </summary>
    Friend Structure ControlStyle
        Friend X As Integer
        Friend Y As Integer
        Friend Width As Integer
        Friend Height As Integer
        Friend BorderColor As Color
        Friend LineWidth As Integer
        Friend MethodName As String
        Friend Prefix As String
        Friend ShowValues As Boolean
        Friend ShowLegend As Boolean
        Friend LegendWidth As Integer
        Friend LegendColor As Color
        Friend Items() As String
        Friend DividerX As Integer
        Friend DividerY As Integer
        Friend FillMode As Integer
        ''' <summary>
        ''' SelectedIndex starts at 0, which is a valid array index and not a
        ''' no-selection marker.
        ''' </summary>
        Friend SelectedIndex As Integer
        ''' <summary>
        ''' On a new value, Selected(SelectedIndex) or Items(SelectedIndex) throws a
        ''' NullReferenceException, because the arrays are unallocated even though the index is 0.
        ''' </summary>
        Friend Selected() As Boolean
        Friend Keys() As String
        Friend FontName As String
        Friend Bold As Boolean
        Friend Italic As Boolean
        Friend FontSize As Integer
        Friend HighlightColor As Color
        Friend ItemX() As Integer
        Friend ItemY() As Integer
        ''' <summary>
        ''' Item positions are Integer while item widths and heights are Single, so a RectangleF
        ''' accepts the positions by implicit widening, but a Rectangle needs the sizes narrowed
        ''' with CInt under Option Strict.
        ''' </summary>
        Friend ItemWidths() As Single
        Friend ItemHeights() As Single
        Friend Captions() As String
        Friend Tooltips() As String
        Friend ColorIndexes() As Integer
        Friend ImageIndexes() As Integer
        Friend Values() As String
        Friend Tags() As String
    End Structure

    ''' <summary>
    ''' SelectedIndex and HoverIndex both start at 0 like the other Integer fields, so a new
    ''' ListStyle carries no distinct no-selection or no-hover value unless code stores one.
    ''' </summary>
    Friend Structure ListStyle
        Friend X As Integer
        Friend Y As Integer
        Friend Width As Integer
        Friend Height As Integer
        Friend ItemHeight As Integer
        Friend Title As String
        Friend SubTitle As String
        Friend ShowTitle As Boolean
        Friend ShowSubTitle As Boolean
        Friend BorderWidth As Integer
        Friend BorderColor As Color
        Friend FillColor As Color
        Friend Style As Integer
        Friend Lines() As String
        ''' <summary>
        ''' FirstVisible and VisibleCount start at 0 while Lines stays Nothing, so
        ''' Lines(FirstVisible) on a new value throws a NullReferenceException before Lines is
        ''' allocated.
        ''' </summary>
        Friend FirstVisible As Integer
        Friend VisibleCount As Integer
        Friend ScrollX As Single
        Friend ScrollY As Single
        Friend ItemX() As Integer
        Friend ItemY() As Integer
        Friend ItemWidths() As Single
        Friend ItemHeights() As Single
        Friend IconX() As Integer
        Friend IconY() As Integer
        Friend IconWidths() As Single
        Friend IconHeights() As Single
        Friend ColorIndexes() As Integer
        Friend Captions() As String
        Friend Tooltips() As String
        Friend Values() As String
        Friend Tags() As String
        Friend Keys() As String
        Friend ImageIndexes() As Integer
        Friend Levels() As Integer
        Friend States() As Integer
        Friend Groups() As String
        Friend Formats() As String
        Friend Widths() As Integer
        Friend Headers() As String
        Friend Footers() As String
        Friend SelectedIndex As Integer
        Friend HoverIndex As Integer
        ''' <summary>
        ''' Order is its own Integer array; nothing here checks that its entries fall within the
        ''' bounds of the other arrays.
        ''' </summary>
        Friend Order() As Integer
    End Structure

    ''' <summary>
    ''' Within this module the name HatchStyle refers to this structure, so the
    ''' System.Drawing.Drawing2D.HatchStyle enum needs its fully qualified name here, and HatchKind
    ''' is a plain Integer rather than that enum.
    ''' </summary>
    Friend Structure HatchStyle
        Friend Index As Integer
        Friend Count As Integer
        Friend Checked As Integer
        Friend HatchKind As Integer
        Friend HatchForeColor As Color
        Friend HatchBackColor As Color
        Friend OffsetX As Single
        Friend OffsetY As Single
    End Structure

    ''' <summary>
    ''' MinValue, MaxValue and Decimals all start at 0, and nothing here keeps MinValue at or below
    ''' MaxValue.
    ''' </summary>
    Friend Structure LabelStyle
        Friend X As Integer
        Friend Y As Integer
        Friend Width As Integer
        Friend Height As Integer
        Friend Title As String
        Friend SubTitle As String
        Friend ShowTitle As Boolean
        Friend ShowSubTitle As Boolean
        Friend BorderWidth As Integer
        Friend BorderColor As Color
        Friend FillColor As Color
        Friend Style As Integer
        Friend Format As String
        Friend Decimals As Integer
        Friend TextAlign As Integer
        Friend Suffix As String
        Friend MinValue As Integer
        Friend MaxValue As Integer
    End Structure

    ''' <summary>
    ''' Minimum, Maximum and Value are Double and start at 0.0, and Divisions and TickSize are
    ''' Integers starting at 0. With Divisions at 0, integer division (\) throws a
    ''' DivideByZeroException, while / yields Infinity or NaN; for example, (Maximum - Minimum) /
    ''' Divisions on a new value gives 0.0 / 0, which is NaN.
    ''' </summary>
    Friend Structure ScaleStyle
        Friend X As Integer
        Friend Y As Integer
        Friend Width As Integer
        Friend Height As Integer
        Friend ShowAxes As Boolean
        Friend AxisColor As Color
        Friend GridColor As Color
        Friend Unit As String
        Friend Divisions As Integer
        Friend TickSize As Integer
        Friend Value As Double
        Friend Precision As Integer
        Friend Orientation As Integer
        Friend Minimum As Double
        Friend Maximum As Double
        Friend Status As Integer
        Friend Name As String
        Friend Caption As String
        Friend Text As String
        Friend Arguments As String
        Friend ClassName As String
        Friend Option1 As Integer
        Friend Option2 As Integer
    End Structure

    ''' <summary>
    ''' Interpolation and PixelOffset start at enum value 0, InterpolationMode.Default and
    ''' PixelOffsetMode.Default, while TransparentColor starts as Color.Empty.
    ''' </summary>
    Friend Structure RenderQuality
        Friend X As Integer
        Friend Y As Integer
        Friend Width As Integer
        Friend Height As Integer
        Friend Smooth As Boolean
        Friend HighQuality As Boolean
        Friend ClearType As Boolean
        Friend Passes As Integer
        Friend ShowAxes As Boolean
        Friend AxisColor As Color
        Friend GridColor As Color
        Friend ImagePath As String
        Friend ImageWidth As Integer
        Friend ImageHeight As Integer
        Friend ImageX As Integer
        Friend ImageY As Integer
        Friend TransparentColor As Color
        ''' <summary>
        ''' ZoomX and ZoomY start at 0.0, so multiplying a size by them on a new value gives zero,
        ''' and dividing by them gives Infinity or NaN.
        ''' </summary>
        Friend ZoomX As Single
        Friend ZoomY As Single
        Friend Interpolation As InterpolationMode
        Friend PixelOffset As PixelOffsetMode
        Friend Stretch As Boolean
        Friend Tile As Boolean
        Friend Center As Boolean
        Friend Opacity As Integer
        Friend Status As Integer
        Friend Name As String
        Friend Caption As String
        Friend Text As String
        Friend Arguments As String
        Friend ClassName As String
        Friend Option1 As Integer
        Friend Option2 As Integer
    End Structure

    ''' <summary>
    ''' FirstPoint, LastPoint and PointCount are separate Integers; nothing here keeps PointCount
    ''' consistent with the span between the other two.
    ''' </summary>
    Friend Structure LineStyle
        Friend Index As Integer
        Friend Count As Integer
        Friend StartX As Integer
        Friend StartY As Integer
        Friend EndX As Integer
        Friend EndY As Integer
        Friend StepSize As Integer
        Friend X As Single
        Friend Y As Single
        Friend Bold As Boolean
        Friend MultiLine As Boolean
        Friend Wrap As Boolean
        Friend Mode As Integer
        Friend Title As String
        Friend TitleSize As Integer
        Friend Legend As String
        Friend BorderWidth As Integer
        ''' <summary>
        ''' FillColor starts as Color.Empty (alpha 0), and Dash and the caps start at Solid and
        ''' Flat, as in PenStyle.
        ''' </summary>
        Friend FillColor As Color
        Friend Dash As DashStyle
        Friend PenWidth As Integer
        Friend Alpha As Integer
        Friend StartCap As LineCap
        Friend DashCapStyle As DashCap
        Friend EndCap As LineCap
        Friend MarkerSize As Integer
        Friend MarkerColorIndex As Integer
        Friend FirstPoint As Integer
        Friend LastPoint As Integer
        Friend PointCount As Integer
        Friend Interval As Integer
        Friend Smoothing As Integer
        Friend Scale As Single
        Friend Status As Integer
        Friend Name As String
        Friend Caption As String
        Friend Text As String
        Friend Arguments As String
        Friend ClassName As String
        Friend Option1 As Integer
        Friend Option2 As Integer
    End Structure

    ''' <summary>
    ''' DashStyle here is an Integer field, not the imported Drawing2D.DashStyle enum, so assigning
    ''' it to a Pen's DashStyle needs an explicit CType under Option Strict.
    ''' </summary>
    Friend Structure TextEntry
        Friend SizeMode As Integer
        Friend FontIndex As Integer
        Friend Width As Integer
        Friend BorderColor As Color
        Friend FillColor As Color
        Friend LineWidth As Integer
        Friend DashStyle As Integer
    End Structure

    ''' <summary>
    ''' StartIndex and EndIndex are -1 for a line with no characters.
    ''' </summary>
    Friend Structure LineInfo
        ''' <summary>
        ''' A new LineInfo has StartIndex and EndIndex at 0, not -1, so an empty line must have both
        ''' set to -1 explicitly. FontName starts as Nothing.
        ''' </summary>
        Friend FontIndex As Integer
        Friend FontName As String
        Friend Size As Single
        Friend StartIndex As Integer
        Friend EndIndex As Integer
    End Structure

    ''' <summary>
    ''' RangeCount 0 marks plain text. VisibleStart and VisibleEnd are -1 when nothing is visible.
    ''' </summary>
    Friend Structure TextCellInfo
        ''' <summary>
        ''' A new value has RangeCount 0 and so reads as plain text. VisibleStart and VisibleEnd,
        ''' however, start at 0 rather than -1, so a cell with nothing visible must have both set
        ''' explicitly.
        ''' </summary>
        Friend RangeCount As Integer
        Friend Text As String
        Friend LineSpacingMode As Integer
        Friend LineFontRange As Integer
        Friend LineSpacingValue As Single
        Friend VisibleStart As Integer
        Friend VisibleEnd As Integer
    End Structure

End Module
