Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D

''' <summary>
''' Module members are shared, so each Friend field below has one copy for the whole program and is
''' visible across the assembly.
''' </summary>
Module ClipRegionHelpers
	Friend CurrentProject As DrawingProject
	''' <summary>
	''' SelectionIndices has no bounds, so it is Nothing until a ReDim. Reading it before that
	''' throws a NullReferenceException.
	''' </summary>
	Friend SelectionIndices() As Integer
	Friend SelectionCount As Integer
	Friend Const DefaultCanvasWidth As Integer = 500
	Friend Const DefaultCanvasHeight As Integer = 400
	''' <summary>
	''' The canvas, image and print limits are all 2560 by 2048, but they are separate constants, so
	''' changing one does not change the others.
	''' </summary>
	Friend Const MaxCanvasWidth As Integer = 2560
	Friend Const MaxCanvasHeight As Integer = 2048
	Friend CanvasBitmap As Bitmap
	Friend Graphics2 As Graphics
	Friend CanvasWidth As Integer
	Friend CanvasHeight As Integer
	Friend CanvasReady As Boolean
	Friend clipEnabled As Boolean
	Friend GridVisible As Boolean
	Friend SnapToGrid As Boolean
	Friend ZoomX As Single
	Friend ZoomY As Single
	''' <summary>
	''' These equal the upper bounds of ColumnWidths(100) and RowHeights(80). Those arrays are sized
	''' by literals, so changing a constant here does not resize them.
	''' </summary>
	Friend Const MaxColumns As Integer = 100
	Friend Const MaxRows As Integer = 80
	Friend Const DefaultCellWidth As Integer = 10
	Friend Const DefaultCellHeight As Integer = 8
	Friend Const MinCellWidth As Integer = 10
	Friend Const MinCellHeight As Integer = 8
	Friend Const GridSpacingX As Integer = 10
	Friend Const GridSpacingY As Integer = 10
	Friend Const MaxCellWidth As Integer = 50
	Friend Const MaxCellHeight As Integer = 40
	Friend Const IconWidth As Integer = 16
	Friend Const IconHeight As Integer = 12
	Friend Const LargeIconSize As Integer = 32
	Friend Const MaxImages As Integer = 15
	Friend Const SymbolWidth As Integer = 16
	Friend Const SymbolHeight As Integer = 12
	Friend Const MarkerWidth As Integer = 16
	Friend Const MarkerHeight As Integer = 12
	Friend Const HandleWidth As Integer = 4
	Friend Const HandleHeight As Integer = 4
	Friend Const MaxImageWidth As Integer = 2560
	Friend Const MaxImageHeight As Integer = 2048
	Friend Const ThumbnailWidth As Integer = 200
	Friend Const ThumbnailHeight As Integer = 200
	Friend Const MaxSymbolIndex As Integer = 15
	Friend Const MaxPercent As Integer = 100
	Friend Const MaxBackgroundIndex As Integer = 4
	Friend Const MaxLayerIndex As Integer = 5
	Friend Const MinZoomStep As Integer = 1
	Friend Const MinLineWidth As Integer = 1
	''' <summary>
	''' Each Max*Index equals the literal upper bound of a fixed array further down, for example
	''' ShapeX(125). VB bounds are inclusive, so 125 gives 126 slots, 0 to 125.
	''' </summary>
	Friend Const MaxGroupIndex As Integer = 115
	Friend Const MaxShapeIndex As Integer = 125
	Friend Const MaxPointIndex As Integer = 6000
	Friend Const MaxSegmentIndex As Integer = 4115
	Friend Const MaxLabelIndex As Integer = 1001
	Friend Const FirstIndex As Integer = 1
	Friend Const FileFormatVersion As Integer = 11117
	''' <summary>
	''' The sentinels are negative so they can never match a real array index, which starts at 0.
	''' Different kinds reuse the same numbers (NewPoint and AllShapes are both -2), so compare only
	''' against the constant of the matching kind.
	''' </summary>
	Friend Const NoSelection As Integer = -1
	Friend Const NoShape As Integer = -1
	Friend Const AllShapes As Integer = -2
	Friend Const NoPoint As Integer = -1
	Friend Const NewPoint As Integer = -2
	Friend Const AllPoints As Integer = -3
	Friend Const NoSegment As Integer = -1
	Friend Const NoLabel As Integer = -1
	Friend Const AllLabels As Integer = -2
	Friend Const NoLine As Integer = -1
	Friend ShapeCount As Integer
	Friend PointCount As Integer
	Friend SegmentCount As Integer
	Friend LabelCount As Integer
	Friend SelectedShape As Integer
	Friend SelectedPoint As Integer
	Friend SelectedSegment As Integer
	Friend SelectedLabel As Integer
	Friend SelectionRegion As Region
	Friend HoverShape As Integer
	Friend HoverPoint As Integer
	Friend HoverSegment As Integer
	Friend HoverLabel As Integer
	Friend DragShape As Integer
	Friend DragPoint As Integer
	Friend DragSegment As Integer
	Friend DragLabel As Integer
	Friend HoverRegion As Region
	Friend Const PointMarkerWidth As Integer = 16
	Friend Const LabelMarkerWidth As Integer = 16
	Friend Const PointMarkerHeight As Integer = 12
	Friend Const LabelMarkerHeight As Integer = 12
	Friend Const HitTolerance As Integer = 5
	Friend Const SnapTolerance As Integer = 5
	Friend Const DragThreshold As Integer = 5
	Friend Const MaxUndoSteps As Integer = 100
	Friend Const ToolbarHeight As Integer = 38
	Friend Const BorderWidth As Integer = 2
	Friend Const BorderHeight As Integer = 2
	Friend Const MaxPrintWidth As Integer = 2560
	Friend Const MaxPrintHeight As Integer = 2048
	''' <summary>
	''' ModeNone is 0 and the other modes are negative. The Render constants below follow the same
	''' pattern.
	''' </summary>
	Friend Const ModeNone As Integer = 0
	Friend Const ModeSelect As Integer = -1
	Friend Const ModeMove As Integer = -2
	Friend Const ModeResize As Integer = -3
	Friend Const RenderNone As Integer = 0
	Friend Const RenderData As Integer = -1
	Friend Const RenderPreview As Integer = -2
	Friend Const TitleBarHeight As Integer = 28
	Friend Const PreviewWidth As Integer = 240
	Friend Const PreviewHeight As Integer = 96
	Friend Const PaletteWidth As Integer = 240
	Friend Const PaletteHeight As Integer = 96
	Friend Const InfoPanelWidth As Integer = 300
	Friend Const InfoPanelHeight As Integer = 144
	Friend Const StatusBarHeight As Integer = 28
	Friend Const LegendWidth As Integer = 160
	Friend Const LegendHeight As Integer = 96
	Friend Const LegendRowHeight As Integer = 40
	Friend Const LegendColumnWidth As Integer = 140
	Friend Const MaxToolIndex As Integer = 6
	Friend Const ToolCount As Integer = 6
	Friend Const ToolSpacing As Integer = 2
	Friend ShapeStyles As ChartStyles.SeriesStyleArrays
	Friend PointStyles As ChartStyles.SeriesStyleArrays
	Friend SegmentStyles As ChartStyles.SeriesStyleArrays
	Friend LabelStyles As ChartStyles.SeriesStyleArrays
	''' <summary>
	''' Tool ids run 1 to 6, matching ToolCount and MaxToolIndex. ToolButtonBounds(10) and
	''' ToolIconBounds(10) take indices 0 to 10, so every tool id fits.
	''' </summary>
	Friend Const ToolSelect As Integer = 1
	Friend Const ToolShape As Integer = 2
	Friend Const ToolPoint As Integer = 3
	Friend Const ToolSegment As Integer = 4
	Friend Const ToolLabel As Integer = 5
	Friend Const ToolLine As Integer = 6
	Friend Const MaxLineIndex As Integer = 1999
	Friend Const MaxPixelIndex As Integer = 80000
	Friend ScaleFactor As Single
	Friend CanvasBounds As Rectangle
	Friend ScrollX As Integer
	Friend ScrollY As Integer
	Friend ViewWidth As Integer
	Friend ViewHeight As Integer
	''' <summary>
	''' Arrays declared with empty parentheses are Nothing until a ReDim. Nothing here ties a Total
	''' field to the length of its arrays.
	''' </summary>
	Friend ShapeIds() As Integer
	Friend ShapeTypes() As Integer
	Friend ShapeTotal As Integer
	Friend ShapeAngles() As Single
	Friend ShapeBounds() As Rectangle
	Friend ShapeColors() As Integer
	Friend ShapeLayers() As Integer
	Friend PointTotal As Integer
	Friend PointIds() As Integer
	Friend PointBounds() As Rectangle
	Friend PointTypes() As Integer
	Friend PointColors() As Integer
	Friend LineTotal As Integer
	Friend LineIds() As Integer
	Friend LineStartX() As Integer
	Friend LineStartY() As Integer
	Friend LineEndX() As Integer
	Friend LineEndY() As Integer
	Friend LineBounds() As Rectangle
	Friend LineTypes() As Integer
	Friend LineLayers() As Integer
	Friend LineGroups() As Integer
	Friend LineColors() As Color
	Friend LineDashStyles() As DashStyle
	Friend LineWidths() As Integer
	Friend LineAlphas() As Integer
	Friend LineStartCaps() As LineCap
	Friend LineDashCaps() As DashCap
	Friend LineEndCaps() As LineCap
	Friend LineFlags() As Integer
	Friend PixelTotal As Integer
	Friend PixelX() As Integer
	Friend PixelY() As Integer
	Friend ShapeRegion As Region
	Friend PointRegion As Region
	Friend SegmentRegion As Region
	Friend LabelRegion As Region
	Friend LineRegion As Region
	Friend TextRegion As Region
	Friend ImageRegion As Region
	Friend BackgroundRegion As Region
	''' <summary>
	''' StyleNone is -1 and the defined styles run 1 to 12. Zero is not a defined style.
	''' </summary>
	Friend Const StyleNone As Integer = -1
	Friend Const StyleSolid As Integer = 1
	Friend Const StyleDash As Integer = 2
	Friend Const StyleDot As Integer = 3
	Friend Const StyleDashDot As Integer = 4
	Friend Const StyleDashDotDot As Integer = 5
	Friend Const StyleArrow As Integer = 6
	Friend Const StyleDoubleArrow As Integer = 7
	Friend Const StyleRound As Integer = 8
	Friend Const StyleSquare As Integer = 9
	Friend Const StyleDiamond As Integer = 10
	Friend Const StyleTriangle As Integer = 11
	Friend Const StyleCustom As Integer = 12
	Friend Const AlignLeft As Integer = 1
	Friend Const AlignCenter As Integer = 2
	Friend Const AlignRight As Integer = 3
	Friend Const OrientationHorizontal As Integer = 1
	Friend Const OrientationVertical As Integer = 2
	Friend ShowLabels As Boolean
	Friend ShowPoints As Boolean
	Friend AreaIds() As Integer
	Friend AreaTypes() As Integer
	Friend AreaColors() As Integer
	Friend AreaRegions() As Region
	Friend AreaNames() As String
	Friend AreaDescriptions() As String
	Friend AreaLayers() As Integer
	Friend AreaGroups() As Integer
	Friend AreaNotes() As String
	Friend AreaTotal As Integer
	Friend TextX() As Integer
	Friend TextY() As Integer
	Friend TextColors() As Integer
	Friend TextSizes() As Integer
	Friend TextAngles() As Single
	Friend TextTotal As Integer
	Friend TextVisible() As Boolean
	Friend PrintPreview As Boolean
	Friend PrintPage As Integer
	Friend PrintPageCount As Integer
	Friend PrintMarginLeft As Integer
	Friend PrintMarginTop As Integer
	Friend PrintMarginRight As Integer
	Friend PrintMarginBottom As Integer
	Friend PrintCopies As Integer
	Friend PrintArea As Rectangle
	Friend PrintScale As Single
	Friend HeaderArea As Rectangle
	Friend HeaderScale As Single
	Friend FooterArea As Rectangle
	Friend FooterScale As Single
	Friend LegendArea As Rectangle
	Friend TitleArea As Rectangle
	Friend TitleScale As Single
	Friend LegendScale As Single
	Friend MarginScale As Single
	Friend LegendTexts() As String
	Friend LegendValues() As Single
	Friend LegendCount As Integer
	Friend LegendSelected As Integer
	Friend GroupIds() As Integer
	Friend GroupTypes() As Integer
	Friend GroupColors() As Integer
	Friend GroupRegions() As Region
	Friend GroupLayers() As Integer
	Friend GroupNames() As String
	Friend GroupTitles() As String
	Friend GroupDescriptions() As String
	Friend GroupNotes() As String
	Friend GroupLinks() As String
	Friend ItemIds() As Integer
	Friend ItemTypes() As Integer
	Friend ItemGroups() As Integer
	Friend ItemNames() As String
	Friend ItemCodes() As String
	Friend ItemQuantities() As Integer
	Friend ItemDescriptions() As String
	Friend ItemCategories() As String
	Friend ItemUnits() As String
	Friend ItemNotes() As String
	Friend ItemLinks() As String
	Friend ItemTotal As Integer
	Friend MarkerIds() As Integer
	Friend MarkerX() As Integer
	Friend MarkerY() As Integer
	Friend MarkerTypes() As Integer
	Friend MarkerScaleX() As Single
	Friend MarkerScaleY() As Single
	Friend MarkerAngles() As Single
	Friend MarkerTotal As Integer
	Friend MarkerVisible() As Boolean
	Friend MarkerLocked() As Boolean
	Friend MarkerSelected() As Boolean
	Friend MarkerHighlighted() As Boolean
	Friend MarkerFlippedX() As Boolean
	Friend MarkerFlippedY() As Boolean
	Friend MarkerLabeled() As Boolean
	Friend MarkerDeleted() As Boolean
	Friend MarkerLayers() As Integer
	Friend MarkerGroups() As Integer
	Friend MarkerColors() As Integer
	Friend MarkerSizes() As Integer
	Friend IsModified As Boolean
	Friend IsLoading As Boolean
	Friend IsSaving As Boolean
	Friend UndoIndex As Integer
	Friend UndoAvailable As Boolean
	Friend RedoIndex As Integer
	Friend UndoCount As Integer
	Friend RedoAvailable As Boolean
	Friend IsDragging As Boolean
	Friend DragMode As Integer
	Friend IsResizing As Boolean
	Friend pageHeader As Rectangle
	Friend DragRectangle As Rectangle
	Friend Const NoDrag As Integer = -1
	Friend DragStartX As Integer
	Friend DragStartY As Integer
	Friend DragHandle As Integer
	Friend IsSelecting As Boolean
	Friend SelectionRectangle As Rectangle
	Friend Const MinZoomPercent As Integer = 20
	Friend Const SmallZoomPercent As Integer = 80
	Friend Const MaxZoomPercent As Integer = 400
	Friend Const NoZoom As Integer = -1
	Friend ZoomPercent As Integer
	Friend ZoomIndex As Integer
	Friend ZoomMode As Integer
	Friend Const ZoomModeFit As Integer = 1
	Friend Const ZoomModeActual As Integer = 2
	Friend UndoShapeIds() As Integer
	Friend UndoPointIds() As Integer
	Friend UndoSegmentIds() As Integer
	Friend UndoLabelIds() As Integer
	Friend UndoRegions() As Region
	Friend UndoX() As Integer
	Friend UndoY() As Integer
	Friend UndoWidths() As Integer
	Friend UndoHeights() As Integer
	Friend UndoAngles() As Single
	Friend UndoTotal As Integer
	Friend UndoPosition As Integer
	Friend UndoAction As Integer
	Friend Const UndoActionAdd As Integer = 1
	Friend Const UndoActionDelete As Integer = 2
	Friend Const UndoActionMove As Integer = 3
	Friend PasteCount As Integer
	Friend ShowGrid As Boolean
	Friend ShowRulers As Boolean
	Friend ShowLegend As Boolean
	Friend ShowTitle As Boolean
	Friend ShowStatusBar As Boolean
	Friend ShowToolbar As Boolean
	Friend Const NoClipboard As Integer = -1
	Friend ClipboardIndex As Integer
	Friend ClipboardHasData As Boolean
	Friend ClipboardType As Integer
	Friend ClipboardCount As Integer
	Friend PixelCount As Integer
	Friend Const TileWidth As Integer = 32
	Friend Const TileHeight As Integer = 32
	Friend TileBounds As Rectangle
	Friend TileScale As Single
	Friend TileIndex As Integer
	Friend TileAngle As Single
	Friend TileArea As Rectangle
	Friend TileVisible As Boolean
	Friend TileSelected As Boolean
	Friend Const FillModeSolid As Integer = 1
	Friend Const FillModePattern As Integer = 2
	Friend AutoSave As Boolean
	Friend LastSaveTicks As Long
	Friend AutoSaveInterval As Long
	Friend Const MinAutoSaveSeconds As Integer = 100
	Friend Const MaxAutoSaveSeconds As Integer = 400
	Friend SoundEnabled As Boolean
	Friend MusicEnabled As Boolean
	Friend IsPlaying As Boolean
	Friend IsPaused As Boolean
	Friend Volume As Integer
	Friend TrackIndex As Integer
	Friend LoopPlayback As Boolean
	Friend ShufflePlayback As Boolean
	Friend PlaybackPosition As Integer
	Friend Const MinPlaybackRate As Integer = 1
	Friend FontSize As Integer
	Friend Const MinFontSize As Integer = 1
	Friend Const MaxFontSize As Integer = 21
	Friend LineSpacing As Integer
	Friend Const MinLineSpacing As Integer = 1
	Friend Const MaxLineSpacing As Integer = 21
	Friend TextScale As Single
	''' <summary>
	''' By value the order is Normal 1.0, then Large 1.1, then ExtraLarge 1.25, even though the
	''' declarations run differently.
	''' </summary>
	Friend Const TextScaleLarge As Single = 1.1F
	Friend Const TextScaleNormal As Single = 1.0F
	Friend Const TextScaleExtraLarge As Single = 1.25F
	Friend Const MinBrushSize As Integer = 1
	Friend Const MaxBrushSize As Integer = 21
	Friend BrushSize As Integer
	Friend PenSize As Integer
	Friend EraserSize As Integer
	Friend Const MaxHistory As Integer = 300
	Friend HistoryCount As Integer
	''' <summary>
	''' Fixed-size arrays from here on are allocated when the module initializes, not on first use.
	''' For example, BufferX(80000) alone holds 80001 integers.
	''' </summary>
	Friend ColumnWidths(100) As Integer
	Friend RowHeights(80) As Integer
	Friend ShapeX(125) As Integer
	Friend ShapeY(125) As Integer
	Friend ShapeWidths(125) As Integer
	Friend ShapeHeights(125) As Integer
	''' <summary>
	''' Region slots start as Nothing. Only assigned entries hold a GDI+ region.
	''' </summary>
	Friend ShapeRegions(125) As Region
	Friend ShapeOutlineRegions(125) As Region
	Friend ShapeLabelRegions(125) As Region
	Friend PointX(6000) As Integer
	Friend PointY(6000) As Integer
	Friend PointSizes(6000) As Integer
	Friend PointShapes(6000) As Integer
	Friend PointRegions(6000) As Region
	Friend SegmentStarts(4115) As Integer
	Friend SegmentEnds(4115) As Integer
	Friend SegmentShapes(4115) As Integer
	Friend SegmentRegions(4115) As Region
	Friend SegmentHitRegions(4115) As Region
	Friend LabelX(1001) As Integer
	Friend LabelY(1001) As Integer
	Friend LabelShapes(1001) As Integer
	Friend LabelRegions(1001) As Region
	''' <summary>
	''' The Saved arrays repeat the bounds of the live shape, point, segment and label arrays above,
	''' so index i addresses the same slot in both sets.
	''' </summary>
	Friend SavedShapeX(125) As Integer
	Friend SavedShapeY(125) As Integer
	Friend SavedShapeWidths(125) As Integer
	Friend SavedShapeHeights(125) As Integer
	Friend SavedShapeRegions(125) As Region
	Friend SavedShapeOutlineRegions(125) As Region
	Friend SavedShapeLabelRegions(125) As Region
	Friend SavedPointX(6000) As Integer
	Friend SavedPointY(6000) As Integer
	Friend SavedPointSizes(6000) As Integer
	Friend SavedPointShapes(6000) As Integer
	Friend SavedPointRegions(6000) As Region
	Friend SavedSegmentStarts(4115) As Integer
	Friend SavedSegmentEnds(4115) As Integer
	Friend SavedSegmentShapes(4115) As Integer
	Friend SavedSegmentRegions(4115) As Region
	Friend SavedSegmentHitRegions(4115) As Region
	Friend SavedLabelX(1001) As Integer
	Friend SavedLabelY(1001) As Integer
	Friend SavedLabelShapes(1001) As Integer
	Friend SavedLabelRegions(1001) As Region
	Friend SymbolNames(15) As String
	Friend SymbolIds(15) As Integer
	Friend SymbolFiles(15) As String
	Friend SymbolImages(15) As Image
	Friend BackgroundNames(4) As String
	Friend BackgroundIds(4) As Integer
	Friend BackgroundFiles(4) As String
	Friend BackgroundImages(4) As Image
	''' <summary>
	''' All Arrow arrays share the upper bound 1999 (MaxLineIndex), giving 2000 slots each. Unlike
	''' the unbounded Line arrays, they exist without any ReDim.
	''' </summary>
	Friend ArrowIds(1999) As Integer
	Friend ArrowBounds(1999) As Rectangle
	Friend ArrowStartX(1999) As Integer
	Friend ArrowStartY(1999) As Integer
	Friend ArrowEndX(1999) As Integer
	Friend ArrowEndY(1999) As Integer
	Friend ArrowTypes(1999) As Integer
	Friend ArrowLayers(1999) As Integer
	Friend ArrowGroups(1999) As Integer
	Friend ArrowHitBounds(1999) As Rectangle
	Friend ArrowShapes(1999) As Integer
	Friend ArrowPoints(1999) As Integer
	Friend ArrowSegments(1999) As Integer
	Friend ArrowColors(1999) As Color
	Friend ArrowDashStyles(1999) As DashStyle
	Friend ArrowWidths(1999) As Integer
	Friend ArrowAlphas(1999) As Integer
	Friend ArrowStartCaps(1999) As LineCap
	Friend ArrowDashCaps(1999) As DashCap
	Friend ArrowEndCaps(1999) As LineCap
	Friend ArrowFlags(1999) As Integer
	''' <summary>
	''' The bound 80000 matches MaxPixelIndex. PixelX and PixelY above are unbounded and separate
	''' from these buffers.
	''' </summary>
	Friend BufferX(80000) As Integer
	Friend BufferY(80000) As Integer
	Friend BackgroundOffsets(4) As Integer
	Friend LayerOffsets(5) As Integer
	Friend ToolButtonBounds(10) As Rectangle
	Friend ToolIconBounds(10) As Rectangle
	''' <summary>
	''' FromArgb(255, 255, 255, 128) is alpha 255 (fully opaque), red 255, green 255, blue 128.
	''' </summary>
	Friend HighlightColor As Color = Color.FromArgb(255, 255, 255, 128)
	''' <summary>
	''' This is read once, when the module initializes. Color is a structure, so the value is copied
	''' and later changes to DisabledPalette.ForeColor are not reflected here.
	''' </summary>
	Friend DisabledTextColor As Color = DisabledPalette.ForeColor
	Friend PanelBounds(6) As Rectangle
	Friend PanelIds(6) As Integer
	Friend PanelScales(6) As Single
	Friend LegendItemBounds(40) As Rectangle
	Friend LegendSwatchBounds(40) As Rectangle
	Friend LegendItemIds(40) As Integer
	Friend LegendItemVisible(40) As Boolean
	Friend ToolButtonIds(10) As Integer
	Friend SlotValues(40) As Integer
	''' <summary>
	''' There are 19 entries, indices 0 to 18. The sequence is 0.25, then 0.3 through 2.0 in steps
	''' of 0.1, so 1.0F is at index 8 and 2.0F at index 18.
	''' </summary>
	Friend ZoomLevels() As Single = {0.25F, 0.3F, 0.4F, 0.5F, 0.6F, 0.7F, 0.8F, 0.9F, 1.0F, 1.1F, 1.2F, 1.3F, 1.4F, 1.5F, 1.6F, 1.7F, 1.8F, 1.9F, 2.0F}
End Module
